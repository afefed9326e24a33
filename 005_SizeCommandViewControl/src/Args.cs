/*
 * Plain data classes with public fields. UpdateModidierArg is the payload the preview view
 * receives: it rebuilds a modifier row from SizeSymbols in list order and reads Length to label
 * the Length symbol.
 */
using System.Collections.Generic;
using SizeCommandViewControl.ViewModels;

namespace SizeCommandViewControl
{
    public class ModifierChangedArg
    {
        public UpperLowerType UpperOrLower;
        public AddRemoveType AddOrRemove;
        public SizeSymbol     Modifier;
    }

    public class ToleranceChangedArg
    {
        public UpperLowerType UpperOrLower;
        public string         Tolerance;
    }

    public class UpdateModidierArg
    {
        public UpperLowerType   UpperOrLower;
        public string           Length { get; set; }
        public string           BetweenFroom { get; set; }
        public string           BetweenTo { get; set; }
        public List<SizeSymbol> SizeSymbols = new List<SizeSymbol>();
    }
}
