/*
 * Pairs a boundary modifier type with the relative path of its symbol image. It keeps one shared
 * instance each for LMB, MMB and RFS, plus a list of them in that order.
 */
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using DimensionSharedViews.Models;

namespace GeometricToleranceView.Models
{
    public class BoundarySymbol
    {
        public string ImageSrc { get; set; }
        public BoundarySymbolType BoundarySymbolType { get; set; }
        public BoundarySymbol()
        {
        }

        /// <summary>
        /// BoundarySymbol does not override equality, so code that compares symbols matches these
        /// exact instances.
        /// </summary>
        public static BoundarySymbol LMB = new BoundarySymbol() { ImageSrc = "../Symbols/least material modifier.png", BoundarySymbolType = BoundarySymbolType.LMB };
        public static BoundarySymbol MMB = new BoundarySymbol() { ImageSrc = "../Symbols/maximum material modifier.png", BoundarySymbolType = BoundarySymbolType.MMB };
        public static BoundarySymbol RFS = new BoundarySymbol() { ImageSrc = "../Symbols/noCircledLetter.png", BoundarySymbolType = BoundarySymbolType.RFS };

        public static System.Collections.Generic.List<BoundarySymbol> Symbols = new System.Collections.Generic.List<BoundarySymbol> { LMB, MMB, RFS };
    }
}
