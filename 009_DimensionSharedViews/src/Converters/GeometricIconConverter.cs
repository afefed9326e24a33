/*
 * Maps a tolerance symbol to a WPF path-markup string that a view can use as icon geometry. The
 * symbol comes either as a boxed ToleranceSymbolType or from an object that implements
 * IToleranceTyped. IsXact chooses which of two parallel string sets is returned. The class is also
 * a MarkupExtension whose ProvideValue returns itself, so XAML can create and configure it inline,
 * and each such use is a separate instance with its own IsXact. ConvertBack yields null, so
 * bindings through it are one-way.
 */
using System;
using System.Xml.Serialization;
using System.Windows.Data;
using System.Windows.Markup;
using DimensionSharedViews.Models;

namespace DimensionSharedViews.Converters
{
    public class GeometricIconConverter : MarkupExtension, IValueConverter
    {
        /// <summary>
        /// Set from XAML and false by default, so the second switch runs unless a use sets IsXact
        /// to true. It is read on every Convert call, so changing it affects the next conversion.
        /// </summary>
        public bool IsXact { get; set; }

        #region IValueConverter Members

        /// <summary>
        /// The result is a plain string, not a parsed Geometry object, so any parsing into geometry
        /// happens on the binding target's side.
        /// </summary>
        public object Convert(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            // Null yields an empty string. This differs from an unlisted symbol, which gets the
            // default-case string.
            if (value == null)
                return "";

            // Position is the fallback for any non-null value that is neither a
            // ToleranceSymbolType nor an IToleranceTyped, so such a value shows the Position icon
            // rather than the default one.
            ToleranceSymbolType symbolType = ToleranceSymbolType.Position;
            // The is-test matches only a boxed ToleranceSymbolType, so the unboxing cast after it
            // cannot fail.
            if (value is ToleranceSymbolType)
                symbolType = (ToleranceSymbolType)value;
            // This check runs after the enum test. A boxed enum cannot implement this interface,
            // so at most one of the two assignments applies to a given value.
            if (value is Models.IToleranceTyped)
                symbolType = ((Models.IToleranceTyped)value).ToleranceSymbolType;

            // Every case in both switches returns, so no case falls through and the method always
            // ends inside one of them.
            if (IsXact)
            {
                // The X, Composite and UnComposite cases and the default case return the same text
                // as their counterparts in the second switch. Only the other symbols differ
                // between the two sets, so editing one of these four strings means editing both
                // copies.
                switch (symbolType)
                {
                    case ToleranceSymbolType.Size:
                        return "M 16.2,2.00001L 15.3764,4.74534C 18.1073,6.01851 20,8.78823 20,12C 20,16.4183 16.4183,20 12,20C 11.601,20 11.209,19.9708 10.8257,19.9144L 10.2,22L 8.00002,22L 8.79976,19.3342C 5.97443,18.0997 3.99997,15.2804 3.99997,12C 3.99997,7.58173 7.58173,4 12,4C 12.4654,4 12.9216,4.03975 13.3652,4.11604L 14,2.00003L 16.2,2.00001 Z M 11.9999,6.00002C 8.68622,6.00002 5.99994,8.68632 5.99994,12C 5.99994,14.3744 7.37917,16.4267 9.38019,17.3994L 12.7847,6.05088C 12.5279,6.01733 12.2659,6.00002 11.9999,6.00002 Z M 11.9999,18C 15.3136,18 17.9999,15.3137 17.9999,12C 17.9999,9.69497 16.7001,7.69351 14.7934,6.68863L 11.4086,17.9712C 11.6032,17.9903 11.8004,18 11.9999,18 Z ";
                    case ToleranceSymbolType.Position:
                        return "M 11,0.99999L 13,0.99999L 13,3.05493C 17.1716,3.51608 20.4839,6.8284 20.9451,11L 23,11L 23,13L 20.9451,13C 20.4839,17.1716 17.1716,20.4839 13,20.9451L 13,23L 11,23L 11,20.9451C 6.82839,20.4839 3.51608,17.1716 3.05492,13L 0.999981,13L 0.999981,11L 3.05492,11C 3.51607,6.82839 6.82838,3.51607 11,3.05493L 11,0.99999 Z M 13,11L 18.9291,11C 18.4906,7.93435 16.0657,5.50943 13,5.07091L 13,11 Z M 13,13L 13,18.9291C 16.0657,18.4906 18.4906,16.0657 18.9291,13L 13,13 Z M 11,13L 5.07088,13C 5.5094,16.0657 7.93431,18.4906 11,18.9291L 11,13 Z M 11,11L 11,5.0709C 7.93431,5.5094 5.50939,7.93432 5.07088,11L 11,11 Z ";
                    case ToleranceSymbolType.Concentricity:
                        return "M 12,2.00001C 17.5228,2.00001 22,6.47718 22,12C 22,17.5229 17.5228,22 12,22C 6.47715,22 2,17.5229 2,12C 2,6.47718 6.47717,2.00001 12,2.00001 Z M 12,4.00002C 7.58173,4.00002 3.99999,7.58176 3.99999,12C 3.99999,16.4183 7.58172,20 12,20C 16.4183,20 20,16.4183 20,12C 20,7.58176 16.4183,4.00002 12,4.00002 Z M 12,6.00002C 15.3137,6.00002 18,8.6863 18,12C 18,15.3137 15.3137,18 12,18C 8.68628,18 5.99999,15.3137 5.99999,12C 5.99999,8.6863 8.68627,6.00002 12,6.00002 Z M 12,8.00003C 9.79083,8.00003 7.99998,9.79088 7.99998,12C 7.99998,14.2092 9.79084,16 12,16C 14.2091,16 16,14.2092 16,12C 16,9.79088 14.2091,8.00003 12,8.00003 Z ";
                    case ToleranceSymbolType.Coaxiality:
                        return "M 11,0.999977L 13,0.999977L 13,2.04938C 17.7244,2.51844 21.4816,6.2756 21.9506,11L 23,11L 23,13L 21.9506,13C 21.4816,17.7244 17.7244,21.4816 13,21.9506L 13,23L 11,23L 11,21.9506C 6.27559,21.4816 2.51845,17.7244 2.04938,13L 0.999985,13L 0.999985,11L 2.04938,11C 2.51845,6.2756 6.27559,2.51844 11,2.04938L 11,0.999977 Z M 13,11L 15.8739,11C 15.5122,9.59441 14.4056,8.48783 13,8.12605L 13,11 Z M 13,13L 13,15.874C 14.4056,15.5122 15.5122,14.4056 15.8739,13L 13,13 Z M 11,13L 8.12599,13C 8.48776,14.4056 9.59438,15.5122 11,15.874L 11,13 Z M 11,11L 11,8.12604C 9.59438,8.48782 8.48776,9.5944 8.12599,11L 11,11 Z M 4.06187,11L 6.08293,11C 6.50446,8.48751 8.48747,6.50449 11,6.08298L 11,4.06192C 7.38127,4.51316 4.51312,7.38132 4.06187,11 Z M 11,19.9381L 11,17.9171C 8.48747,17.4955 6.50446,15.5125 6.08293,13L 4.06186,13C 4.51311,16.6187 7.38127,19.4869 11,19.9381 Z M 19.9381,13L 17.917,13C 17.4955,15.5125 15.5125,17.4955 13,17.917L 13,19.9381C 16.6187,19.4869 19.4868,16.6187 19.9381,13 Z M 13,4.06193L 13,6.08298C 15.5125,6.50449 17.4955,8.48752 17.917,11L 19.9381,11C 19.4868,7.38132 16.6187,4.51318 13,4.06193 Z ";
                    case ToleranceSymbolType.Circularity:
                        return "M 12,2.00001C 17.5228,2.00001 22,6.47718 22,12C 22,17.5229 17.5229,22 12,22C 6.47717,22 2.00002,17.5229 2.00002,12C 2.00002,6.47718 6.47717,2.00001 12,2.00001 Z M 12,4.00002C 7.58174,4.00002 4,7.58176 4,12C 4,16.4183 7.58173,20 12,20C 16.4183,20 20,16.4183 20,12C 20,7.58176 16.4183,4.00002 12,4.00002 Z ";
                    case ToleranceSymbolType.Cylindricity:
                        return "M 2,22L 8,2.00001L 10.2,2.00004L 8.9973,6.00892C 9.9005,5.55535 10.9204,5.30002 12,5.30002C 14.4806,5.30002 16.6463,6.64806 17.8045,8.65154L 19.8,2.00004L 22,2.00002L 16,22L 13.8,22L 15.0026,17.9912C 14.0995,18.4447 13.0795,18.7 12,18.7C 9.51941,18.7 7.35368,17.3519 6.19543,15.3484L 4.19995,22L 2,22 Z M 11.9999,7.40004C 9.9839,7.40004 8.27075,8.69697 7.64934,10.502L 7.54419,10.8525C 7.45,11.2193 7.3999,11.6038 7.3999,12C 7.3999,14.5405 9.45943,16.6 11.9999,16.6C 14.0164,16.6 15.7299,15.3025 16.351,13.4967L 16.4553,13.149C 16.5497,12.7817 16.5999,12.3967 16.5999,12C 16.5999,9.45954 14.5404,7.40004 11.9999,7.40004 Z ";
                    case ToleranceSymbolType.Straightness:
                        return "M22,11v2H2V11Z";
                    case ToleranceSymbolType.Flatness:
                        return "M 6,2.00001L 2,22L 18,22L 22,2.00001L 6,2.00001 Z M 16.2,20L 4.80002,20L 7.89999,4.00001L 19.3,4.00002L 16.2,20 Z ";
                    case ToleranceSymbolType.Perpendicularity:
                        return "M 22,20L 22,22L 1.99998,22L 1.99998,20L 11,20L 11,2.00001L 13,2.00001L 13,20L 22,20 Z ";
                    case ToleranceSymbolType.Parallelism:
                        return "M 22,2L 16,22L 13.8,22L 19.8,2.00002L 22,2 Z M 1.99998,22L 4.19998,22L 10.2,2.00002L 7.99998,2.00002L 1.99998,22 Z ";
                    case ToleranceSymbolType.TotalRunout:
                        return "M 9.33807,1.00001L 10.2,8.56685L 8.39261,8.02461L 4.8,20L 14.4,20L 18.1908,7.36404L 16.4531,6.8427L 21.3381,1.00002L 22.2,8.56686L 20.2091,7.96957L 16,22L 13.8,22L 4.19999,22L 4,22L 1.99999,22L 6.37427,7.41908L 4.45306,6.84269L 9.33807,1.00001 Z ";
                    case ToleranceSymbolType.CircularRunout:
                        return "M 15.5381,0.999996L 16.4,8.56684L 14.4091,7.96955L 10.2,22L 7.99998,22L 12.3908,7.36402L 10.6531,6.84268L 15.5381,0.999996 Z ";
                    case ToleranceSymbolType.SurfaceProfile:
                        return "M 12,6.99998C 17.5229,6.99998 22,11.4771 22,17L 20,17L 4.00002,17L 2.00003,17C 2.00003,11.4771 6.4772,6.99998 12,6.99998 Z M 12,9.00001C 8.27234,9.00001 5.14013,11.5496 4.25204,15L 19.748,15C 18.8599,11.5496 15.7277,9.00001 12,9.00001 Z M 4,17L 4,16.9999 Z ";
                    case ToleranceSymbolType.LineProfile:
                        return "M 12,6.99999C 17.5228,6.99999 22,11.4772 22,17L 20,17C 20,12.5817 16.4182,9.00001 12,9.00001C 7.58171,9.00001 3.99997,12.5817 3.99997,17L 2,17C 2,11.4772 6.47716,6.99999 12,6.99999 Z ";
                    case ToleranceSymbolType.Angularity:
                        return "M 22,20L 22,22L 1.99998,22L 7.99997,2L 10.2,2.00003L 4.79999,20L 22,20 Z ";
                    case ToleranceSymbolType.Symmetry:
                        return "M 22,11L 22,13L 1.99998,13L 1.99998,11L 22,11 Z M 19,5L 5,5L 5,7L 19,7L 19,5 Z M 5,19L 19,19L 19,17L 5,17L 5,19 Z ";
                    // X has its own entry in both sets. Without it, X would get the default
                    // string.
                    case ToleranceSymbolType.X:
                        return "M1.2714843,4.5476561 L4.0195313,4.5476561 L4.0195313,5.7253904 L2.7949219,5.7253904 L2.7949219,13.682422 L4.0195313,13.682422 L4.0195313,14.860156 L1.2714843,14.860156 z M4.6936717,4.5476561 L6.9964061,4.5476561 L8.1975784,7.0671873 C8.2913275,7.2664061 8.3753119,7.5027342 8.4495316,7.7761717 L8.4729691,7.7761717 C8.5198441,7.6121092 8.6077347,7.3679686 8.7366409,7.0437498 L10.072578,4.5476561 L12.181953,4.5476561 L9.6624222,8.7136717 L12.252266,12.95 L10.008125,12.95 L8.5608597,10.213672 C8.5061722,10.112109 8.4495316,9.9246092 8.3909378,9.6511717 L8.3675003,9.6511717 C8.3401556,9.7800779 8.2757025,9.9753904 8.1741409,10.237109 L6.7210155,12.95 L4.4651561,12.95 L7.1428905,8.7488279 z M12.703489,4.5476561 L15.463255,4.5476561 L15.463255,14.860156 L12.703489,14.860156 L12.703489,13.682422 L13.939817,13.682422 L13.939817,5.7253904 L12.703489,5.7253904 z";
                    case ToleranceSymbolType.Composite:
                        return "M 0,0L 16,0 L16 1.5 L0,1.5  M0,1.5L0,16L1.5,16L1.5,1.5 M7.25,1.5L7.25,14.5L8.75,14.5L8.75,1.5 M1.5,14.5L16,14.5L16,16L1.5,16 M14.5,1.5L16,1.5L16,7.25L14.5,7.25M14.5,8.75L16,8.75L16,14.5L14.5,14.5 M8.75,7.25L16,7.25L16,8.75L8.75,8.75";
                    case ToleranceSymbolType.UnComposite:
                        return "M 0,0L 16,0 L16 1.5 L0,1.5 M0,7.25 L16,7.25L16,8.75L0,8.75 M0,1.5L0,7.25L1.5,7.25L1.5,1.5 M0,8.75L0,16L1.5,16L1.5,8.75 M1.5,14.5L16,14.5L16,16L1.5,16 M14.5,1.5L16,1.5L16,7.25L14.5,7.25M14.5,8.75L16,8.75L16,14.5L14.5,14.5 z";
                    // Reached by any ToleranceSymbolType member without its own case, including a
                    // value cast from a number that names no defined member.
                    default:
                        return "M15.07,11.25L14.17,12.17C13.45,12.89 13,13.5 13,15H11V14.5C11,13.39 11.45,12.39 12.17,11.67L13.41,10.41C13.78,10.05 14,9.55 14,9C14,7.89 13.1,7 12,7A2,2 0 0,0 10,9H8A4,4 0 0,1 12,5A4,4 0 0,1 16,9C16,9.88 15.64,10.67 15.07,11.25M13,19H11V17H13M12,2A10,10 0 0,0 2,12A10,10 0 0,0 12,22A10,10 0 0,0 22,12C22,6.47 17.5,2 12,2Z";
                }
            }
            else
            {
                // Used when IsXact is false. Each case pairs with the same case in the first
                // switch, so a new ToleranceSymbolType member needs an entry in both switches, or
                // it gets the default string in whichever switch lacks it.
                switch (symbolType)
                {
                    case ToleranceSymbolType.Size:
                        return "M 24,16   A 8,8 0 0 1 16,24   A 8,8 0 0 1 8,16   A 8,8 0 0 1 16,8   A 8,8 0 0 1 24,16   Z   M 9.072,28 L 22.928,4";
                    case ToleranceSymbolType.Position:
                        return "M 24,16   A 8,8 0 0 1 16,24   A 8,8 0 0 1 8,16   A 8,8 0 0 1 16,8   A 8,8 0 0 1 24,16   Z   M 28,16 L 4,16   M 16,4 L 16,28";
                    case ToleranceSymbolType.Concentricity:
                        return "M 28,16   A 12,12 0 0 1 16,28   A 12,12 0 0 1 4,16   A 12,12 0 0 1 16,4   A 12,12 0 0 1 28,16   Z   M 24,16   A 8,8 0 0 1 16,24   A 8,8 0 0 1 8,16   A 8,8 0 0 1 16,8   A 8,8 0 0 1 24,16   Z";
                    case ToleranceSymbolType.Coaxiality:
                        return "M 28,16   A 12,12 0 0 1 16,28   A 12,12 0 0 1 4,16   A 12,12 0 0 1 16,4   A 12,12 0 0 1 28,16   Z   M 24,16   A 8,8 0 0 1 16,24   A 8,8 0 0 1 8,16   A 8,8 0 0 1 16,8   A 8,8 0 0 1 24,16   Z   M 29,16 L 3,16   M 16,3 L 16,29";
                    case ToleranceSymbolType.Circularity:
                        return "M 28,16   A 12,12 0 0 1 16,28   A 12,12 0 0 1 4,16   A 12,12 0 0 1 16,4   A 12,12 0 0 1 28,16   Z";
                    case ToleranceSymbolType.Cylindricity:
                        return "M 24,16   A 8,8 0 0 1 16,24   A 8,8 0 0 1 8,16   A 8,8 0 0 1 16,8   A 8,8 0 0 1 24,16   Z   M -0.166,28 L 13.691,4   M 18.309,28 L 32.166,4";
                    case ToleranceSymbolType.Straightness:
                        return "M 0,16 L 32,16";
                    case ToleranceSymbolType.Flatness:
                        return "M -0.619,24   L 23.381,24   L 32.619,8   L 8.619,8   Z";
                    case ToleranceSymbolType.Perpendicularity:
                        return "M 0,28 L 32,28   M 16,28 L 16,4";
                    case ToleranceSymbolType.Parallelism:
                        return "M 4.272,28 L 18.128,4   M 13.872,28 L 27.728,4";
                    case ToleranceSymbolType.TotalRunout:
                        return "M 32.549,13.051   L 17.6,28   L 0,28   L 14.949,13.051   m 3.394,3.394   l -6.788,-6.788   L 24,4   Z   M 32.549,13.051   m 3.394,3.394   l -6.788,-6.788   L 41.6,4   Z";
                    case ToleranceSymbolType.CircularRunout:
                        return "M 4,28   L 18.949,13.051   m 3.394,3.394   l -6.788,-6.788   L 28,4   Z";
                    case ToleranceSymbolType.SurfaceProfile:
                        return "M 0,24   A 16,16 0 0 1 16,8   A 16,16 0 0 1 32,24   Z";
                    case ToleranceSymbolType.LineProfile:
                        return "M 0,24   A 16,16 0 0 1 16,8   A 16,16 0 0 1 32,24";
                    case ToleranceSymbolType.Angularity:
                        return "M 28,22.928   L 4,22.928   L 28,9.072";
                    case ToleranceSymbolType.Symmetry:
                        return "M 0,16 L 32,16   M 6.4,24 L 25.6,24   M 6.4,8 L 25.6,8";
                    case ToleranceSymbolType.X:
                        return "M1.2714843,4.5476561 L4.0195313,4.5476561 L4.0195313,5.7253904 L2.7949219,5.7253904 L2.7949219,13.682422 L4.0195313,13.682422 L4.0195313,14.860156 L1.2714843,14.860156 z M4.6936717,4.5476561 L6.9964061,4.5476561 L8.1975784,7.0671873 C8.2913275,7.2664061 8.3753119,7.5027342 8.4495316,7.7761717 L8.4729691,7.7761717 C8.5198441,7.6121092 8.6077347,7.3679686 8.7366409,7.0437498 L10.072578,4.5476561 L12.181953,4.5476561 L9.6624222,8.7136717 L12.252266,12.95 L10.008125,12.95 L8.5608597,10.213672 C8.5061722,10.112109 8.4495316,9.9246092 8.3909378,9.6511717 L8.3675003,9.6511717 C8.3401556,9.7800779 8.2757025,9.9753904 8.1741409,10.237109 L6.7210155,12.95 L4.4651561,12.95 L7.1428905,8.7488279 z M12.703489,4.5476561 L15.463255,4.5476561 L15.463255,14.860156 L12.703489,14.860156 L12.703489,13.682422 L13.939817,13.682422 L13.939817,5.7253904 L12.703489,5.7253904 z";
                    case ToleranceSymbolType.Composite:
                        return "M 0,0L 16,0 L16 1.5 L0,1.5  M0,1.5L0,16L1.5,16L1.5,1.5 M7.25,1.5L7.25,14.5L8.75,14.5L8.75,1.5 M1.5,14.5L16,14.5L16,16L1.5,16 M14.5,1.5L16,1.5L16,7.25L14.5,7.25M14.5,8.75L16,8.75L16,14.5L14.5,14.5 M8.75,7.25L16,7.25L16,8.75L8.75,8.75";
                    case ToleranceSymbolType.UnComposite:
                        return "M 0,0L 16,0 L16 1.5 L0,1.5 M0,7.25 L16,7.25L16,8.75L0,8.75 M0,1.5L0,7.25L1.5,7.25L1.5,1.5 M0,8.75L0,16L1.5,16L1.5,8.75 M1.5,14.5L16,14.5L16,16L1.5,16 M14.5,1.5L16,1.5L16,7.25L14.5,7.25M14.5,8.75L16,8.75L16,14.5L14.5,14.5 z";
                    // Same fallback text as the default case of the IsXact set.
                    default:
                        return "M15.07,11.25L14.17,12.17C13.45,12.89 13,13.5 13,15H11V14.5C11,13.39 11.45,12.39 12.17,11.67L13.41,10.41C13.78,10.05 14,9.55 14,9C14,7.89 13.1,7 12,7A2,2 0 0,0 10,9H8A4,4 0 0,1 12,5A4,4 0 0,1 16,9C16,9.88 15.64,10.67 15.07,11.25M13,19H11V17H13M12,2A10,10 0 0,0 2,12A10,10 0 0,0 12,22A10,10 0 0,0 22,12C22,6.47 17.5,2 12,2Z";
                }
            }
        }

        /// <summary>
        /// Returns null for any input, because the icon string is never turned back into a symbol.
        /// </summary>
        public object ConvertBack(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            return null;
        }

        #endregion

        /// <summary>
        /// Returning this lets XAML use the converter directly as a markup extension, without
        /// declaring it as a resource first.
        /// </summary>
        public override object ProvideValue(IServiceProvider serviceProvider)
        {
            return this;
        }
    }
}
