/*
 * Extends Item with a Status object that is set once in the constructor and cannot be replaced
 * afterwards, though the status color can still change.
 */
using System.Drawing;
using System.Windows.Media;

using UserControls.ItemViewIf;

namespace UserControls.ItemStatusViewIf
{
    public class ItemStatus : Item, IItemStatus
   {
      private Status Status_;

      /// <summary>
      /// Every argument except status goes unchanged to the Item base constructor.
      /// </summary>
      public ItemStatus(Status status, string id, System.Windows.Media.Brush headerColor, string header = null, Bitmap bmp = null,
         string tip = null, Stretch imgStretch = Stretch.Fill) : base(id, headerColor, header, bmp, tip, imgStretch)
      {
         this.Status = status;
      }

      public Status Status
      {
         get
         {
            return this.Status_;
         }

         private set
         {
            this.Status_ = value;
            this.NotifyChangedThis();
         }
      }
   }
}
