using System.Net.Http;
using Xunit;

public class AdminTests
{
    // Controller, field letter and picture folder prefix of each kind the admin keeps.
    static readonly string[][] Kinds = { new[] { "Mobile", "M", "mobiles" }, new[] { "Laptop", "L", "laptops" }, new[] { "Camera", "C", "cameras" } };

    [Fact]
    public void AdminLoginChecksThePassword()
    {
        string name = Site.Unique("admin");
        Site.Insert("INSERT INTO Admins (AName, APassword) VALUES (@p0, @p1)", name, "secret");
        var c = Site.Client();
        Assert.Equal("/Home/index", c.Post("/Admin/AdminCheck", "AName", name, "APassword", "wrong").Path());
        Assert.Contains("Admin panel", c.Post("/Admin/AdminCheck", "AName", name, "APassword", "secret").Text());
    }

    [Fact]
    public void AddedItemsAreListedWithTheirPictures()
    {
        var c = Site.Client();
        var picture = new byte[] { 137, 80, 78, 71, 1, 2, 3 };
        foreach (var k in Kinds)
        {
            string model = Site.Unique(k[1]), file = Site.Unique("pic") + ".png";
            var form = new MultipartFormDataContent();
            foreach (var field in new[] { "Model", "Price", "Description", "Company" })
                form.Add(new StringContent(field == "Price" ? "700" : model), k[1] + field);
            form.Add(new ByteArrayContent(picture), "picture", file);
            Assert.Equal("/Admin/AdminIndex", c.PostAsync("/" + k[0] + "/Confirm" + k[0] + "s", form).Result.Path());
            string list = c.Get("/" + k[0] + "/ForAdminLoad" + k[0]).Text();
            Assert.Contains(model, list);
            Assert.Contains("src=\"/images/" + k[2] + file + "\"", list);
            Assert.Equal(picture, c.GetByteArrayAsync("/images/" + k[2] + file).Result);
        }
    }

    [Fact]
    public void UpdateChangesAnItemAndDeleteRemovesIt()
    {
        var c = Site.Client();
        foreach (var k in Kinds)
        {
            string l = k[1], before = Site.Unique(l), after = Site.Unique(l);
            int id = Site.AddItem(k[0] + "s", l, before, 1);
            Assert.Contains(before, c.Get($"/{k[0]}/{l}Update/{id}").Text());
            c.Post($"/Admin/{l}UpdateConfirm", "Id", id.ToString(), l + "Model", after, l + "Price", "2", l + "Description", "new", l + "Company", "new");
            string list = c.Get("/" + k[0] + "/ForAdminLoad" + k[0]).Text();
            Assert.DoesNotContain(before, list);
            Assert.Contains(after + ", new, 2", list);
            c.Get($"/{k[0]}/{l}Delete/{id}");
            Assert.DoesNotContain(after, c.Get("/" + k[0] + "/ForAdminLoad" + k[0]).Text());
        }
    }
}
