// Stand-in for VB6.TextBoxArray of the Visual Basic 6 compatibility library: a control array of text boxes
// numbered with SetIndex, raising the members' events with the member as sender.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;

namespace Microsoft.VisualBasic.Compatibility.VB6
{
    [ProvideProperty("Index", typeof(TextBox))]
    public partial class TextBoxArray : Component, ISupportInitialize, IExtenderProvider
    {
        readonly SortedDictionary<short, TextBox> members = new SortedDictionary<short, TextBox>();

        public event EventHandler TextChanged;
        public event EventHandler Enter;
        public event EventHandler Leave;
        public event EventHandler Click;
        public event KeyPressEventHandler KeyPress;

        public TextBoxArray()
        {
        }

        public TextBoxArray(IContainer Container)
        {
            Container?.Add(this);
        }

        public TextBox this[short Index]
        {
            get { return members[Index]; }
        }

        public short Count()
        {
            return (short)members.Count;
        }

        /// <summary>
        /// Only five events are forwarded to the array here; the library's TextBoxArray also raises
        /// the text boxes' other events, such as KeyDown and Validating.
        /// </summary>
        public void SetIndex(TextBox o, short Index)
        {
            members[Index] = o;
            o.TextChanged += (s, e) => TextChanged?.Invoke(s, e);
            o.Enter += (s, e) => Enter?.Invoke(s, e);
            o.Leave += (s, e) => Leave?.Invoke(s, e);
            o.Click += (s, e) => Click?.Invoke(s, e);
            o.KeyPress += (s, e) => KeyPress?.Invoke(s, e);
        }

        public short GetIndex(TextBox o)
        {
            foreach (KeyValuePair<short, TextBox> m in members)
                if (m.Value == o) return m.Key;
            return -1;
        }

        public bool CanExtend(object target)
        {
            return target is TextBox;
        }

        public void BeginInit()
        {
        }

        public void EndInit()
        {
        }
    }
}
