/*
 * A checkable list entry that pairs a display title and an arbitrary payload object with a
 * change-notifying IsChecked flag that fires a callback.
 */
using System;

using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;

namespace DimensionSharedViews.Controls
{
    public class CheckedComboBoxItem : NotifyPropertyViewModel
    {
        /// <summary>
        /// -1 means no position has been assigned yet.
        /// </summary>
        public int Index { get; set; } = -1;

        public string Title { get; set; }

        public bool IsChecked
        {
            get { return Get<bool>(); }
            set
            {
                // IsCheckedChanged runs only when Set reports a stored change, so assigning the
                // current value again does not trigger the callback.
                if (Set(value))
                {
                    IsCheckedChanged(value);
                }
            }
        }

        public object Object { get; set; }

        /// <summary>
        /// This is a public field that starts as a no-op lambda, so IsChecked can invoke it without
        /// a null check until a caller replaces it.
        /// </summary>
        public Action<bool> IsCheckedChanged = (bool inB) => { };

    }
}
