/*
 * Describes a web browser entry by its path, a running flag, an image and an untyped plugin item.
 * Unlike the external tool object, it keeps no process handle.
 */
namespace UserServices.ServiceObjects
{
    using UserService;
    using UserServices.Services;
    using System.Drawing;
    
    public class UserServiceWebBrowser : IUserServiceWebBrowser
    {
        public UserServiceWebBrowser()
        {
            Path = null;
            Running = false;
            Bmp = null;
            PluginItem = null;
        }

        public string Path { get; set; }
        public bool Running { get; set; }
        public Bitmap Bmp { get; set; }
        public object PluginItem { get; set; }

        public static readonly string id = "IUserServiceWebBrowser";
        public string Id => id;

        public object Clone()
        {
            // The copy shares the same Bitmap and plugin object references as this instance.
            return new UserServiceWebBrowser() 
            { 
                Path = Path,
                Running = Running,
                Bmp = Bmp,
                PluginItem = PluginItem
            };
        }
    }
}
