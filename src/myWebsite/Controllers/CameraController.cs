/*
 * Lists, shows and edits cameras for customers and the admin. Reads go straight through the
 * controller's own context, while deleting and adding go through the injected ICameraInterface,
 * which Ninject binds to CameraRepository. Adding a camera saves the first uploaded picture under
 * the images folder and then saves the record with the picture's file name.
 */
using System.Linq;
using System.Web.Mvc;
using MyWebsite.Models;
using System.Data.Entity;

namespace MyWebsite.Controllers
{
    public class CameraController : Controller
    {
        private ICameraInterface camera_interface;

        private Database1Entities2 c = new Database1Entities2();

        public CameraController(ICameraInterface ic)
        {
            this.camera_interface = ic;
        }

        public ActionResult LoadCameras()
        {
            return View(c.Cameras.ToList());
        }

        public ActionResult ForAdminLoadCamera()
        {
            return View(c.Cameras.ToList());
        }

        public ActionResult CDetails(int id)
        {
            Camera ca = c.Cameras.Find(id);
            return View(ca);
        }

        public ActionResult CUpdate(int id)
        {
            // Find returns null for an unknown id, and the view then receives a null model.
            Camera camera = c.Cameras.Find(id);
            return View(camera);
        }

        public ActionResult CDelete(int id)
        {
            // Only a signed-in admin may delete; anyone else is sent to AdminIndex.
            if (Session["admin"] == null) return RedirectToAction("AdminIndex", "Admin");
            camera_interface.DeleteCameraFromDB(id);
            return RedirectToAction("AdminIndex", "Admin");
        }

        public ActionResult ConfirmCameras(Camera obj)
        {
            if (Session["admin"] == null) return RedirectToAction("AdminIndex", "Admin");
            System.Web.HttpPostedFileBase file = Request.Files[0];

            // GetFileName drops any client-side folder path, so "C:\pics\a.png" becomes "a.png"; a
            // non-picture name goes back to the add form before anything is saved.
            string fileName = System.IO.Path.GetFileName(file.FileName);
            if (!AdminController.IsPicture(fileName)) return RedirectToAction("AddCameras", "Admin");

            obj.Cimage = fileName;
            file.SaveAs(Server.MapPath("~/images/cameras" + fileName));


            // The file is written before the record is saved, so Cimage names a file already on
            // disk.
            camera_interface.SaveCameraToDB(obj);
            return RedirectToAction("AdminIndex", "Admin");
        }

    } 
}
