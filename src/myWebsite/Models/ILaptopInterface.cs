/*
 * Contract for saving a laptop and deleting one by integer id.
 */
using System.Web;

namespace MyWebsite.Models
{
    public interface ILaptopInterface
    {
        void SaveLaptopToDB(Laptop m);
        void DeleteLaptopFromDB(int i);
    }
}
