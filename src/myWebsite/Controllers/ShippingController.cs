/*
 * Renders the default Shipping view with no model and no session check.
 */
using System;
using System.Web;
using System.Web.Mvc;

namespace MyWebsite.Controllers
{
    public class ShippingController : Controller
    {
        // GET: /Shipping/

        public ActionResult Index()
        {
            return View();
        }

    }
}
