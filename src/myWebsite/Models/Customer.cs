/*
 * Plain data holder for a customer: a numeric Id plus name, email, phone, address and password
 * strings.
 */
namespace MyWebsite.Models
{
    public class Customer
    {
        public int Id { get; set; }
        public string CName { get; set; }
        public string CEmail { get; set; }
        public string CPhone { get; set; }
        public string CAddress { get; set; }
        public string CPassword { get; set; }
    }
}
