/*
 * Declares what a plugin offers its host: an id, header entries keyed by string, an image with a
 * WPF stretch mode, argument text, an open flag and placement calls.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Media;
using UserService;

namespace PluginContract
{
    public interface IPluginContract : IUserServiceObservers,IUserServiceProviders
    {
        //Identification
        string Id { get; }

        // top headers
        List<System.Collections.Generic.KeyValuePair<string, IPluginContractInstance>> TopHeaders { get; } 

        Bitmap Bmp { get; } 
        // one of: none, fill, uniform, uniformtofill
        Stretch ImgStretch { get; } 


        string Args { get; set; }

        bool Open { get; set; }

        // Graphic
        void SetPosition(System.Drawing.Point Point);
        /// <summary>
        /// Position takes integer System.Drawing coordinates, while size takes doubles.
        /// </summary>
        void SetSize(double Width, double Height);


    }//interface
}
