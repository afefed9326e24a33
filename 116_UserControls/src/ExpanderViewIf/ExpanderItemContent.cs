/*
 * Holds one entry inside an expander: the id of the expander it belongs to, its own id, and the
 * WPF control shown for it.
 */
using System.Windows.Controls;

using UserControls.BaseIf;

namespace UserControls.ExpanderViewIf
{
    public class ExpanderItemContent : ViewModelBase, IExpanderItemContent
   {
      private ContentControl EmbeddedView_;

      public string ExpanderId { get; }

      public string Id { get; }

      /// <summary>
      /// Gets the embedded view.
      /// </summary>
      /// <value>
      /// The <see cref="EmbeddedView"/>
      /// </value>
      public ContentControl EmbeddedView
      {
         get
         {
            return this.EmbeddedView_;
         }

         private set
         {
            this.EmbeddedView_ = value;
            this.NotifyChangedThis();
         }
      }

      /// <summary>
      /// ExpanderId, Id and EmbeddedView are fixed here, and no public member can change them
      /// later.
      /// </summary>
      public ExpanderItemContent(string expanderId, string Id, ContentControl embeddedView)
      {
         this.ExpanderId = expanderId;
         this.Id = Id;
         this.EmbeddedView = embeddedView;
      }
   }
}
