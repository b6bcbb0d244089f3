/*
 * Drives the customer side of the running site over HTTP: home page links, sign-up and sign-in,
 * name checks, product lists, cart, price search and detail pages. Products are inserted straight
 * into the database under unique model names. Customers are created through the site, so each
 * HttpClient keeps its own session cookie. Tests read the final path after redirects to learn
 * where the site sent a request.
 */
using System;
using MySql.Data.MySqlClient;
using Xunit;

public class ShopTests
{
    [Fact]
    public void HomePageLinksEveryStartingPage()
    {
        var r = Site.Client().Get("/");
        // Requesting "/" must end on /Home/index.
        Assert.Equal("/Home/index", r.Path());
        foreach (var link in new[] { "/Home/SignUp", "/Home/SignIn", "/Home/SignOut", "/Mobile/LoadMobiles", "/Laptop/LoadLaptops",
            "/Camera/LoadCameras", "/Home/CartPage", "/Home/SearchPage", "/Home/contact", "/Home/Shipping", "/Admin/AdminIndex" })
            Assert.Contains("href=\"" + link + "\"", r.Text());
    }

    [Fact]
    public void SignUpSignInAndSignOut()
    {
        var c = Site.Client();
        string name = Site.Unique("cust");
        Assert.Equal("/Home/index", c.Post("/Home/Confirm_SignUP_Customer", "n", name, "e", "a@b.c", "ph", "1", "ad", "street", "ps", "pw").Path());
        // The test requires the password stored in the database to differ from the one typed at
        // sign-up.
        Assert.NotEqual("pw", MySqlHelper.ExecuteScalar(Site.Db, "SELECT CPassword FROM Customers WHERE CName = @n", new MySqlParameter("@n", name)));
        // A wrong password sends the customer back to the sign-in page.
        Assert.Equal("/Home/SignIn", c.Post("/Home/Confirm_SignIN_Customer", "n", name, "p", "wrong").Path());
        Assert.Equal("/Home/index", c.Post("/Home/Confirm_SignIN_Customer", "n", name, "p", "pw").Path());
        Assert.Equal("/Mobile/LoadMobiles", c.Get("/Mobile/LoadMobiles").Path());
        c.Get("/Home/SignOut");
        // Once signed out, the mobile list redirects to the home page.
        Assert.Equal("/Home/index", c.Get("/Mobile/LoadMobiles").Path());
    }

    [Fact]
    public void AvailableCheckTellsWhetherANameIsTaken()
    {
        var c = Site.Client();
        string name = Site.Unique("cust");
        // The reply is "false" for an unused name and "true" once the name is registered, so it
        // reports whether the name is taken.
        Assert.Equal("false", c.Get("/Home/AvailableCheck?n=" + name).Text());
        c.Post("/Home/Confirm_SignUP_Customer", "n", name, "e", "a@b.c", "ph", "1", "ad", "street", "ps", "pw");
        Assert.Equal("true", c.Get("/Home/AvailableCheck?n=" + name).Text());
    }

    [Fact]
    public void ListsShowProductsToSignedInCustomers()
    {
        string mobile = Site.Unique("mob"), laptop = Site.Unique("lap"), camera = Site.Unique("cam");
        Site.AddItem("Mobiles", "M", mobile, 100);
        Site.AddItem("Laptops", "L", laptop, 200);
        Site.AddItem("Cameras", "C", camera, 300);
        var guest = Site.Client();
        // Guests are sent home from the mobile and laptop lists, while the camera list stays open
        // to them.
        Assert.Equal("/Home/index", guest.Get("/Mobile/LoadMobiles").Path());
        Assert.Equal("/Home/index", guest.Get("/Laptop/LoadLaptops").Path());
        Assert.Contains(camera, guest.Get("/Camera/LoadCameras").Text());
        var c = Site.Customer();
        Assert.Contains(mobile, c.Get("/Mobile/LoadMobiles").Text());
        Assert.Contains(laptop, c.Get("/Laptop/LoadLaptops").Text());
    }

    [Fact]
    public void CartHoldsWhatASignedInCustomerAdds()
    {
        string mobile = Site.Unique("mob"), laptop = Site.Unique("lap"), camera = Site.Unique("cam");
        int m = Site.AddItem("Mobiles", "M", mobile, 100);
        int l = Site.AddItem("Laptops", "L", laptop, 20);
        int ca = Site.AddItem("Cameras", "C", camera, 3);
        var c = Site.Customer();
        var other = Site.Customer();
        // The guest's add and the other customer's laptop must not appear in c's cart, because
        // carts are kept per signed-in session.
        Site.Client().Get("/Home/AddCart_Mobiles/" + m);
        c.Get("/Home/AddCart_Mobiles/" + m);
        c.Get("/Home/AddCart_Laptops/" + l);
        other.Get("/Home/AddCart_Laptops/" + l);
        c.Get("/Home/AddCart_Cameras/" + ca);
        string cart = c.Get("/Home/CartPage").Text();
        Assert.Contains(mobile, cart);
        Assert.Contains(laptop, cart);
        Assert.Contains(camera, cart);
        Assert.Contains("Items: 3", cart);
        // 100 + 20 + 3 = 123. The prices are chosen so that any missing or extra item changes the
        // total.
        Assert.Contains("Total: 123", cart);
        // The other customer sees only the one laptop it added.
        Assert.Contains("Items: 1", other.Get("/Home/CartPage").Text());
    }

    [Fact]
    public void ResultFindsMobilesInThePriceRange()
    {
        string low = Site.Unique("mob"), mid = Site.Unique("mob"), high = Site.Unique("mob");
        Site.AddItem("Mobiles", "M", low, 5000001);
        Site.AddItem("Mobiles", "M", mid, 5000005);
        Site.AddItem("Mobiles", "M", high, 5000009);
        // lp1 and hp1 give the lower and upper price. The range 5000002 to 5000008 holds only the
        // middle price, so whether the bounds are inclusive is not tested.
        string json = Site.Client().Get("/Home/Result?lp1=5000002&hp1=5000008").Text();
        Assert.DoesNotContain(low, json);
        Assert.Contains(mid, json);
        Assert.DoesNotContain(high, json);
    }

    [Fact]
    public void DetailsPagesShowTheirItem()
    {
        string mobile = Site.Unique("mob"), laptop = Site.Unique("lap"), camera = Site.Unique("cam");
        int m = Site.AddItem("Mobiles", "M", mobile, 100);
        int l = Site.AddItem("Laptops", "L", laptop, 200);
        int ca = Site.AddItem("Cameras", "C", camera, 300);
        var c = Site.Client();
        Assert.Contains(mobile, c.Get("/Mobile/MDetails/" + m).Text());
        Assert.Contains(laptop, c.Get("/Laptop/LDetails/" + l).Text());
        Assert.Contains(camera, c.Get("/Camera/CDetails/" + ca).Text());
        // The same detail pages are also served by a Details controller, using the same
        // letter-prefixed actions and ids.
        Assert.Contains(mobile, c.Get("/Details/MDetails/" + m).Text());
        Assert.Contains(laptop, c.Get("/Details/LDetails/" + l).Text());
        Assert.Contains(camera, c.Get("/Details/CDetails/" + ca).Text());
    }
}
