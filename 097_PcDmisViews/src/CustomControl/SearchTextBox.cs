/*
 * A TextBox that, once loaded, hooks the native window hosting it. The hook answers every
 * WM_GETDLGCODE reaching that window with DLGC_WANTCHARS, so the Win32 dialog manager passes typed
 * characters through to it.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Interop;

namespace PcDmisViews.CustomControl
{
    class SearchTextBox : TextBox
    {
        private const uint DLGC_WANTCHARS = 0x00000080;
        private const uint WM_GETDLGCODE = 0x0087;

        private IntPtr ChildHwndSourceHook(IntPtr hwnd, int msg, IntPtr wParam, IntPtr lParam, ref bool handled)
        {
            if (msg == WM_GETDLGCODE)
            {
                handled = true;
                return new IntPtr(DLGC_WANTCHARS);
            }
            // Other messages are left unhandled, so normal WPF processing continues.
            return IntPtr.Zero;
        }

        public SearchTextBox()
        {
            Loaded += (d, e) =>
                {
                    if (PresentationSource.FromVisual(this) is HwndSource hWnd)
                        hWnd.AddHook(ChildHwndSourceHook);
                };
        }
    }
}
