/*
 * Builds the WPF element through the derived class's createControl on first request and caches it,
 * then scales pixel sizes to device-independent units by the screen DPI. resize uses
 * ControlElement, so getControl must have run first.
 */
using System;
using System.Windows;
using System.Drawing;

namespace PcDmisShared
{
    /*
     * Class in charge of providing a WPF control to the client code and resizing it
     * */
    public abstract class BaseManagedControlService
    {
        private const int defaultDpiValue = 96;
        
        public FrameworkElement ControlElement { get; set; }


        public FrameworkElement getControl()
        {
            if (ControlElement == null)
            {
                ControlElement = createControl();
            }

            return ControlElement;
        }

        public void resize(int width, int height)
        {
            Graphics g = Graphics.FromHwnd(IntPtr.Zero);

            // At 144 DPI the ratio is 96/144 ≈ 0.667, so a width of 300 becomes 200.
            float dpiXRatio = (defaultDpiValue / g.DpiX);
            float dpiYRatio = (defaultDpiValue / g.DpiY);

            ControlElement.Width = width * dpiXRatio;
            ControlElement.Height = height * dpiYRatio;
        }

        // Template pattern
        protected abstract FrameworkElement createControl();
    }
}
