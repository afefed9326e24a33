/*
 * Describes an external tool by its path, a running flag, an image, a process handle and an
 * untyped plugin item. All of these are null or false at construction.
 */
namespace UserServices.ServiceObjects
{
    using UserService;
    using UserServices.Services;
    using System.Drawing;
    using System.Diagnostics;
    
    public class UserServiceExternalTool : IUserServiceExternalTool
    {
        public UserServiceExternalTool()
        {
            Path = null;
            Running = false;
            Bmp = null;
            Process = null;
            PluginItem = null;
        }

        public string Path { get; set; }
        public bool Running { get; set; }
        public Bitmap Bmp { get; set; }
        public Process Process { get; set; }
        public object PluginItem { get; set; }

        public static readonly string id = "IUserServiceExternalTool";
        public string Id => id;

        public object Clone()
        {
            // Clone copies references, so the copy shares the same Bitmap, Process and plugin
            // object as the original. Disposing one of these through either instance affects the
            // other.
            return new UserServiceExternalTool() 
            { 
                Path = Path,
                Running = Running,
                Bmp = Bmp,
                Process = Process,
                PluginItem = PluginItem
            };
        }
    }
}
