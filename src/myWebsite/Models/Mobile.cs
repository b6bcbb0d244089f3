/*
 * Mobile record with id, model, description and company fields; price is a string, and
 * MobileController sets Mimage to the uploaded file name.
 */
using System.Web;

namespace MyWebsite.Models
{
    public class Mobile
    {
        public int Id { get; set; }
        public string MModel { get; set; }
        public string MPrice { get; set; }
        public string MDescription { get; set; }
        public string MCompany { get; set; }
        public string Mimage { get; set; }
    }
}
