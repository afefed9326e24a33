using UserControls.BaseIf;
using UserControls.ItemViewIf;

namespace UserControls.ItemStatusViewIf
{
    /// <summary>
    /// Implements the Status-ViewModel.
    /// </summary>
    internal class ViewModelStatus : ViewModelBase, IViewModelStatus
   {
      /// <summary>
      /// The item view model the status view binds to.
      /// </summary>
      private ItemView.ItemViewControlViewModel ViewModelItemViewControl_;

      /// <summary>
      /// The status item shown; replacing it notifies the view.
      /// </summary>
      private ItemStatus ItemStatus_;

      /// <summary>
      /// Gets or sets the item view control.
      /// </summary>
      /// <value>
      /// The view model item view control.
      /// </value>
      public ItemView.ItemViewControlViewModel ViewModelItemViewControl
      {
         get
         {
            return this.ViewModelItemViewControl_;
         }

         set
         {
            this.ViewModelItemViewControl_ = value;
            this.NotifyChangedThis();
         }
      }

      public ItemStatus ItemStatus
      {
         get
         {
            return this.ItemStatus_;
         }

         set
         {
            this.ItemStatus_ = value;
            this.NotifyChangedThis();
         }
      }
   }
}
