namespace Honeycomb.Sdk.v1_2.HostApplication
{
    /// <summary>
    /// The program that hosts the start page; what it can do is told by the IHostApplication*
    /// interfaces it also implements.
    /// </summary>
    public interface IHostApplication
    {
    }
}
