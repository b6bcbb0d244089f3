/*
 * Serves two plain contact pages, Index and Contact, each returning its view without a model.
 */
using System;
using System.Web;
using System.Web.Mvc;
using MyWebsite.Models;

namespace MyWebsite.Controllers
{
    public class ContactController : Controller
    {
        // GET: Contact
        public ActionResult Index()
        {
            return View();
        }

        public ActionResult Contact()
        {
            return View();
        }
}
}
