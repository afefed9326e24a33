/*
 * Defines an options enum with Default at zero and RecieveMissedNotifies at one.
 */
namespace Core
{
  public enum Options
  {
    Default = 0,
    RecieveMissedNotifies = 1
  }
}
