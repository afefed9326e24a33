namespace BladeScanRT
{
    using System.Runtime.InteropServices;
    using BladeScanRT.Controls.BladeNominalsSectionViewCtrl;
    using BladeScanRT.Controls.BladeSectionViewCtrl;

    /// <summary>The user32 calls the section viewers make to keep the cursor inside the viewer while it drags.</summary>
    internal static class NativeMethods
    {
        [DllImport("user32.dll")]
        [return: MarshalAs(UnmanagedType.Bool)]
        public static extern bool GetWindowRect(int hWnd, ref RECT lpRect);

        [DllImport("user32.dll")]
        [return: MarshalAs(UnmanagedType.Bool)]
        public static extern bool GetWindowRect(int hWnd, ref Rect lpRect);

        [DllImport("user32.dll")]
        [return: MarshalAs(UnmanagedType.Bool)]
        public static extern bool ClipCursor(ref RECT lpRect);

        [DllImport("user32.dll")]
        [return: MarshalAs(UnmanagedType.Bool)]
        public static extern bool ClipCursor(ref Rect lpRect);
    }
}

namespace BladeScanRT.Controls.BladeNominalsSectionViewCtrl
{
    using System.Runtime.InteropServices;

    /// <summary>A window rectangle in screen coordinates (user32 RECT).</summary>
    [StructLayout(LayoutKind.Sequential)]
    public struct RECT
    {
        public int left;
        public int top;
        public int right;
        public int bottom;
    }

    /// <summary>What a click in the nominals viewer does: pick and select points, set the start point, resequence points.</summary>
    public enum OperationModeEnum
    {
        Normal,
        SetStartPoint,
        ResequencePoints
    }

    /// <summary>The marker shape drawn at a point.</summary>
    public enum ShapeTypeEnum
    {
        Circle,
        Rectangle,
        Triangle
    }
}

namespace BladeScanRT.Controls.BladeSectionViewCtrl
{
    using System.Runtime.InteropServices;

    /// <summary>A window rectangle in screen coordinates (user32 RECT).</summary>
    [StructLayout(LayoutKind.Sequential)]
    public struct Rect
    {
        public int Left;
        public int Top;
        public int Right;
        public int Bottom;
    }
}
