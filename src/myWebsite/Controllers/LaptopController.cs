/*
 * Lists, shows and edits laptops, reading through its own context and writing through the injected
 * ILaptopInterface, which Ninject binds to LaptopRepository, in the same way as the camera
 * controller. Unlike the camera list, the customer laptop list needs Session["user"].
 */
using System.Linq;
using System.Web;
using System.Web.Mvc;
using MyWebsite.Models;

namespace MyWebsite.Controllers
{
    public class LaptopController : Controller
    {
        private ILaptopInterface laptop_interface;

        private Database1Entities2 c = new Database1Entities2();


        public LaptopController(ILaptopInterface il)
        {
            this.laptop_interface = il;
        }

        public ActionResult LoadLaptops()
        {
            // Visitors not signed in as customers are sent to the home page instead of the list.
            if (Session["user"] != null) { 
            return View(c.Laptops.ToList());
        }
    else
        {
            return RedirectToAction("index", "Home");
        }
}



public ActionResult ForAdminLoadLaptop()
    {
        return View(c.Laptops.ToList());
    }

    public ActionResult LDetails(int id)
    {
        Laptop l = c.Laptops.Find(id);
        return View(l);
    }

    public ActionResult LUpdate(int id)
    {
        // Find returns null for an unknown id, so the view gets a null model.
        Laptop l = c.Laptops.Find(id);
        return View(l);
    }

    public ActionResult LDelete(int id)
    {
        // Only an admin in session can delete; anyone else is sent to AdminIndex.
        if (Session["admin"] == null) return RedirectToAction("AdminIndex", "Admin");
        laptop_interface.DeleteLaptopFromDB(id);
        return RedirectToAction("AdminIndex", "Admin");
    }

    public ActionResult ConfirmLaptops(Laptop obj)
    {
        if (Session["admin"] == null) return RedirectToAction("AdminIndex", "Admin");
        System.Web.HttpPostedFileBase file = Request.Files[0];

        // Only the file name is kept, and a non-picture goes back to the add form before anything
        // is saved; the picture is written before the record, whose Limage holds its name.
        string fileName = System.IO.Path.GetFileName(file.FileName);
        if (!AdminController.IsPicture(fileName)) return RedirectToAction("AddLaptops", "Admin");

        obj.Limage = fileName;
        file.SaveAs(Server.MapPath("~/images/laptops" + fileName));

        laptop_interface.SaveLaptopToDB(obj);
        return RedirectToAction("AdminIndex", "Admin");
    }
}
}
