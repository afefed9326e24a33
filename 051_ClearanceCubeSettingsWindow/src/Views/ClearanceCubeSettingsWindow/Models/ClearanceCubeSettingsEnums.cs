/*
 * Face choices passed as ints; members take implicit values 0 to 7 in order.
 */
namespace ClearanceCubeSettingsWindow.Views.ClearanceCubeSettingsWindow.Models
{
    public enum ClearanceCubeSettingsEnums
    {
        XMINUSFACE,
        XPLUSFACE,
        YMINUSFACE,
        YPLUSFACE,
        ZMINUSFACE,
        ZPLUSFACE,
        OFFFACE,
        USETIPVECTOR
    }
}
