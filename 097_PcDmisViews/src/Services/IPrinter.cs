/*
 * Contract for printing a FrameworkElement, with setters for its size, start point and file name,
 * plus Print.
 */
using System.Windows;
using System.Windows.Controls;
using System.Drawing.Printing;

namespace PcDmisViews.Services {
    public interface IPrinter {
        void SetView(FrameworkElement inView);
        void SetViewSize(double width, double height);
        void SetViewStartPoint(int x, int y);
        void SetFileFullName(string fileFullName);
        void Print();
    }
}
