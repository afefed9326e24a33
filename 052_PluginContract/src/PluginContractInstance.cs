/*
 * Implements the instance description with public setters on every property, so values are filled
 * through this class and read through the interface.
 */
using System;
using System.Drawing;

namespace PluginContract
{
    public class PluginContractInstance : IPluginContractInstance 
    {
        public string Type { get; set; }
        public string Header { get; set; }
        public string Tooltip { get; set; }
        public int TopPosition { get; set; }

        public Bitmap Bmp { get; set; }

        public string Args { get; set; }
        public string AccessGroup { get; set; }

        /// <summary>
        /// Not linked to Args here; setting one leaves the other unchanged.
        /// </summary>
        public Func<string> GetArgsMethod { get; set; }

    }//class
}//ns
