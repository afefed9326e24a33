/*
 * Represents one expandable section for binding: an identifier, an initial expanded state, an
 * optional image, a collection of content entries and the content entry currently chosen. Id,
 * Expanded, Bmp and Contents have private setters, so after construction only
 * CurrentExpanderItemContent can be reassigned from outside, though the Contents collection itself
 * can still be filled.
 */
using System.Drawing;

using UserControls.BaseIf;

namespace UserControls.ExpanderViewIf
{
    public class ExpanderItem : ViewModelBase, IExpanderItem
   {
      private string Id_;

      private bool Expanded_;

      private Bitmap Bmp_;

      private ObservableCollectionExpanderItemContents Contents_;

      private ExpanderItemContent CurrentExpanderItemContent_;

      /// <summary>
      /// Initializes a new instance of the ExpanderItem class.
      /// </summary>
      /// <param name="id">The identifier: input string.</param>
      public ExpanderItem(string id, bool expanded = false, Bitmap bmp = null)
      {
         // Assigning through the properties raises a change notification for each value during
         // construction. Contents always starts as a new, empty collection, so it is never null
         // after construction.
         this.Id = id;
         this.Expanded = expanded;
         this.Bmp = bmp;
         this.Contents = new ObservableCollectionExpanderItemContents();
      }

      /// <summary>
      /// Gets the identifier: input string.
      /// </summary>
      /// <value>
      /// The identifier
      /// </value>
      public string Id
      {
         get
         {
            return this.Id_;
         }

         private set
         {
            this.Id_ = value;
            this.NotifyChangedThis();
         }
      }

      public bool Expanded
      {
         get
         {
            return this.Expanded_;
         }

         private set
         {
            this.Expanded_ = value;
            this.NotifyChangedThis();
         }
      }

      public Bitmap Bmp
      {
         get
         {
            return this.Bmp_;
         }

         private set
         {
            this.Bmp_ = value;
            this.NotifyChangedThis();
         }
      }

      public ObservableCollectionExpanderItemContents Contents
      {
         get
         {
            return this.Contents_;
         }

         private set
         {
            this.Contents_ = value;
            this.NotifyChangedThis();
         }
      }

      /// <summary>
      /// Null until assigned. Nothing here checks that the chosen content belongs to Contents.
      /// </summary>
      public ExpanderItemContent CurrentExpanderItemContent
      {
         get
         {
            return this.CurrentExpanderItemContent_;
         }

         set
         {
            this.CurrentExpanderItemContent_ = value;
            this.NotifyChangedThis();
         }
      }
   }
}
