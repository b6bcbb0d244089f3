/*
 * Runs the customer side: sign-up, sign-in, a session cart and a mobile price search. The cart,
 * its item count and its running total live in the session under "cart", "Count" and "total", read
 * and written through ListCart, items_count and bill, so each visitor keeps their own across
 * requests. The add-to-cart actions act only after Confirm_SignIN_Customer has set
 * Session["user"]. Passwords are stored and checked through HashPassword.
 */
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Linq;
using System.Security.Cryptography;
using System.Web.Mvc;
using MyWebsite.Models;

namespace MyWebsite.Controllers
{
    public class HomeController : Controller
    {

        // Each visitor's bill, count and cart, kept in the visitor's session.
        public int bill { get { return (int)(Session["total"] ?? 0); } set { Session["total"] = value; } }
        /// <summary>
        /// The null-coalescing default makes a missing key read as 0 instead of failing on the
        /// cast.
        /// </summary>
        public int items_count { get { return (int)(Session["Count"] ?? 0); } set { Session["Count"] = value; } }
  
        Database1Entities2 c = new Database1Entities2();
        /// <summary>
        /// The first read stores a new empty list in the session, and the assignment expression
        /// returns that list, so later reads and Add calls change the session's own list.
        /// </summary>
        private List<Cart> ListCart { get { return (List<Cart>)(Session["cart"] ?? (Session["cart"] = new List<Cart>())); } }

        public ActionResult index()
        {
            return View();
        }

        public ActionResult Check()
        {
            return View();
        }

        public ActionResult CartPage()
        {
            items_count = ListCart.Count();
            // Writing the total back makes sure the "total" key exists, holding 0 if nothing was
            // added.
            Session["total"] = bill;
            ViewBag.x = items_count;
            return View(ListCart);
        }

        public ActionResult AddCart_Cameras(int id)
        {
            if (Session["user"] != null)
            {
                try
                {
                    Camera ca = c.Cameras.Find(id);
                    // int.Parse runs before Add, so an unknown camera (Find returns null) or a
                    // non-numeric price throws into the catch with cart and total untouched;
                    // otherwise a total of 500 plus a camera priced "1200" gives 1700.
                    Cart cart = new Cart() { Name = ca.CModel, Price = int.Parse(ca.CPrice), Description = ca.CDescription, Company = ca.CCompany };
                    ListCart.Add(cart);

                    items_count = ListCart.Count();
                    bill += cart.Price;
                }
                catch(Exception e1)
                {
                    return RedirectToAction("LoadCameras", "Camera");
                }
            }
            // Visitors who are not signed in get the same redirect, with nothing added.
            return RedirectToAction("LoadCameras", "Camera");
        }

        public ActionResult AddCart_Laptops(int id)
        {
            if (Session["user"] != null)
            {
                try
                {
                    Laptop l = c.Laptops.Find(id);
                    Cart cart = new Cart() { Name = l.LModel, Price = int.Parse(l.LPrice), Description = l.LDescription, Company = l.LCompany };
                    ListCart.Add(cart);

                    items_count = ListCart.Count();

                    bill += cart.Price;
                }
                catch (Exception e1)
                {
                    return RedirectToAction("LoadLaptops", "Laptop");
                }
            }
            return RedirectToAction("LoadLaptops", "Laptop");
        }

        public ActionResult AddCart_Mobiles(int id)
        {
            if (Session["user"] != null)
            {
                try
                {
                    Mobile m = c.Mobiles.Find(id);
                    Cart cart = new Cart() { Name = m.MModel, Price = int.Parse(m.MPrice), Description = m.MDescription, Company = m.MCompany };
                    ListCart.Add(cart);
                    items_count = ListCart.Count();
                    bill += cart.Price;
                }
                catch (Exception e1)
                {
                    return RedirectToAction("LoadMobiles", "Mobile");
                }
            }
            return RedirectToAction("LoadMobiles", "Mobile");
        }

        public ActionResult contact()
        {
            return View();
        }

        public ActionResult SearchPage()
        {
            return View();
        }

        public JsonResult Result(string lp1, string hp1)
        {
            // Both bounds are inclusive: with lp1 "100" and hp1 "300", prices 100 and 300 match
            // but 301 does not.
            int l = int.Parse(lp1);
            int h = int.Parse(hp1);

            // MPrice is a string, so all mobiles are loaded and parsed in memory instead of being
            // filtered in the query.
            List<Mobile> m = c.Mobiles.ToList();
            List<Mobile> m1 = new List<Mobile>();
            int x;
            foreach(var a in m)
            {
                x = int.Parse(a.MPrice);
                if(x >= l && x <= h)
                {
                    m1.Add(a);
                }    
            }
            // AllowGet lets the search page call this with a GET request.
            return Json(m1,JsonRequestBehavior.AllowGet);
        }

        public ActionResult SignUp()
        {
            return View();
        }

        public ActionResult Admin()
        {
            return View();
        }

        public ActionResult SignIn()
        {
            // Count and total are written back so both keys exist before the sign-in view.
            Session["Count"] = items_count;
            Session["total"] = bill;
            return View();
        }

        public ActionResult SignOut()
        {
            // Clear drops the user, the cart and the totals; the two setters then put 0 back under
            // "total" and "Count".
            Session.Clear();
            bill = 0;
            items_count = 0;
            return RedirectToAction("index");
        }

        public ActionResult Shipping()
        {
            return View();
        }

        public JsonResult AvailableCheck(string n)
        {
            // The result is true when a customer with that name already exists and false when the
            // name is free.
            var avail = true;
            Customer c1 = c.Customers.FirstOrDefault(y => y.CName == n);
            if (c1 == null)
            {
                avail = false;
            }
            else if (c1 != null)
            {
                avail = true;
            }
            return Json(avail, JsonRequestBehavior.AllowGet);
        }

        public ActionResult Confirm_SignUP_Customer()
        {
            string name = Request["n"];
            string email = Request["e"];
            string phone = Request["ph"];
            string address = Request["ad"];
            string pass = Request["ps"];
            // The form fields n, e, ph, ad and ps hold name, email, phone, address and password,
            // and only the password's hash is stored.
            Customer cust = new Customer() { CName=name,CEmail=email,CPhone=phone,CAddress=address,CPassword=HashPassword(pass)};
            c.Customers.Add(cust);
            c.SaveChanges();
            return RedirectToAction("index");
        }

         public  ActionResult Confirm_SignIN_Customer()
        {
            String name = Request["n"];
            String pass = Request["p"];
            try
            {

                // The name filter runs in the query, and AsEnumerable moves the hash check into
                // memory, where each candidate's stored salt rehashes the typed password; First
                // throws when nothing matches, so a bad name or password lands in the catch.
                Customer cust = c.Customers.Where(y => y.CName == name).AsEnumerable().First(y => y.CPassword == HashPassword(pass, y.CPassword));

                if (cust != null)
                {
                    Session["user"] = name;
                    return RedirectToAction("index");
                }

            }
            catch(Exception e1)
            {
                return RedirectToAction("SignIn");
            }
            return RedirectToAction("SignIn");
        }

        // A salted PBKDF2 hash of the password as "salt:hash" in Base64: with a new salt, or with the salt of a stored hash.
        static string HashPassword(string pass, string stored = null)
        {
            // With no stored hash a fresh random 16-byte salt is made; otherwise the salt is the
            // Base64 part before the colon. Both cases use 10000 iterations.
            var kdf = stored == null ? new Rfc2898DeriveBytes(pass, 16, 10000) : new Rfc2898DeriveBytes(pass, Convert.FromBase64String(stored.Split(':')[0]), 10000);
            // Base64 never contains ':', so the split finds the salt; the 16-byte salt encodes to
            // 24 characters and the 32-byte hash to 44, 69 characters in all.
            return Convert.ToBase64String(kdf.Salt) + ":" + Convert.ToBase64String(kdf.GetBytes(32));
        }

    }
}
