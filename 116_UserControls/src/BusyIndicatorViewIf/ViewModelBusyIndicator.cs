using UserControls.BaseIf;

namespace UserControls.BusyIndicatorViewIf
{
    /// <summary>
    /// Implements the busy indicator model.
    /// </summary>
    internal class ViewModelBusyIndicator : ViewModelBase, IViewModelBusyIndicator
   {
      /// <summary>
      /// Stores whether the busy animation is visible or not
      /// </summary>
      private bool ShowBusy_;

      /// <summary>
      /// Stores the busy text
      /// </summary>
      private string BusyText_;

      /// <summary>
      /// Gets or sets a value indicating whether the busy animation is shown.
      /// </summary>
      /// <value>
      ///   <c>true</c>: The end-user is unable to operate the app, <c>false</c>: otherwise.
      /// </value>
      public bool ShowBusy
      {
         // Bound by the view to show or hide the busy overlay.
         get
         {
            return this.ShowBusy_;
         }

         set
         {
            // Change notification is raised every time, so the overlay follows the flag
            // immediately.
            this.ShowBusy_ = value;
            this.NotifyChangedThis();
         }
      }

      /// <summary>
      /// Gets or sets the busy text.
      /// </summary>
      /// <value>
      /// The busy text.
      /// </value>
      public string BusyText
      {
         get
         {
            return this.BusyText_;
         }

         // The text is stored and shown as given, and may be null.
         set
         {
            this.BusyText_ = value;
            this.NotifyChangedThis();
         }
      }
   }
}
