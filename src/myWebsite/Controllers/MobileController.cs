/*
 * Serves mobile listings and details, and the admin actions that add or delete mobiles. Reads use
 * the controller's own Database1Entities2 instance, while writes go through the injected
 * IMobileInterface. A "user" session value gates the listing and an "admin" value gates changes;
 * failed checks redirect.
 */
using System.IO;
using System.Linq;
using System.Web;
using System.Web.Mvc;
using MyWebsite.Models;
namespace MyWebsite.Controllers
{
    public class MobileController : Controller
    {
        /// <summary>
        /// Performs saves and deletes; reads in this controller use c instead.
        /// </summary>
        IMobileInterface mobile_interface;
        Database1Entities2 c = new Database1Entities2();
        public MobileController(IMobileInterface im)
        {
            mobile_interface = im;
        }
        // GET: /Mobile/
        public ActionResult LoadMobiles()
        {
            // Without a "user" session value the visitor is sent to Home/index.
            if (Session["user"] != null)
            {
                return this.View(c.Mobiles.ToList());
            }
            else
                return RedirectToAction("index", "Home");
            
        }
        
        public ActionResult ForAdminLoadMobile()
        {
            return View(c.Mobiles.ToList());
        }
        public ActionResult MDetails(int id)
        {
            Mobile m = c.Mobiles.Find(id);
            return View(m);
        }

        public ActionResult MDelete(int id)
        {
            if (Session["admin"] == null) return RedirectToAction("AdminIndex", "Admin");
            mobile_interface.DeleteMobileFromDB(id);
            return RedirectToAction("AdminIndex", "Admin");
        }

        public ActionResult MUpdate(int id)
        {
             Mobile m = c.Mobiles.Find(id);
            return View(m);
        }

        public ActionResult ConfirmMobiles(Mobile obj)
        {
            if (Session["admin"] == null) return RedirectToAction("AdminIndex", "Admin");
            // Expects at least one uploaded file and uses only the first. GetFileName drops any
            // client-side path from its name.
            HttpPostedFileBase file = Request.Files[0];
            string fileName = Path.GetFileName(file.FileName);
            // A rejected name returns to the add form with nothing saved.
            if (!AdminController.IsPicture(fileName)) return RedirectToAction("AddMobiles", "Admin");
            // The record stores the file name so it matches the image written next.
            obj.Mimage = fileName;
            file.SaveAs(Server.MapPath("~/images/mobiles"+fileName));
            mobile_interface.SaveMobileToDB(obj);
            return RedirectToAction("AdminIndex", "Admin");
            
        }

    }
}
