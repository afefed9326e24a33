/*
 * Prints a WPF element to a PDF file through a named local print queue backed by a native driver
 * library. Construction finds the queue, sets A4 portrait, starts the driver and sets its file
 * name options, and throws if the queue is absent. Callers then set the view, optionally its size,
 * origin and output file, and call Print. Print lays the element out, scales it to the page's
 * imageable area and sends it as one visual.
 */
using System;
using System.Linq;
using System.Printing;
using System.Runtime.InteropServices;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using PcDmisShared;
using PcDmisShared.Properties;

namespace PcDmisViews.Services
{
    public class PdfPrinter : IPrinter
    {
        const string szRentedorInc = @"Rentedor Associates, Inc.";
        const string szPrinter500 = @"PC-DMIS 50 Converter";

        /// <summary>
        /// Option bits for SetFileNameOptions. The mask built in initializePrinter ORs five of
        /// them: 0x80 | 0x10 | 0x1 | 0x4 | 0x2 = 0x97.
        /// </summary>
        const int NOPROMPT = 0x0000001;
        const int USEFILENAME = 0x0000002;
        const int CONCATENATE = 0x0000004;
        const int EMBEDFONTS = 0x0000010;
        const int MULTILINGUALSUPPORT = 0x0000080;
        const int RTFEXPORT = 0x8000000;
        const string auth500 = @"YOUR_PDF_DRIVER_AUTH_CODE";

        #region DLL exp
        [DllImport("cdintf64.dll")]
        public static extern System.IntPtr DriverInit(
            [MarshalAs(UnmanagedType.LPStr)] string driverName);

        [DllImport("cdintf64.dll")]
        public static extern System.IntPtr EnablePrinter(System.IntPtr printer,
            string authName,
            [MarshalAs(UnmanagedType.LPStr)] string authCode);

        [DllImport("cdintf64.dll")]
        public static extern uint SetDefaultFileName(System.IntPtr printer, [MarshalAs(UnmanagedType.LPWStr)] string fileName);

        [DllImport("cdintf64.dll")]
        public static extern uint SetFileNameOptions(System.IntPtr printer, int option);

        [DllImport("cdintf64.dll")]
        public static extern System.IntPtr DriverEnd(System.IntPtr printe);

        #endregion

        void PerformTransfor(FrameworkElement fp)
        {
            // Uses the ActualWidth and ActualHeight from the preceding layout pass, so it must run
            // after SafeForceUpdateLayout. Taking the smaller ratio keeps the aspect: an imageable
            // area of 700 by 1000 and an element of 1400 by 1000 give ratios 0.5 and 1.0, so the
            // scale is 0.5.
            PrintCapabilities printCapabilities = printDlg.PrintQueue.GetPrintCapabilities(printDlg.PrintTicket);
            double scale;
            scale = Math.Min(printCapabilities.PageImageableArea.ExtentWidth / fp.ActualWidth,
                                printCapabilities.PageImageableArea.ExtentHeight / fp.ActualHeight);

            fp.LayoutTransform = new ScaleTransform(scale, scale);

            System.Windows.Size sz = new System.Windows.Size(printCapabilities.PageImageableArea.ExtentWidth,
                printCapabilities.PageImageableArea.ExtentHeight);

            // Measures and arranges again so the new scale transform is applied before PrintVisual
            // reads the visual.
            fp.Measure(sz);
            fp.Arrange(new Rect(new System.Windows.Point(printCapabilities.PageImageableArea.OriginWidth, printCapabilities.PageImageableArea.OriginHeight),
                sz));
        }

        #region Private Fields

        IntPtr printerHandle;
        PrintDialog printDlg;
        FrameworkElement view;
        Size viewSize;
        System.Windows.Point startPoint;

        #endregion

        void initializePrinter()
        {
            printDlg = new PrintDialog();
            // Matches the queue name exactly. The check happens before any driver call, so a
            // missing queue throws without touching the native library.
            PrintQueue queue = new LocalPrintServer().GetPrintQueues().FirstOrDefault(p => p.Name == szPrinter500);
            if (queue == null)
            {
                throw new Exception(string.Format(Resources.PdfPrinterNotFound, szPrinter500));
            }
            else
            {
                printDlg.PrintQueue = queue;
                var printTicket = printDlg.PrintTicket;
                printTicket.PageMediaSize = new PageMediaSize(PageMediaSizeName.ISOA4);
                printTicket.PageOrientation = PageOrientation.Portrait;
            }

            // The handle from DriverInit is kept for SetFileFullName.
            printerHandle = DriverInit(szPrinter500);
            EnablePrinter(printerHandle, szRentedorInc, auth500);

            int mask = MULTILINGUALSUPPORT | EMBEDFONTS | NOPROMPT | CONCATENATE | USEFILENAME;
            SetFileNameOptions(printerHandle, mask);
        }

        #region IPrinter
        public PdfPrinter()
        {
            initializePrinter();
            // Default layout size and origin, used when the view has no explicit Width or Height.
            viewSize = new Size(700, 2000);
            startPoint = new System.Windows.Point(20, 20);
        }

        public void SetView(FrameworkElement inView)
        {
            this.view = inView;
        }

        public void SetViewSize(double width, double height)
        {
            viewSize = new Size(width, height);
        }

        public void SetViewStartPoint(int x, int y)
        {
            startPoint = new System.Windows.Point(x, y);
        }

        public void SetFileFullName(string fileFullName)
        {
            SetDefaultFileName(printerHandle, fileFullName);
        }

        private static void SafeForceUpdateLayout(FrameworkElement reference, Size ViewSize, System.Windows.Point StartPoint)
        {
            // Layout must run on the element's own dispatcher thread, so calls from other threads
            // are re-sent there synchronously and this call then returns.
            if (!reference.CheckAccess())
            {
                reference.Dispatcher.Invoke(
                    new Action(() =>
                    {
                        SafeForceUpdateLayout(reference, ViewSize, StartPoint);
                    }));
                return;
            }

            Size size = new Size(reference.Width, reference.Height);

            // If either Width or Height is unset (NaN), both are replaced. With Width 500 and
            // Height NaN, the element lays out at the full viewSize, 700 by 2000 by default.
            if (double.IsNaN(size.Width) || double.IsNaN(size.Height))
            {
                size = ViewSize;
            }

            reference.Measure(size);
            reference.Arrange(new Rect(StartPoint, size));
            reference.UpdateLayout();
        }

        public void Print()
        {
            if (view == null)
                return;

            // Print is re-invoked on the view's dispatcher thread, and the caller blocks until it
            // finishes.
            if (!view.CheckAccess())
            {
                view.Dispatcher.Invoke(new Action(Print));
                return;
            }

            // 尝试为控件完成测量过程（在STA线程中完成pdf打印）
            SafeForceUpdateLayout(view, viewSize, startPoint);

            // Scale the page content to fit the printable area  
            PerformTransfor(view);

            // Send the page to the printer  
            printDlg.PrintVisual(view, "WPF Print");
        }
        #endregion
    }
}
