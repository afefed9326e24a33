// The proxy's local-file check that its constructor and Url setter call (generated beside them, not shipped):
// a service on this machine at a port from 1024 up is taken as local, so the caller's default credentials go with it.
namespace WELDETRO.RENSATROService {
    public partial class IQdas_Web_Serviceservice {
        
        private bool IsLocalFileSystemWebService(string url) {
            if (((url == null) 
                        || (url == string.Empty))) {
                return false;
            }
            System.Uri wsUri = new System.Uri(url);
            if (((wsUri.Port >= 1024) 
                        && (string.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) == 0))) {
                return true;
            }
            return false;
        }
    }
}
