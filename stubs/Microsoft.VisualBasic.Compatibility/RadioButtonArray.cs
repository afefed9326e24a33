// Stand-in for more of the Visual Basic 6 compatibility library: VB6.CopyArray and VB6.RadioButtonArray,
// a control array of option buttons numbered with SetIndex, raising the members' events with the member as sender.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;

namespace Microsoft.VisualBasic.Compatibility.VB6
{
    public static partial class Support
    {
        /// <summary>A copy of an array (same element type and bounds), as VB6 assigned arrays by value.</summary>
        public static object CopyArray(object SourceArray)
        {
            return SourceArray == null ? null : ((Array)SourceArray).Clone();
        }
    }

    [ProvideProperty("Index", typeof(RadioButton))]
    public partial class RadioButtonArray : Component, ISupportInitialize, IExtenderProvider
    {
        readonly SortedDictionary<short, RadioButton> members = new SortedDictionary<short, RadioButton>();

        public event EventHandler CheckedChanged;
        public event EventHandler Click;

        public RadioButtonArray()
        {
        }

        public RadioButtonArray(IContainer Container)
        {
            Container?.Add(this);
        }

        public RadioButton this[short Index]
        {
            get { return members[Index]; }
        }

        public short Count()
        {
            return (short)members.Count;
        }

        public void SetIndex(RadioButton o, short Index)
        {
            members[Index] = o;
            o.CheckedChanged += (s, e) => CheckedChanged?.Invoke(s, e);
            o.Click += (s, e) => Click?.Invoke(s, e);
        }

        public short GetIndex(RadioButton o)
        {
            foreach (KeyValuePair<short, RadioButton> m in members)
                if (m.Value == o) return m.Key;
            return -1;
        }

        public bool CanExtend(object target)
        {
            return target is RadioButton;
        }

        public void BeginInit()
        {
        }

        public void EndInit()
        {
        }
    }
}
