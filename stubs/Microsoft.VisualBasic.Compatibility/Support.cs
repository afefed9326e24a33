// Stand-in for Microsoft.VisualBasic.Compatibility.VB6.Support, the VB6 helper module of the Visual Basic 6
// compatibility library: Format, list item text and ItemData, twips and pixels.
using System;
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;

namespace Microsoft.VisualBasic.Compatibility.VB6
{
    /// <summary>A module: Visual Basic code calls its members as VB6.Name.</summary>
    [StandardModule]
    public static partial class Support
    {
        const double TwipsPerPixel = 15.0;
        /// <summary>ItemData of each list, kept by item (by reference), so that it follows its item when a sorted list inserts.</summary>
        static readonly ConditionalWeakTable<Control, Dictionary<object, int>> itemData = new ConditionalWeakTable<Control, Dictionary<object, int>>();

        sealed class SameItem : IEqualityComparer<object>
        {
            public new bool Equals(object x, object y) { return ReferenceEquals(x, y); }
            public int GetHashCode(object o) { return RuntimeHelpers.GetHashCode(o); }
        }

        static Dictionary<object, int> DataOf(Control LB)
        {
            return itemData.GetValue(LB, c => new Dictionary<object, int>(new SameItem()));
        }

        /// <summary>VB6 Format: as Strings.Format.</summary>
        public static string Format(object Expression, string Style = "", FirstDayOfWeek DayOfWeek = FirstDayOfWeek.Sunday, FirstWeekOfYear WeekOfYear = FirstWeekOfYear.Jan1)
        {
            return Strings.Format(Expression, Style);
        }

        /// <summary>The text of item Index of a list or combo box; "" for an index outside the list.</summary>
        public static string GetItemString(Control LB, int Index)
        {
            System.Collections.IList items = Items(LB);
            if (Index < 0 || Index >= items.Count) return "";
            object item = items[Index];
            return item == null ? "" : (LB is ListControl lc ? lc.GetItemText(item) : item.ToString());
        }

        /// <summary>The number kept with item Index (SetItemData), 0 when none was.</summary>
        public static int GetItemData(Control LB, int Index)
        {
            System.Collections.IList items = Items(LB);
            if (Index < 0 || Index >= items.Count) throw new ArgumentOutOfRangeException("Index");
            return DataOf(LB).TryGetValue(items[Index], out int v) ? v : 0;
        }

        public static void SetItemData(Control LB, int Index, int ItemData)
        {
            System.Collections.IList items = Items(LB);
            if (Index < 0 || Index >= items.Count) throw new ArgumentOutOfRangeException("Index");
            DataOf(LB)[items[Index]] = ItemData;
        }

        static System.Collections.IList Items(Control LB)
        {
            if (LB is ListBox lb) return lb.Items;
            if (LB is ComboBox cb) return cb.Items;
            throw new ArgumentException("not a list or combo box", "LB");
        }

        public static double TwipsToPixelsX(double X) { return X / TwipsPerPixel; }
        public static double TwipsToPixelsY(double Y) { return Y / TwipsPerPixel; }
        public static double PixelsToTwipsX(double X) { return X * TwipsPerPixel; }
        public static double PixelsToTwipsY(double Y) { return Y * TwipsPerPixel; }
    }
}
