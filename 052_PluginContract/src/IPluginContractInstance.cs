using System;
using System.Drawing;

namespace PluginContract
{
    /// <summary>
    /// Only GetArgsMethod is settable through this interface; every other member is read-only here.
    /// </summary>
    public interface IPluginContractInstance : IPluginPermission
    {
        /// <summary>
        /// the type of plugin contract to be instanciated
        /// </summary>
        string Type { get; }
        /// <summary>
        /// the header of the instanciated plugin
        /// </summary>
        string Header { get; }
        /// <summary>
        /// the tooltip of the instanciated plugin
        /// </summary>
        string Tooltip { get; }
        /// <summary>
        /// the position of the instanciated plugin
        /// </summary>
        int TopPosition { get; }
        /// <summary>
        /// the bitmap of the instanciated plugin
        /// </summary>
        Bitmap Bmp { get; }
        /// <summary>
        /// the string arguments to use to instanciate the plugin contract
        /// </summary>
        string Args { get; }
        /// <summary>
        /// method for args computing
        /// </summary>
        System.Func<string> GetArgsMethod { get; set; }

    }//interface
}//ns
