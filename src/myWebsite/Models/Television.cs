/*
 * Television record with id, model, description, company and image fields; price is stored as a
 * string.
 */
using System.Web;

namespace MyWebsite.Models
{
    public class Television
    {
        public int Id { get; set; }
        public string TModel { get; set; }
        public string TPrice { get; set; }
        public string TDescription { get; set; }
        public string TCompany { get; set; }
        public string Timage { get; set; }
    }
}
