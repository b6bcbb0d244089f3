/*
 * Laptop record with id, model, description, company and image fields; price is stored as a
 * string.
 */
using System.Web;

namespace MyWebsite.Models
{
    public class Laptop
    {
        public int Id { get; set; }
        public string LModel { get; set; }
        public string LPrice { get; set; }
        public string LDescription { get; set; }
        public string LCompany { get; set; }
        public string Limage { get; set; }
    }
}
