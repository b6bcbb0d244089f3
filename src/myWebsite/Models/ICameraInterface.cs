/*
 * Contract for saving a camera and deleting one by integer id.
 */
using System.Web;

namespace MyWebsite.Models
{
    public interface ICameraInterface
    {
        void SaveCameraToDB(Camera m);
        void DeleteCameraFromDB(int i);
    }
}
