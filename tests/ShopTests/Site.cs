using System;
using System.Collections.Generic;
using System.Net;
using System.Net.Http;
using MySql.Data.MySqlClient;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

// The started site, as a browser sees it, and the shop's database for the tests' own rows.
static class Site
{
    public const string Db = "server=localhost;database=shop;uid=shop;pwd=shop";
    static readonly string Url = Environment.GetEnvironmentVariable("SITE_URL") ?? "http://127.0.0.1:8080";

    public static HttpClient Client() =>
        new HttpClient(new HttpClientHandler { CookieContainer = new CookieContainer() }) { BaseAddress = new Uri(Url) };

    public static string Unique(string prefix) => prefix + Guid.NewGuid().ToString("N").Substring(0, 8);

    public static HttpResponseMessage Get(this HttpClient c, string path) => c.GetAsync(path).Result;

    public static HttpResponseMessage Post(this HttpClient c, string path, params string[] namesAndValues)
    {
        var form = new List<KeyValuePair<string, string>>();
        for (int i = 0; i < namesAndValues.Length; i += 2)
            form.Add(new KeyValuePair<string, string>(namesAndValues[i], namesAndValues[i + 1]));
        return c.PostAsync(path, new FormUrlEncodedContent(form)).Result;
    }

    public static string Text(this HttpResponseMessage r) => r.Content.ReadAsStringAsync().Result;

    public static string Path(this HttpResponseMessage r) => r.RequestMessage.RequestUri.AbsolutePath;

    // Runs one insert with @p0, @p1, ... and returns the new row's Id.
    public static int Insert(string sql, params object[] values)
    {
        using (var db = new MySqlConnection(Db))
        {
            db.Open();
            var cmd = new MySqlCommand(sql, db);
            for (int i = 0; i < values.Length; i++) cmd.Parameters.AddWithValue("@p" + i, values[i]);
            cmd.ExecuteNonQuery();
            return (int)cmd.LastInsertedId;
        }
    }

    // A product row in Mobiles, Laptops or Cameras, whose fields begin with M, L or C; returns its Id.
    public static int AddItem(string table, string letter, string model, int price) =>
        Insert($"INSERT INTO {table} ({letter}Model, {letter}Price, {letter}Description, {letter}Company, {letter}image) VALUES (@p0, @p1, 'old', 'old', 'x.png')",
            model, price.ToString());

    // A new customer, signed up and signed in through the site.
    public static HttpClient Customer()
    {
        var c = Client();
        string name = Unique("cust");
        c.Post("/Home/Confirm_SignUP_Customer", "n", name, "e", "a@b.c", "ph", "1", "ad", "street", "ps", "pw");
        Assert.Equal("/Home/index", c.Post("/Home/Confirm_SignIN_Customer", "n", name, "p", "pw").Path());
        return c;
    }

    // A new admin, signed in through the site.
    public static HttpClient Admin()
    {
        var c = Client();
        string name = Unique("admin");
        Insert("INSERT INTO Admins (AName, APassword) VALUES (@p0, @p1)", name, "secret");
        Assert.Contains("Admin panel", c.Post("/Admin/AdminCheck", "AName", name, "APassword", "secret").Text());
        return c;
    }
}
