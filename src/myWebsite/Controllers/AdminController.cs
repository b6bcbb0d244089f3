/*
 * Handles the admin side of the site. AdminCheck looks up the posted name and password in the
 * Admins table and, on a match, puts the admin's name in Session["admin"]. The three
 * update-confirm actions check that key first, then load the stored item by Id, copy the edited
 * model, price, description and company onto it, and save. The other actions only return their
 * view or redirect, and IsPicture is shared with the camera and laptop controllers to filter
 * uploads.
 */
using MyWebsite.Models;
using System;
using System.Linq;
using System.Web;
using System.Web.Mvc;

namespace MyWebsite.Controllers
{
    public class AdminController : Controller
    {
        /// <summary>
        /// There is one context per controller instance, and MVC creates a controller per request,
        /// so tracked entities don't outlive the request.
        /// </summary>
        Database1Entities2 c2 = new Database1Entities2();

        public ActionResult AdminIndex()
        {
            return View();
        }

        public ActionResult AdminCheck(Admin ad)
        {
            try
            {
                // First throws when no admin matches, so a wrong name or password ends in the
                // catch and a redirect home rather than in the else branch.
                Admin a = c2.Admins.First(y => y.AName == ad.AName && y.APassword == ad.APassword);
                if (a != null)
                {
                    // The update, delete and add actions treat a non-null Session["admin"] as a
                    // signed-in admin.
                    Session["admin"] = a.AName;
                    return View();
                }
                else
                {
                    return RedirectToAction("index", "Home");
                }
            }
            catch (Exception e)
            { 
               return RedirectToAction("index", "Home");
               
            }

        }

        public ActionResult AddMobiles()
        {
            return View();
        }

        public ActionResult AddCameras()
        {
            return View();
        }

        public ActionResult SignOut()
        {
            Session.Remove("admin");
            return RedirectToAction("index", "Home");
        }

        public ActionResult AddAdmin()
        {
            return RedirectToAction("AdminIndex", "Admin");
        }

        // Whether an uploaded file's name is that of a picture, the only kind of file that the item pages keep.
        internal static bool IsPicture(string fileName)
        {
            // The comparison uses the lower-cased extension, so "photo.JPG" passes as ".jpg",
            // while "notes.txt" or a name with no extension, which gives an empty extension,
            // fails.
            return new[] { ".jpg", ".jpeg", ".png", ".gif", ".bmp", ".webp" }.Contains(System.IO.Path.GetExtension(fileName).ToLower());
        }

        public ActionResult AddLaptops()
        {
            return View();
        }

        public ActionResult CUpdateConfirm(Camera a)
        {
            if (Session["admin"] == null) return RedirectToAction("AdminIndex", "Admin");
            int id = a.Id;
            // Find tracks the returned entity, so assigning its properties and calling SaveChanges
            // writes an update; Cimage is not copied, so the stored picture name stays.
            Camera a2 = c2.Cameras.Find(id);
            a2.CModel = a.CModel;
            a2.CPrice = a.CPrice;
            a2.CDescription = a.CDescription;
            a2.CCompany = a.CCompany;
            c2.SaveChanges();
          
            return RedirectToAction("AdminIndex", "Admin");
        }

        public ActionResult LUpdateConfirm(Laptop a)
        {
            if (Session["admin"] == null) return RedirectToAction("AdminIndex", "Admin");
            int id = a.Id;
            // Same pattern as for cameras: the tracked laptop is updated in place, and Limage
            // keeps its stored value.
            Laptop a2 = c2.Laptops.Find(id);
            a2.LModel = a.LModel;
            a2.LPrice = a.LPrice;
            a2.LDescription = a.LDescription;
            a2.LCompany = a.LCompany;
            c2.SaveChanges();

            return RedirectToAction("AdminIndex", "Admin");
        }

        public ActionResult MUpdateConfirm(Mobile a)
        {
            if (Session["admin"] == null) return RedirectToAction("AdminIndex", "Admin");
            int id = a.Id;
            Mobile a2 = c2.Mobiles.Find(id);
            a2.MModel = a.MModel;
            a2.MPrice = a.MPrice;
            a2.MDescription = a.MDescription;
            a2.MCompany = a.MCompany;
            c2.SaveChanges();

            return RedirectToAction("AdminIndex", "Admin");
        }

    }
}
