/*
 * Pairs a tolerance zone shape type with the relative path of its symbol image. It keeps shared
 * instances for diameter, width and sphere, listed in that order.
 */
using System.Collections.Generic;
using DimensionSharedViews.Models;

namespace GeometricToleranceView.Models
{
    public class ZoneSymbol
    {
        public string ImageSrc { get; set; }
        public ZoneSymbolType ZoneSymbolType { get; set; }
        public ZoneSymbol()
        {
        }

        public static ZoneSymbol Diameter = new ZoneSymbol() { ImageSrc = "../Symbols/diameter.png", ZoneSymbolType = ZoneSymbolType.Diameter };
        /// <summary>
        /// The width symbol carries ZoneSymbolType.None rather than a type of its own.
        /// </summary>
        public static ZoneSymbol Width = new ZoneSymbol() { ImageSrc = "../Symbols/noSizeShapeSymbol.png", ZoneSymbolType = ZoneSymbolType.None };
        public static ZoneSymbol Sphere = new ZoneSymbol() { ImageSrc = "../Symbols/spherical diameter.png", ZoneSymbolType = ZoneSymbolType.Spherical };

        public static List<ZoneSymbol> Symbols = new List<ZoneSymbol> { Diameter, Width, Sphere };
    }
}
