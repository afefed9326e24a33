/*
 * Announces new drag restrictions, with an offset transform and a flag for discs.
 */
using LanreFen.BlueFire.Core.ServiceBase.Events;
using LanreFen.BlueFire.Core.Math;

namespace BlueFire.Communication.Messaging.Services.Dragging
{
    [System.Serializable]
   public class DragRestrictionsChangedEvent : ServiceEvent
   {
      /// <summary>
      /// An explicit null offset here replaces the Identity default with null.
      /// </summary>
      public DragRestrictionsChangedEvent(Transform offset, DragRestrictions restrictions, bool useDiscs = false)
      {
         Restrictions = restrictions;
         Offset = offset;
         UseDiscs = useDiscs;
      }

      /// <summary>
      /// Sets only the restrictions, leaving Offset at Transform.Identity and UseDiscs false.
      /// </summary>
      public DragRestrictionsChangedEvent(DragRestrictions restrictions)
      {
         Restrictions = restrictions;
      }

      public DragRestrictions Restrictions { get; set; }
      public Transform Offset { get; set; } = Transform.Identity;
      public bool UseDiscs { get; set; }
   }
}
