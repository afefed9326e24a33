/*
 * Holds a text and a selection flag. Each setter calls its callback only when Set reports that the
 * value actually changed, and each callback starts as a no-op that the owner can replace.
 */
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;

namespace DimensionSharedViews.Models
{
    public class Description : NotifyPropertyViewModel
    {
        public string Text
        {
            get
            {
                return Get<string>();
            }
            set
            {
                if (Set(value))
                {
                    TextChanged(value);
                }
            }
        }

        /// <summary>
        /// The default no-op lets the Text setter call this delegate without first checking for
        /// null.
        /// </summary>
        public System.Action<string> TextChanged = val =>
        {
            // do nothing      
        };

        public bool IsSelected
        {
            get
            {
                return Get<bool>();
            }
            set
            {
                if (Set(value))
                {
                    // Passes itself as the sender, so one handler can serve many Description
                    // items.
                    IsSelectedChanged(this, value);
                }
            }
        }

        public System.Action<Description , bool> IsSelectedChanged = (sender , val) =>
        {
            // do nothing
        };
    }
}
