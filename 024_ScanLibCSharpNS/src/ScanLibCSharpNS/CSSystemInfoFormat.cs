// Missing from the decompiled part: the format of the sensor's system information, which NativeModule's ToNative casts
// and 061 asks for as Xml.
namespace ScanLibCSharpNS
{
    public enum CSSystemInfoFormat
    {
        Xml,
        Text,
    }
}
