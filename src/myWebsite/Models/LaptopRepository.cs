/*
 * Writes laptops to the database through ILaptopInterface. Each call opens a fresh
 * Database1Entities2 and disposes it after SaveChanges, so no state carries between calls.
 */
using System.Collections.Generic;
using System.Web;

namespace MyWebsite.Models
{
    public class LaptopRepository : ILaptopInterface
    {
        public void SaveLaptopToDB(Laptop m)
        {
            using (Database1Entities2 c = new Database1Entities2())
            {
                c.Laptops.Add(m);
                c.SaveChanges();
            }
        }
        public void DeleteLaptopFromDB(int i)
        {
            using (Database1Entities2 c = new Database1Entities2())
            {
                // The record is found in the same instance that removes and saves it.
                Laptop m = c.Laptops.Find(i);
                c.Laptops.Remove(m);
                c.SaveChanges();
            }
        }
    }
}
