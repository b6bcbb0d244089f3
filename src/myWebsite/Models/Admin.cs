/*
 * Admin account record holding an id, a name and a password string.
 */
using System.Web;

namespace MyWebsite.Models
{
    public class Admin
    {
        public int Id { get; set; }
        public string AName { get; set; }
        public string APassword { get; set; }
    }
}
