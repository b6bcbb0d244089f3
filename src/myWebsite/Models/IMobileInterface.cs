/*
 * Contract for saving a mobile and deleting one by integer id.
 */
using System.Web;

namespace MyWebsite.Models
{
    public interface IMobileInterface
    {
        void SaveMobileToDB(Mobile m);
        void DeleteMobileFromDB(int i);
    }
}
