/*
 * Writes mobiles for MobileController through IMobileInterface. Each call opens a fresh
 * Database1Entities2 and disposes it after SaveChanges, so no state carries between calls.
 */
using System.Collections.Generic;
using System.Web;

namespace MyWebsite.Models
{
    public class MobileRepository : IMobileInterface
    {
        public void SaveMobileToDB(Mobile m)
        {
            using (Database1Entities2 c = new Database1Entities2())
            {
                c.Mobiles.Add(m);
                c.SaveChanges();
            }
        }
        public void DeleteMobileFromDB(int i)
        {
            using (Database1Entities2 c = new Database1Entities2())
            {
                // The record is found in the same instance that removes and saves it.
                Mobile m = c.Mobiles.Find(i);
                c.Mobiles.Remove(m);
                c.SaveChanges();
            }
        }
    }
}
