/*
 * Describes a remote file and where its local copy goes. GetLocalFullFilename joins LocalLocation
 * and File with a backslash, so "C:\D" and "a.zip" give "C:\D\a.zip".
 */
using Adapter.Service.Discover.Interfaces.WebInterfaces;

namespace Adapter.Service.Discover.Models.WebModels
{
    public class DefaultRemoteFile : IRemoteFile
    {
        public string LocalLocation { get; set; }
        public IRemoteServer Server { get; set; }
        public string File { get; set; }

        public string GetLocalFullFilename()
        {
            return LocalLocation + "\\" + File;
        }
    }
}
