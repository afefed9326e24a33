/*
 * A read-only view of an external tool's path, running flag, image, process and plugin object. The
 * setters are on the implementing class.
 */
namespace UserServices.Services
{
    using UserService;
    using System;
    using System.Drawing;
    using System.Diagnostics;

    public interface IUserServiceExternalTool : IUserService, ICloneable
    {
        string Path { get; }
        bool Running { get; }
        Bitmap Bmp { get; }
        Process Process { get; }
        object PluginItem { get; }
    }
}
