using System;
using Xunit;

public class ShopTests
{
    static int AddMobile(string model, int price) =>
        Site.Insert("INSERT INTO Mobiles (MModel, MPrice, MDescription, MCompany, Mimage) VALUES (@p0, @p1, 'A phone', 'Nokia', 'x.png')", model, price.ToString());

    static int AddLaptop(string model, int price) =>
        Site.Insert("INSERT INTO Laptops (LModel, LPrice, LDescription, LCompany, Limage) VALUES (@p0, @p1, 'A laptop', 'Dell', 'x.png')", model, price.ToString());

    static int AddCamera(string model, int price) =>
        Site.Insert("INSERT INTO Cameras (CModel, CPrice, CDescription, CCompany, Cimage) VALUES (@p0, @p1, 'A camera', 'Canon', 'x.png')", model, price.ToString());

    [Fact]
    public void HomePageLinksEveryStartingPage()
    {
        var r = Site.Client().Get("/");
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
        Assert.Equal("/Home/SignIn", c.Post("/Home/Confirm_SignIN_Customer", "n", name, "p", "wrong").Path());
        Assert.Equal("/Home/index", c.Post("/Home/Confirm_SignIN_Customer", "n", name, "p", "pw").Path());
        Assert.Equal("/Mobile/LoadMobiles", c.Get("/Mobile/LoadMobiles").Path());
        c.Get("/Home/SignOut");
        Assert.Equal("/Home/index", c.Get("/Mobile/LoadMobiles").Path());
    }

    [Fact]
    public void AvailableCheckTellsWhetherANameIsTaken()
    {
        var c = Site.Client();
        string name = Site.Unique("cust");
        Assert.Equal("false", c.Get("/Home/AvailableCheck?n=" + name).Text());
        c.Post("/Home/Confirm_SignUP_Customer", "n", name, "e", "a@b.c", "ph", "1", "ad", "street", "ps", "pw");
        Assert.Equal("true", c.Get("/Home/AvailableCheck?n=" + name).Text());
    }

    [Fact]
    public void ListsShowProductsToSignedInCustomers()
    {
        string mobile = Site.Unique("mob"), laptop = Site.Unique("lap"), camera = Site.Unique("cam");
        AddMobile(mobile, 100);
        AddLaptop(laptop, 200);
        AddCamera(camera, 300);
        var guest = Site.Client();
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
        int m = AddMobile(mobile, 100), l = AddLaptop(laptop, 20), ca = AddCamera(camera, 3);
        Site.Client().Get("/Home/SignOut");
        var c = Site.Customer();
        Site.Client().Get("/Home/AddCart_Mobiles/" + m);
        c.Get("/Home/AddCart_Mobiles/" + m);
        c.Get("/Home/AddCart_Laptops/" + l);
        c.Get("/Home/AddCart_Cameras/" + ca);
        string cart = c.Get("/Home/CartPage").Text();
        Assert.Contains(mobile, cart);
        Assert.Contains(laptop, cart);
        Assert.Contains(camera, cart);
        Assert.Contains("Items: 3", cart);
        Assert.Contains("Total: 123", cart);
    }

    [Fact]
    public void ResultFindsMobilesInThePriceRange()
    {
        string low = Site.Unique("mob"), mid = Site.Unique("mob"), high = Site.Unique("mob");
        AddMobile(low, 5000001);
        AddMobile(mid, 5000005);
        AddMobile(high, 5000009);
        string json = Site.Client().Get("/Home/Result?lp1=5000002&hp1=5000008").Text();
        Assert.DoesNotContain(low, json);
        Assert.Contains(mid, json);
        Assert.DoesNotContain(high, json);
    }

    [Fact]
    public void DetailsPagesShowTheirItem()
    {
        string mobile = Site.Unique("mob"), laptop = Site.Unique("lap"), camera = Site.Unique("cam");
        int m = AddMobile(mobile, 100), l = AddLaptop(laptop, 200), ca = AddCamera(camera, 300);
        var c = Site.Client();
        Assert.Contains(mobile, c.Get("/Mobile/MDetails/" + m).Text());
        Assert.Contains(laptop, c.Get("/Laptop/LDetails/" + l).Text());
        Assert.Contains(camera, c.Get("/Camera/CDetails/" + ca).Text());
        Assert.Contains(mobile, c.Get("/Details/MDetails/" + m).Text());
        Assert.Contains(laptop, c.Get("/Details/LDetails/" + l).Text());
        Assert.Contains(camera, c.Get("/Details/CDetails/" + ca).Text());
    }
}
