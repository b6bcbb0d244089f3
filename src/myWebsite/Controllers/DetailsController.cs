/*
 * Serves item detail pages for mobiles, laptops and cameras from the database context, each
 * passing the whole table and the requested id.
 */
using System;
using System.Linq;
using System.Web;
using System.Web.Mvc;
using MyWebsite.Models;



namespace MyWebsite.Controllers
{
    public class DetailsController : Controller
    {
        Database1Entities2 db = new Database1Entities2();

        // GET: Details
        public ActionResult Index()
        {
            return View();
        }

        public ActionResult MDetails(int id)
        {
            // The view receives every mobile plus the id in ViewBag.x, so picking the item to show
            // is left to the view.
            ViewBag.x = id;
            return View(db.Mobiles.ToList());
        }

        public ActionResult LDetails(int id)
        {
            ViewBag.x= id;
            return View(db.Laptops.ToList());
        }

        public ActionResult CDetails(int id)
        {
            ViewBag.x= id;
            return View(db.Cameras.ToList());
        }



    }
}
