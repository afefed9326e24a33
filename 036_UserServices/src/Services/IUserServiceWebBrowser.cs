/*
 * A read-only view of a browser's path, running flag, image and plugin object, with no process
 * handle.
 */
namespace UserServices.Services
{
    using UserService;
    using System;
    using System.Drawing;

    public interface IUserServiceWebBrowser : IUserService, ICloneable
    {
        string Path { get; }
        bool Running { get; }
        Bitmap Bmp { get; }
        object PluginItem { get; }
    }
}
