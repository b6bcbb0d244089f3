/*
 * Checks the admin side of the running site end to end over HTTP: sign-in and sign-out, adding
 * products with pictures, and updating and deleting them. The second and third tests repeat their
 * checks for mobiles, laptops and cameras, driven by the Kinds triples. Form field names are built
 * from the kind's letter, and each test uses unique model names so earlier rows can't satisfy an
 * assertion. Outcomes are read from the path a request ends on after redirects and from the text
 * of admin listing pages.
 */
using System.Net;
using System.Net.Http;
using Xunit;

public class AdminTests
{
    // Controller, field letter and picture folder prefix of each kind the admin keeps.
    static readonly string[][] Kinds = { new[] { "Mobile", "M", "mobiles" }, new[] { "Laptop", "L", "laptops" }, new[] { "Camera", "C", "cameras" } };

    [Fact]
    public void AdminSignInChecksThePasswordAndSignOutEndsIt()
    {
        string name = Site.Unique("admin");
        Site.Insert("INSERT INTO Admins (AName, APassword) VALUES (@p0, @p1)", name, "secret");
        var c = Site.Client();
        // A wrong password lands on the home page instead of the admin panel.
        Assert.Equal("/Home/index", c.Post("/Admin/AdminCheck", "AName", name, "APassword", "wrong").Path());
        Assert.Contains("Admin panel", c.Post("/Admin/AdminCheck", "AName", name, "APassword", "secret").Text());
        c.Get("/Admin/SignOut");
        string model = Site.Unique("M");
        // After sign-out this delete is expected to be refused, so the model added here must still
        // show in the admin list.
        c.Get("/Mobile/MDelete/" + Site.AddItem("Mobiles", "M", model, 1));
        Assert.Contains(model, c.Get("/Mobile/ForAdminLoadMobile").Text());
    }

    [Fact]
    public void AddedItemsAreListedWithTheirPictures()
    {
        var c = Site.Admin();
        // Short byte payload that is later compared byte for byte with what the site serves back.
        var picture = new byte[] { 137, 80, 78, 71, 1, 2, 3 };
        foreach (var k in Kinds)
        {
            // Posts the add form as the client, with a picture under the file name; returns the page it ends on and the model.
            string Add(HttpClient client, string pictureName, out string added)
            {
                added = Site.Unique(k[1]);
                var form = new MultipartFormDataContent();
                foreach (var field in new[] { "Model", "Price", "Description", "Company" })
                    form.Add(new StringContent(field == "Price" ? "700" : added), k[1] + field);
                form.Add(new ByteArrayContent(picture), "picture", pictureName);
                return client.PostAsync("/" + k[0] + "/Confirm" + k[0] + "s", form).Result.Path();
            }
            // file has an allowed .png name, while page uses an .aspx extension that the site must
            // refuse.
            string file = Site.Unique("pic") + ".png", page = Site.Unique("pic") + ".aspx";
            // Only the guest's absence from the list is checked, not where the guest's request
            // ends.
            Add(Site.Client(), Site.Unique("pic") + ".png", out string byGuest);
            // An .aspx picture name sends the admin back to the add form and must store nothing.
            Assert.Equal("/Admin/Add" + k[0] + "s", Add(c, page, out string asPage));
            Assert.Equal("/Admin/AdminIndex", Add(c, file, out string model));
            string list = c.Get("/" + k[0] + "/ForAdminLoad" + k[0]).Text();
            Assert.Contains(model, list);
            Assert.DoesNotContain(byGuest, list);
            Assert.DoesNotContain(asPage, list);
            // The picture path joins the kind's folder prefix directly to the file name with no
            // separator, e.g. /images/mobiles followed by the .png name.
            Assert.Contains("src=\"/images/" + k[2] + file + "\"", list);
            Assert.Equal(picture, c.GetByteArrayAsync("/images/" + k[2] + file).Result);
            // The refused .aspx upload must not be reachable as a file.
            Assert.Equal(HttpStatusCode.NotFound, c.Get("/images/" + k[2] + page).StatusCode);
        }
    }

    [Fact]
    public void UpdateChangesAnItemAndDeleteRemovesIt()
    {
        var c = Site.Admin();
        var guest = Site.Client();
        foreach (var k in Kinds)
        {
            // list is the admin listing path, e.g. /Mobile/ForAdminLoadMobile for kind Mobile.
            string l = k[1], before = Site.Unique(l), after = Site.Unique(l), list = "/" + k[0] + "/ForAdminLoad" + k[0];
            int id = Site.AddItem(k[0] + "s", l, before, 1);
            // Posts the admin update with letter-prefixed fields, setting price 2 and description
            // and company to "new".
            void Update(HttpClient client) =>
                client.Post($"/Admin/{l}UpdateConfirm", "Id", id.ToString(), l + "Model", after, l + "Price", "2", l + "Description", "new", l + "Company", "new");
            Assert.Contains(before, c.Get($"/{k[0]}/{l}Update/{id}").Text());
            // A guest's update and delete must both leave the row untouched, as the next check on
            // the list confirms.
            Update(guest);
            guest.Get($"/{k[0]}/{l}Delete/{id}");
            Assert.Contains(before, c.Get(list).Text());
            Update(c);
            string updated = c.Get(list).Text();
            Assert.DoesNotContain(before, updated);
            // A successful update shows the new model followed by "new" and price 2 in the list.
            Assert.Contains(after + ", new, 2", updated);
            c.Get($"/{k[0]}/{l}Delete/{id}");
            Assert.DoesNotContain(after, c.Get(list).Text());
        }
    }
}
