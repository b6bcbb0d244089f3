/*
 * Writes cameras to the database through ICameraInterface. Each call opens a fresh
 * Database1Entities2 and disposes it after SaveChanges, so no state carries between calls.
 */
using System.Collections.Generic;
using System.Web;

namespace MyWebsite.Models
{
    public class CameraRepository : ICameraInterface
    {
        public void SaveCameraToDB(Camera m)
        {
            using (Database1Entities2 c = new Database1Entities2())
            {
                c.Cameras.Add(m);
                c.SaveChanges();
            }
        }
        public void DeleteCameraFromDB(int i)
        {
            using (Database1Entities2 c = new Database1Entities2())
            {
                // The record is found in the same instance that removes and saves it.
                Camera m = c.Cameras.Find(i);
                c.Cameras.Remove(m);
                c.SaveChanges();
            }
        }
    }
}
