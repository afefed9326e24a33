// The managed ring-buffer strategy enum that NativeModule's ToManaged/ToNative cast to and from, and the frame
// descriptor's ringBufferStrategy field holds.
namespace ScanLibCSharpNS
{
    /// <summary>
    /// How the scanner's ring buffer behaves when it is full.
    /// </summary>
    public enum CSBufferStrategy
    {
        /// <summary>The oldest frame is overwritten by a new one.</summary>
        OverwriteOldest = 0,
        /// <summary>A new frame is dropped until the buffer has room.</summary>
        DropNewest = 1,
    }
}
