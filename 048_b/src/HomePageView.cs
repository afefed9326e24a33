/*
 * Hosts a WPF user control for a native parent window and keeps the control's size in step with
 * that window. The constructor reads the screen's device capabilities once to compute horizontal
 * and vertical scale factors. OnSize multiplies incoming pixel sizes by those factors before it
 * resizes the control. MessageHookFunction answers two window messages, and Dispose destroys the
 * hosted native window and drops the WPF references.
 */
using System;
using System.Runtime.InteropServices;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Interop;

internal class HomePageView : IDisposable
{
    private ValueType wpfWindowParams;

    private HwndSource wpfWindow;

    private UserControl StartPageUserControl;

    private CyteTix.StartPage startPage;

    private unsafe HWND__* wpfWindowHwnd;

    private unsafe CWnd* inParentWindow;

    private double horizontalDPIFactor;

    private double verticalDPIFactor;

    [DllImport("user32.dll")]
    private static extern unsafe HDC__* GetDC(HWND__* hWnd);

    [DllImport("gdi32.dll")]
    private static extern unsafe int GetDeviceCaps(HDC__* hdc, int index);

    [DllImport("user32.dll")]
    private static extern unsafe int ReleaseDC(HWND__* hWnd, HDC__* hdc);

    [DllImport("user32.dll")]
    private static extern unsafe bool DestroyWindow(HWND__* hWnd);

    /// <summary>
    /// Message 135 is marked handled with result 132. Message 258 gets result 1 but stays
    /// unhandled, so normal processing still runs. Any other message returns zero and is left
    /// unhandled.
    /// </summary>
    public IntPtr MessageHookFunction(IntPtr HWnd, int Msg, IntPtr WParam, IntPtr LParam, ref bool OutHandled)
    {
        IntPtr result = IntPtr.Zero;
        OutHandled = false;
        if (Msg == 135)
        {
            OutHandled = true;
            result = new IntPtr(132);
        }
        if (Msg == 258)
        {
            OutHandled = false;
            result = new IntPtr(1);
        }
        GC.KeepAlive(this);
        return result;
    }

    /// <summary>
    /// The screen device context, obtained with a null window, is released right after the two
    /// reads. Each factor is 96 divided by the reported value. A reading of 144 gives 0.667, so a
    /// later 1500-pixel width becomes 1000 units.
    /// </summary>
    public unsafe HomePageView(CWnd* i_InParentWindow)
    {
        this.inParentWindow = i_InParentWindow;
        this.wpfWindowHwnd = null;
        HDC__* DC = GetDC(null);
        double horzPix = (double)GetDeviceCaps(DC, 88);
        double vertPix = (double)GetDeviceCaps(DC, 90);
        ReleaseDC(null, DC);
        this.horizontalDPIFactor = (double)96f / horzPix;
        this.verticalDPIFactor = (double)96f / vertPix;
    }

    /// <summary>
    /// Destroys the native window only when a handle is stored, but clears the control and host
    /// references in either case.
    /// </summary>
    private unsafe void WPFWindowLib()
    {
        HWND__* hWND = this.wpfWindowHwnd;
        if (hWND != null)
        {
            DestroyWindow(hWND);
        }
        this.StartPageUserControl = null;
        this.wpfWindow = null;
    }

    public unsafe HWND__* GetHomePageHandle()
    {
        return this.wpfWindowHwnd;
    }

    /// <summary>
    /// The resize is ignored unless both the hosted window and the control exist.
    /// </summary>
    public void OnSize(uint nType, int cx, int cy)
    {
        if (this.wpfWindow == null)
        {
            GC.KeepAlive(this);
            return;
        }
        double controlWidth = this.horizontalDPIFactor * (double)cx;
        double controlHeight = this.verticalDPIFactor * (double)cy;
        if (this.StartPageUserControl == null)
        {
            GC.KeepAlive(this);
            return;
        }
        this.StartPageUserControl.Width = controlWidth;
        this.StartPageUserControl.Height = controlHeight;
        this.StartPageUserControl.UpdateLayout();
        GC.KeepAlive(this);
    }

    protected virtual void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
    {
        if (disposing)
        {
            this.WPFWindowLib();
        }
    }

    public void Dispose()
    {
        Dispose(true);
        GC.SuppressFinalize(this);
        GC.KeepAlive(this);
    }
}
