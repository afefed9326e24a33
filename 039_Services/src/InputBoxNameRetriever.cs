/*
 * Asks the user for a group name through an input dialog and sorts the outcome into success,
 * failure or cancellation for IGroupNameRetriever callers.
 */
using Cannoli.Services;
using System;

namespace Services
{
   public class InputBoxNameRetriever : IGroupNameRetriever
   {
      /// <summary>
      /// Returns the dialog's response when ShowDialog reports true, otherwise the empty string it
      /// started with.
      /// </summary>
      public string GetNewGroupName()
      {
         string name = "";
         var inputBox = new Cannoli.Services.InputBox();
         if (inputBox.ShowDialog(CommonResources.Properties.Resources.Group_Name_, name))
         {
            name = inputBox.Response;
         }
         return name;
      }

      public GroupNameRetrievalStatus GetNewGroupName(ref string groupName)
      {
         var inputBox = new Cannoli.Services.InputBox();
         if (inputBox.ShowDialog(CommonResources.Properties.Resources.Group_Name_, groupName))
         {
            // Confirming with an empty response counts as FAILURE, not Cancelled.
            if (String.IsNullOrEmpty(inputBox.Response))
            {
               return GroupNameRetrievalStatus.FAILURE;
            }
            else if (Core.Helpers.CommonStringsHelper.IsFactoryDefaults(inputBox.Response))
            {
               // A factory-defaults name is not accepted: the method calls itself with the
               // rejected name as the next dialog's argument and returns whatever that attempt
               // yields.
               groupName = inputBox.Response;
               return GetNewGroupName(ref groupName);
            }
            else
            {
               groupName = inputBox.Response;
               return GroupNameRetrievalStatus.SUCCESS;
            }
         }
         return GroupNameRetrievalStatus.Cancelled;
      }      
   }
}
