using System.Windows.Media;

using UserControls.BaseIf;

namespace UserControls.ItemStatusViewIf
{
    /// <summary>
    /// Holds the color that shows an item's status.
    /// </summary>
    public class Status : ViewModelBase, IStatus
   {
      private SolidColorBrush Color_;

      /// <summary>
      /// Gets or sets the color of the Item.
      /// </summary>
      /// <value>
      /// The <see cref="SolidColorBrush"/>.
      /// </value>
      public SolidColorBrush Color
      {
         get
         {
            return this.Color_;
         }

         set
         {
            // Changing the color notifies bindings so the status display updates.
            this.Color_ = value;
            this.NotifyChangedThis();
         }
      }
   }
}
