/// Container for items related to group names.

namespace Services
{
   /// <summary>
   /// SUCCESS means the ref argument now holds a usable name; FAILURE means the caller should not
   /// use it.
   /// </summary>
   public enum GroupNameRetrievalStatus { SUCCESS, FAILURE, Cancelled }

   public interface IGroupNameRetriever
   {
      /// <summary>
      // Get replacement name for a duplicate group name.
      /// </summary>
      /// <param name="groupName">[in/out] Duplicate name on input, the name to replace it on successful output.</param>
      GroupNameRetrievalStatus GetNewGroupName (ref string groupName);
   }
}
