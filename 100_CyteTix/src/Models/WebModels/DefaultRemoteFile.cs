/*
 * Describes a remote file and builds its local path by joining LocalLocation and File with a
 * backslash.
 */
namespace CyteTix.Models.WebModels
{
  public class DefaultRemoteFile : Interfaces.WebInterfaces.IRemoteFile
  {
    public string LocalLocation { get; set; }
    public Interfaces.WebInterfaces.IRemoteServer Server { get; set; }
    public string File { get; set; }
    public string GetLocalFullFilename()
    {
      return LocalLocation + "\\" + File;
    }
  }

}
