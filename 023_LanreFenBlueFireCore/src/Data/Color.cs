/*
 * Stores a color as four immutable byte channels (alpha, red, green, blue) and builds instances
 * from a packed 32-bit value, from separate bytes, from named presets or at random. Every named
 * preset goes through FromInt, which splits the packed value into alpha, red, green and blue from
 * the high byte down. The channel fields are readonly, so Clone and each preset access produce new
 * objects rather than changing an existing one. Equality compares the four channels instead of
 * references, and the serialized form carries the same four bytes under both JSON and protobuf.
 */
using System;
using Newtonsoft.Json;
using ProtoBuf;

namespace LanreFen.BlueFire.Core.Data
{
    [Serializable]
    [ProtoContract]
    public class Color
    {
        private enum KnownColor : uint
        {
            UnknownColor = 1u,
            Transparent = 16777215u,
            Black = 4278190080u,
            Navy = 4278190208u,
            DarkBlue = 4278190219u,
            MediumBlue = 4278190285u,
            Blue = 4278190335u,
            DarkGreen = 4278215680u,
            Green = 4278222848u,
            Teal = 4278222976u,
            DarkCyan = 4278225803u,
            DeepSkyBlue = 4278239231u,
            DarkTurquoise = 4278243025u,
            MediumSpringGreen = 4278254234u,
            Lime = 4278255360u,
            SpringGreen = 4278255487u,
            Aqua = 4278255615u,
            Cyan = 4278255615u,
            MidnightBlue = 4279834992u,
            DodgerBlue = 4280193279u,
            LightSeaGreen = 4280332970u,
            ForestGreen = 4280453922u,
            SeaGreen = 4281240407u,
            DarkSlateGray = 4281290575u,
            LimeGreen = 4281519410u,
            MediumSeaGreen = 4282168177u,
            Turquoise = 4282441936u,
            RoyalBlue = 4282477025u,
            SteelBlue = 4282811060u,
            DarkSlateBlue = 4282924427u,
            MediumTurquoise = 4282962380u,
            Indigo = 4283105410u,
            DarkOliveGreen = 4283788079u,
            CadetBlue = 4284456608u,
            CornflowerBlue = 4284782061u,
            MediumAquamarine = 4284927402u,
            DimGray = 4285098345u,
            SlateBlue = 4285160141u,
            OliveDrab = 4285238819u,
            SlateGray = 4285563024u,
            LightSlateGray = 4286023833u,
            MediumSlateBlue = 4286277870u,
            LawnGreen = 4286381056u,
            Chartreuse = 4286578432u,
            Aquamarine = 4286578644u,
            Maroon = 4286578688u,
            Purple = 4286578816u,
            Olive = 4286611456u,
            Gray = 4286611584u,
            SkyBlue = 4287090411u,
            LightSkyBlue = 4287090426u,
            BlueViolet = 4287245282u,
            DarkRed = 4287299584u,
            DarkMagenta = 4287299723u,
            SaddleBrown = 4287317267u,
            DarkSeaGreen = 4287609999u,
            LightGreen = 4287688336u,
            MediumPurple = 4287852763u,
            DarkViolet = 4287889619u,
            PaleGreen = 4288215960u,
            DarkOrchid = 4288230092u,
            YellowGreen = 4288335154u,
            Sienna = 4288696877u,
            Brown = 4289014314u,
            DarkGray = 4289309097u,
            LightBlue = 4289583334u,
            GreenYellow = 4289593135u,
            PaleTurquoise = 4289720046u,
            LightSteelBlue = 4289774814u,
            PowderBlue = 4289781990u,
            Firebrick = 4289864226u,
            DarkGoldenrod = 4290283019u,
            MediumOrchid = 4290401747u,
            RosyBrown = 4290547599u,
            DarkKhaki = 4290623339u,
            Silver = 4290822336u,
            MediumVioletRed = 4291237253u,
            IndianRed = 4291648604u,
            Peru = 4291659071u,
            Chocolate = 4291979550u,
            Tan = 4291998860u,
            LightGray = 4292072403u,
            Thistle = 4292394968u,
            Orchid = 4292505814u,
            Goldenrod = 4292519200u,
            PaleVioletRed = 4292571283u,
            Crimson = 4292613180u,
            Gainsboro = 4292664540u,
            Plum = 4292714717u,
            BurlyWood = 4292786311u,
            LightCyan = 4292935679u,
            Lavender = 4293322490u,
            DarkSalmon = 4293498490u,
            Violet = 4293821166u,
            PaleGoldenrod = 4293847210u,
            LightCoral = 4293951616u,
            Khaki = 4293977740u,
            AliceBlue = 4293982463u,
            Honeydew = 4293984240u,
            Azure = 4293984255u,
            SandyBrown = 4294222944u,
            Wheat = 4294303411u,
            Beige = 4294309340u,
            WhiteSmoke = 4294309365u,
            MintCream = 4294311930u,
            GhostWhite = 4294506751u,
            Salmon = 4294606962u,
            AntiqueWhite = 4294634455u,
            Linen = 4294635750u,
            LightGoldenrodYellow = 4294638290u,
            OldLace = 4294833638u,
            Red = 4294901760u,
            Fuchsia = 4294902015u,
            Magenta = 4294902015u,
            DeepPink = 4294907027u,
            OrangeRed = 4294919424u,
            Tomato = 4294927175u,
            HotPink = 4294928820u,
            Coral = 4294934352u,
            DarkOrange = 4294937600u,
            LightSalmon = 4294942842u,
            Orange = 4294944000u,
            LightPink = 4294948545u,
            Pink = 4294951115u,
            Gold = 4294956800u,
            PeachPuff = 4294957753u,
            NavajoWhite = 4294958765u,
            Moccasin = 4294960309u,
            Bisque = 4294960324u,
            MistyRose = 4294960353u,
            BlanchedAlmond = 4294962125u,
            PapayaWhip = 4294963157u,
            LavenderBlush = 4294963445u,
            SeaShell = 4294964718u,
            Cornsilk = 4294965468u,
            LemonChiffon = 4294965965u,
            FloralWhite = 4294966000u,
            Snow = 4294966010u,
            Yellow = 4294967040u,
            LightYellow = 4294967264u,
            Ivory = 4294967280u,
            White = 4294967295u
        }

        /// <summary>
        /// Alpha channel, protobuf tag 1; red, green and blue follow as tags 2 to 4. Changing these
        /// tags makes colors serialized earlier decode into the wrong channels.
        /// </summary>
        [JsonProperty]
        [ProtoMember(1)]
        private readonly byte _a;

        /// <summary>
        /// Red channel, tag 2. It is also a JSON property under the field's own name, so renaming
        /// the field changes the JSON key.
        /// </summary>
        [JsonProperty]
        [ProtoMember(2)]
        private readonly byte _r;

        [JsonProperty]
        [ProtoMember(3)]
        private readonly byte _g;
        
        [JsonProperty]
        [ProtoMember(4)]
        private readonly byte _b;


        /// <summary>
        /// Private, so outside this class only reflection-based serializers reach it; on its own it
        /// leaves every channel at zero.
        /// </summary>
        [JsonConstructor]
        private Color()
        {

        }

        /// <summary>
        /// Every factory and preset funnels into this one constructor, and because the fields are
        /// readonly, these assignments are the only place channels get set outside deserialization.
        /// </summary>
        private Color(byte a, byte r, byte g, byte b)
        {
            _a = a;
            _r = r;
            _g = g;
            _b = b;
        }

        /// <summary>
        /// Splits a packed 0xAARRGGBB value: each mask keeps one byte and the shift moves it to the
        /// low end, so 0x80FF4000 gives A 128, R 255, G 64, B 0. The first mask is a negative int,
        /// so the expression is evaluated as long, but after masking and shifting by 24 only the
        /// top byte of the uint remains.
        /// </summary>
        public static Color FromInt(uint argb)
        {
            return new Color((byte)((argb & -16777216) >> 24), (byte)((argb & 16711680) >> 16), (byte)((argb & 65280) >> 8), (byte)(argb & 255));
        }

        /// <summary>
        /// Takes the four channels as given, in alpha, red, green, blue order, with no scaling.
        /// </summary>
        public static Color FromArgb(byte a, byte r, byte g, byte b)
        {
            return new Color(a, r, g, b);
        }

        /// <summary>
        /// Same as FromArgb with alpha fixed at 255, the highest byte value.
        /// </summary>
        public static Color FromRgb(byte r, byte g, byte b)
        {
            return new Color(255, r, g, b);
        }

        /// <summary>
        /// Each named color is a property, not a cached field, so every access builds a new
        /// instance; compare these with == or Equals, which check channels, rather than by
        /// reference.
        /// </summary>
        public static Color AliceBlue => FromInt(4293982463u);

        public static Color AntiqueWhite => FromInt(4294634455u);

        public static Color Aqua => FromInt(4278255615u);

        public static Color Aquamarine => FromInt(4286578644u);

        public static Color Azure => FromInt(4293984255u);

        public static Color Beige => FromInt(4294309340u);

        public static Color Bisque => FromInt(4294960324u);

        public static Color Black => FromInt(4278190080u);

        public static Color BlanchedAlmond => FromInt(4294962125u);

        public static Color Blue => FromInt(4278190335u);

        public static Color BlueViolet => FromInt(4287245282u);

        public static Color Brown => FromInt(4289014314u);

        public static Color BurlyWood => FromInt(4292786311u);

        public static Color CadetBlue => FromInt(4284456608u);

        public static Color Chartreuse => FromInt(4286578432u);

        public static Color Chocolate => FromInt(4291979550u);

        public static Color Coral => FromInt(4294934352u);

        public static Color CornflowerBlue => FromInt(4284782061u);

        public static Color Cornsilk => FromInt(4294965468u);

        public static Color Crimson => FromInt(4292613180u);

        public static Color Cyan => FromInt(4278255615u);

        public static Color DarkBlue => FromInt(4278190219u);

        public static Color DarkCyan => FromInt(4278225803u);

        public static Color DarkGoldenrod => FromInt(4290283019u);

        public static Color DarkGray => FromInt(4289309097u);

        public static Color DarkGreen => FromInt(4278215680u);

        public static Color DarkKhaki => FromInt(4290623339u);

        public static Color DarkMagenta => FromInt(4287299723u);

        public static Color DarkOliveGreen => FromInt(4283788079u);

        public static Color DarkOrange => FromInt(4294937600u);

        public static Color DarkOrchid => FromInt(4288230092u);

        public static Color DarkRed => FromInt(4287299584u);

        public static Color DarkSalmon => FromInt(4293498490u);

        public static Color DarkSeaGreen => FromInt(4287609999u);

        public static Color DarkSlateBlue => FromInt(4282924427u);

        public static Color DarkSlateGray => FromInt(4281290575u);

        public static Color DarkTurquoise => FromInt(4278243025u);

        public static Color DarkViolet => FromInt(4287889619u);

        public static Color DeepPink => FromInt(4294907027u);

        public static Color DeepSkyBlue => FromInt(4278239231u);

        public static Color DimGray => FromInt(4285098345u);

        public static Color DodgerBlue => FromInt(4280193279u);

        public static Color Firebrick => FromInt(4289864226u);

        public static Color FloralWhite => FromInt(4294966000u);

        public static Color ForestGreen => FromInt(4280453922u);

        public static Color Fuchsia => FromInt(4294902015u);

        public static Color Gainsboro => FromInt(4292664540u);

        public static Color GhostWhite => FromInt(4294506751u);

        public static Color Gold => FromInt(4294956800u);

        public static Color Goldenrod => FromInt(4292519200u);

        public static Color Gray => FromInt(4286611584u);

        public static Color Green => FromInt(4278222848u);

        public static Color GreenYellow => FromInt(4289593135u);

        public static Color Honeydew => FromInt(4293984240u);

        public static Color HotPink => FromInt(4294928820u);

        public static Color IndianRed => FromInt(4291648604u);

        public static Color Indigo => FromInt(4283105410u);

        public static Color Ivory => FromInt(4294967280u);

        public static Color Khaki => FromInt(4293977740u);

        public static Color Lavender => FromInt(4293322490u);

        public static Color LavenderBlush => FromInt(4294963445u);

        public static Color LawnGreen => FromInt(4286381056u);

        public static Color LemonChiffon => FromInt(4294965965u);

        public static Color LightBlue => FromInt(4289583334u);

        public static Color LightCoral => FromInt(4293951616u);

        public static Color LightCyan => FromInt(4292935679u);

        public static Color LightGoldenrodYellow => FromInt(4294638290u);

        public static Color LightGray => FromInt(4292072403u);

        public static Color LightGreen => FromInt(4287688336u);

        public static Color LightPink => FromInt(4294948545u);

        public static Color LightSalmon => FromInt(4294942842u);

        public static Color LightSeaGreen => FromInt(4280332970u);

        public static Color LightSkyBlue => FromInt(4287090426u);

        public static Color LightSlateGray => FromInt(4286023833u);

        public static Color LightSteelBlue => FromInt(4289774814u);

        public static Color LightYellow => FromInt(4294967264u);

        public static Color Lime => FromInt(4278255360u);

        public static Color LimeGreen => FromInt(4281519410u);

        public static Color Linen => FromInt(4294635750u);

        public static Color Magenta => FromInt(4294902015u);

        public static Color Maroon => FromInt(4286578688u);

        public static Color MediumAquamarine => FromInt(4284927402u);

        public static Color MediumBlue => FromInt(4278190285u);

        public static Color MediumOrchid => FromInt(4290401747u);

        public static Color MediumPurple => FromInt(4287852763u);

        public static Color MediumSeaGreen => FromInt(4282168177u);

        public static Color MediumSlateBlue => FromInt(4286277870u);

        public static Color MediumSpringGreen => FromInt(4278254234u);

        public static Color MediumTurquoise => FromInt(4282962380u);

        public static Color MediumVioletRed => FromInt(4291237253u);

        public static Color MidnightBlue => FromInt(4279834992u);

        public static Color MintCream => FromInt(4294311930u);

        public static Color MistyRose => FromInt(4294960353u);

        public static Color Moccasin => FromInt(4294960309u);

        public static Color NavajoWhite => FromInt(4294958765u);

        public static Color Navy => FromInt(4278190208u);

        public static Color OldLace => FromInt(4294833638u);

        public static Color Olive => FromInt(4286611456u);

        public static Color OliveDrab => FromInt(4285238819u);

        public static Color Orange => FromInt(4294944000u);

        public static Color OrangeRed => FromInt(4294919424u);

        public static Color Orchid => FromInt(4292505814u);

        public static Color PaleGoldenrod => FromInt(4293847210u);

        public static Color PaleGreen => FromInt(4288215960u);

        public static Color PaleTurquoise => FromInt(4289720046u);

        public static Color PaleVioletRed => FromInt(4292571283u);

        public static Color PapayaWhip => FromInt(4294963157u);

        public static Color PeachPuff => FromInt(4294957753u);

        public static Color Peru => FromInt(4291659071u);

        public static Color Pink => FromInt(4294951115u);

        public static Color Plum => FromInt(4292714717u);

        public static Color PowderBlue => FromInt(4289781990u);

        public static Color Purple => FromInt(4286578816u);

        public static Color Red => FromInt(4294901760u);

        public static Color RosyBrown => FromInt(4290547599u);

        public static Color RoyalBlue => FromInt(4282477025u);

        public static Color SaddleBrown => FromInt(4287317267u);

        public static Color Salmon => FromInt(4294606962u);

        public static Color SandyBrown => FromInt(4294222944u);

        public static Color SeaGreen => FromInt(4281240407u);

        public static Color SeaShell => FromInt(4294964718u);

        public static Color Sienna => FromInt(4288696877u);

        public static Color Silver => FromInt(4290822336u);

        public static Color SkyBlue => FromInt(4287090411u);

        public static Color SlateBlue => FromInt(4285160141u);

        public static Color SlateGray => FromInt(4285563024u);

        public static Color Snow => FromInt(4294966010u);

        public static Color SpringGreen => FromInt(4278255487u);

        public static Color SteelBlue => FromInt(4282811060u);

        public static Color Tan => FromInt(4291998860u);

        public static Color Teal => FromInt(4278222976u);

        public static Color Thistle => FromInt(4292394968u);

        public static Color Tomato => FromInt(4294927175u);

        public static Color Transparent => FromInt(16777215u);

        public static Color Turquoise => FromInt(4282441936u);

        public static Color Violet => FromInt(4293821166u);

        public static Color Wheat => FromInt(4294303411u);

        /// <summary>
        /// uint.MaxValue has every bit set, so all four channels come out as 255.
        /// </summary>
        public static Color White => FromInt(uint.MaxValue);

        public static Color WhiteSmoke => FromInt(4294309365u);

        public static Color Yellow => FromInt(4294967040u);

        public static Color YellowGreen => FromInt(4288335154u);

        /// <summary>
        /// Every channel, alpha included, is drawn independently from 0 to 255, because Next(256)
        /// returns values below 256; a new Random is created on each read.
        /// </summary>
        public static Color Random
        {
            get
            {
                var random = new Random();
                // The four Next calls run in argument order on one generator, so alpha is the
                // first draw and blue the last.
                return FromArgb((byte)random.Next(256), (byte)random.Next(256), (byte)random.Next(256), (byte)random.Next(256));
            }
        }

        /// <summary>
        /// Alpha is fixed at 255 and each color channel is drawn from 128 to 255: Next(128) gives 0
        /// to 127 and adding 128 shifts that into the upper half, so the results lean toward light
        /// colors.
        /// </summary>
        public static Color RandomLite
        {
            get
            {
                var random = new Random();
                // The largest possible value is 127 + 128 = 255, so the byte cast never wraps.
                return FromArgb(255, (byte)(random.Next(128) + 128), (byte)(random.Next(128) + 128), (byte)(random.Next(128) + 128));
            }
        }

        /// <summary>
        /// Read-only views of the channel fields; equality and Clone read the channels through
        /// these.
        /// </summary>
        public byte A => _a;

        public byte R => _r;

        public byte G => _g;

        public byte B => _b;

        /// <summary>
        /// Blends red, green and blue linearly from c1 at ratio 0 to c2 at ratio 1. Alpha comes
        /// from neither input: it is the alpha argument scaled by 255. With ratio and alpha between
        /// 0 and 1, every channel stays within byte range. Both colors must be non-null, since
        /// their channels are read directly.
        /// </summary>
        public static Color InterpolateColors(Color c1, Color c2, double ratio, double alpha)
        {
            // The step is computed in double from the int difference, so descending values work
            // too: from R 200 to R 100 at ratio 0.25 gives 200 - 25 = 175.
            double red = c1.R + ratio * (c2.R - c1.R);
            double green = c1.G + ratio * (c2.G - c1.G);
            double blue = c1.B + ratio * (c2.B - c1.B);
            // Casting double to byte drops the fraction, so 124.9 becomes 124 and alpha 0.5 gives
            // 127 rather than 128.
            return FromArgb((byte)(255.0 * alpha), (byte)red, (byte)green, (byte)blue);
        }

        /// <summary>
        /// Returns a separate instance with the same four channels; it compares equal to the source
        /// under == but is a different reference.
        /// </summary>
        public Color Clone()
        {
            return new Color(A, R, G, B);
        }

        /// <summary>
        /// Static form of the channel comparison; two null arguments count as equal.
        /// </summary>
        public static bool Equals(Color color1, Color color2)
        {
            return color1 == color2;
        }

        /// <summary>
        /// Delegates to ==, so a null argument returns false, since this is never null here.
        /// </summary>
        public bool Equals(Color color)
        {
            return this == color;
        }

        /// <summary>
        /// The pattern match rejects null and non-Color objects before the channel comparison runs.
        /// </summary>
        public override bool Equals(object o)
        {
            return o is Color color && this == color;
        }

        /// <summary>
        /// Compares channels through null-conditional access. When both sides are null, each lifted
        /// comparison is null == null and the result is true. When only one is null, the alpha
        /// comparison sets a byte against null and the result is false. Otherwise all four channels
        /// must match, checked in the order A, R, G, B.
        /// </summary>
        public static bool operator ==(Color color1, Color color2)
        {
            if (color1?.A == color2?.A && color1?.R == color2?.R && color1?.G == color2?.G)
            {
                return color1?.B == color2?.B;
            }

            return false;
        }

        /// <summary>
        /// Exact negation of ==, so the null rules there carry over.
        /// </summary>
        public static bool operator !=(Color color1, Color color2)
        {
            return !(color1 == color2);
        }
    }
}
