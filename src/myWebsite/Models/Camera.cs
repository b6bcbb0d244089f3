/*
 * Camera record with id, model, description, company and image fields; price is stored as a
 * string.
 */
using System.Web;

namespace MyWebsite.Models
{
    public class Camera
    {
        public int Id { get; set; }
        public string CModel { get; set; }
        public string CPrice { get; set; }
        public string CDescription { get; set; }
        public string CCompany { get; set; }
        public string Cimage { get; set; }
    }
}
