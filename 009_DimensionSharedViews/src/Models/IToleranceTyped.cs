/*
 * Gives implementing models a read-write ToleranceSymbolType property.
 */
namespace DimensionSharedViews.Models
{
    public interface IToleranceTyped
    {
        ToleranceSymbolType ToleranceSymbolType { get; set; }
    }
}
