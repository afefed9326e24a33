// The format of the sensor's system information, which NativeModule's ToNative casts and the service tool
// (ServiceToolUserControl) asks for as Xml.
namespace ScanLibCSharpNS
{
    public enum CSSystemInfoFormat
    {
        Xml,
        Text,
    }
}
