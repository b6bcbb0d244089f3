/*
 * Plain data holder for one product's name, whole-number price, description and company.
 */
namespace MyWebsite.Models
{
    public class Cart
    {
        public string Name { get; set; }
        public int Price { get; set; }
        public string Description { get; set; }
        public string Company { get; set; }
    }
}
