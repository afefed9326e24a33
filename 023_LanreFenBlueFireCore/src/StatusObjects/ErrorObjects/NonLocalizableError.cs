/*
 * An error whose given text becomes the status string, with a null key.
 */
namespace LanreFen.BlueFire.Core.StatusObjects.ErrorObjects
{
  public class NonLocalizableError : Error
  {
    public NonLocalizableError( string message ) : base( message )
    {
    }
  }
}
