/*
 * Sits between callers and an IStrategyRepository, adding group-name checks and WinForms message
 * boxes to saving, loading, listing and deleting strategy groups. Saving goes through
 * GetValidGroupName, which accepts the passed name or asks the IGroupNameRetriever for one, then
 * checks it against read-only and existing names. Reserved names and declined duplicates come back
 * as GroupNameException subclasses, which SaveStrategies catches and turns into null. Loading
 * falls back to repository defaults when no group is named or the group holds no strategies.
 */
using ConfigServerBridge;
using ConfigServerInterface;
using EnumTypes;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using Cannoli.Services;
using Core.Helpers;

namespace Services
{
   public class StrategyRepositoryWrapper
   {
      private IStrategyRepository repo;
      private IGroupNameRetriever nameRetriever;

      public StrategyRepositoryWrapper(
         IStrategyRepository repo,
         IGroupNameRetriever nameRetriever,
         string defaultsGroupLabel)
      {
         this.repo = repo;
         this.nameRetriever = nameRetriever;
      }

      public bool IsValid()
      {
         // A null retriever makes the wrapper invalid because GetValidGroupName calls it without a
         // null check.
         return repo.IsValid() && nameRetriever != null;
      }

      public bool IsXml()
      {
         return repo is StrategyRepositoryXml;
      }
      /// <summary>
      /// Returns the XML repository's DirectoryName, or null for any other repository type.
      /// </summary>
      public string XmlPath()
      {
         if (IsXml())
         {
            var xmlRepo = repo as StrategyRepositoryXml;
            if (xmlRepo != null)
            {
               return xmlRepo.DirectoryName;
            }
         }
         return null;
      }

      public IEnumerable<string> ReadOnlyGroupNames { get { return repo.GetReadOnlyGroupNames(); } }

      /// <summary>
      /// Gets current group name from slot data
      /// </summary>
      public string GetDefaultGroupName()
      {
         return repo.GetDefaultGroupName();
      }

      /// <summary>
      /// This may change the current group name.  Check IStrategyService.GroupName.
      /// This can fail, in which case null is returned.
      /// </summary>
      public string SaveStrategies(StrategiesData strategies, string inGroupName)
      {
         try
         {
            string validatedGroupName = GetValidGroupName(inGroupName);
            if (validatedGroupName == null)
            {
               // User cancelled, or no valid group name was entered.
               return null;
            }
            // The false argument goes to the repository unchanged; exceptions other than the two
            // caught below, including any from this call, propagate to the caller.
            repo.SaveStrategies(strategies, validatedGroupName, false);
            return validatedGroupName;
         }
         catch (ReservedNameException ex)
         {
            // A reserved name shows a message box before returning null; a declined overwrite
            // returns null silently, since the user has already answered the prompt.
            HandleReservedNameException(ex);
         }
         catch (DuplicateNameNoOverwriteException)
         {
         }
         return null;
      }

      private void HandleReservedNameException(ReservedNameException ex)
      {
         MessageBox.Show("\"" + ex.groupName + "\" is a reserved name and cannot be used.  Aborting save.");
      }

      private string GetValidGroupName(string inGroupName)
      {
         // If input group name is valid and not a duplicate, return it
         if (GroupNameIsValid(inGroupName))
         {
            // A passed name is only checked for whitespace and reserved status, so an existing
            // name is returned without the overwrite prompt; the duplicate check below applies
            // only to retriever-supplied names.
            return inGroupName;
         }
         // Otherwise, get a new group name from the NameRetriever
         string groupName = "";
         // The retriever starts from an empty name, not inGroupName; Cancelled and FAILURE both
         // end the save with null.
         if (nameRetriever.GetNewGroupName(ref groupName) != GroupNameRetrievalStatus.SUCCESS)
         {
            return null;
         }
         if (IsReservedGroupName(groupName))
         {
            // Thrown rather than returned so SaveStrategies can tell a reserved name apart from a
            // cancelled prompt.
            throw new ReservedNameException(groupName);
         }
         if (IsExistingGroupName(groupName))
         {
            // Existing names match case-insensitively, so entering "group a" when "Group A" exists
            // raises the overwrite question; answering No aborts through the exception.
            if (!HandleDuplicateName(groupName))
            {
               throw new DuplicateNameNoOverwriteException(groupName);
            }
         }
         return groupName;
      }

      public bool IsReservedGroupName(string groupName)
      {
         // Reserved names match ordinally, so case matters: with a read-only "ABC", "abc" is not
         // reserved.
         IEnumerable<string> result = ReadOnlyGroupNames.Where(g => string.Equals(g, groupName, StringComparison.Ordinal));
         if (result.Any())
         {
            return true;
         }
         return false;
      }

      public bool IsExistingGroupName(string newName)
      {
         IEnumerable<string> result = repo.GetGroupNames().Where(g => string.Equals(g, newName, StringComparison.OrdinalIgnoreCase));
         if (result.Any())
         {
            return true;
         }
         return false;
      }

      public bool HandleDuplicateName(string newName)
      {
         bool duplicateGroupNameOK = true;
         string msg = string.Format(CommonResources.Properties.Resources.Overwrite_Existing_Group_Query, newName);
         string msgStrCaption = CommonResources.Properties.Resources.Duplicate_Group_Name;
         // Any result other than No counts as permission to overwrite.
         if (MessageBox.Show(msg, msgStrCaption, MessageBoxButtons.YesNo) == DialogResult.No)
         {
            duplicateGroupNameOK = false;
         }
         return duplicateGroupNameOK;
      }

      private bool GroupNameIsValid(string groupName)
      {
         // Null, empty and whitespace-only names all fail, sending GetValidGroupName to the name
         // retriever.
         if (String.IsNullOrWhiteSpace(groupName))
         {
            return false;
         }
         if (IsReservedGroupName(groupName))
         {
            return false;
         }
         return true;
      }

      /// <summary>
      ///  Returns default strategies if there has been an error.
      /// </summary>
      public StrategiesData GetStrategies(string groupName)
      {
         StrategiesData strategiesData = new StrategiesData();

         // With no group named, the repository defaults are returned together with the
         // factory-default list.
         if (String.IsNullOrWhiteSpace(groupName))
         {
            strategiesData = repo.GetDefaultStrategies();
            strategiesData._allFactoryDefaultStrategies = repo.GetFactoryDefaultStrategies();
            return strategiesData;
         }
         strategiesData = repo.GetStrategies(groupName);
         strategiesData._allFactoryDefaultStrategies = repo.GetFactoryDefaultStrategies();
         // A missing or empty strategy list is swapped for the repository defaults.
         if (strategiesData._allStrategies == null || strategiesData._allStrategies.Count == 0)
         {
            strategiesData = repo.GetDefaultStrategies();
         }
         // The repository's RestoredFromDefault flag is read after the loads above and shows an
         // informational box naming the requested group.
         if (repo.RestoredFromDefault())
         {
            MessageBox.Show(String.Format(CommonResources.Properties.Resources.RestoredFromDefault, groupName));
         }
         return strategiesData;
      }

      public IEnumerable<string> GetGroupNames()
      {
         return repo.GetGroupNames();
      }

      public IEnumerable<string> GetEditableGroupNames()
      {
         // Returns an empty list rather than null when the repository has no group names; reserved
         // names are removed with the same case-sensitive test as IsReservedGroupName.
         List<string> editableGroupName = new List<string>();
         IEnumerable<string> groupNames = repo.GetGroupNames();
         if (groupNames == null)
            return editableGroupName;
         foreach (string gr in groupNames)
         {
            if (!IsReservedGroupName(gr))
               editableGroupName.Add(gr);
         }
         return editableGroupName;
      }

      public bool DeleteGroup(string groupName)
      {
         bool groupDeleted = false;
         string msgStrCaption = CommonResources.Properties.Resources.Delete_Measurement_Strategy_Group;
         // The repository is touched only after a Yes; the return value tells callers that a
         // delete was requested, not that the repository succeeded.
         if (MessageBox.Show(String.Format(CommonResources.Properties.Resources.Delete_Group_Query, groupName), msgStrCaption, MessageBoxButtons.YesNo) == DialogResult.Yes)
         {
            repo.DeleteStrategyGroup(groupName);
            groupDeleted = true;
         }
         return groupDeleted;
      }

      /// <summary>
      /// Filter for only PointStrategies.
      /// </summary>
      private List<StrategyData> OnlyPointStrategies(List<StrategyData> allStrategies)
      {
         List<StrategyData> pointStrategies = new List<StrategyData>();
         foreach (var strat in allStrategies)
         {
            if (strat.FeatureType == FeatureTypeEnum.Point)
            {
               pointStrategies.Add(strat);
            }
         }
         return pointStrategies;
      }
      public bool AStrategyIsModified(List<StrategyData> allStrategies)
      {
         if (allStrategies != null)
         {
            foreach (StrategyData str in allStrategies)
            {
               if (str.IsModified)
                  return true;
            }
         }
         return false;
      }

      /// <summary>
      /// Clears the flag on every item and returns true in all cases, including a null list.
      /// </summary>
      public bool ClearAStrategyIsModified(List<StrategyData> allStrategies)
      {
         if (allStrategies!=null)
         {
            foreach (StrategyData str in allStrategies)
            {
               str.IsModified = false;
            }
         }
         return true;
      }
      /// <summary>
      /// Creates a default strategies file in case one is corrupted.
      /// </summary>
      public void CreateDefaultStrategiesFile()
      {
         repo.RecreateDefaultStrategiesFile();
      }

   }

   /// <summary>
   /// Carries the offending group name so handlers such as HandleReservedNameException can report
   /// it.
   /// </summary>
   public abstract class GroupNameException : Exception
   {
      public string groupName { get; set; }
      public GroupNameException(string groupName)
      {
         this.groupName = groupName;
      }
   }

   class ReservedNameException : GroupNameException
   {
      internal ReservedNameException(string groupName)
         : base(groupName)
      {
      }
   }

   /// <summary>
   /// Signals that the user declined to overwrite an existing group; SaveStrategies swallows it and
   /// returns null.
   /// </summary>
   class DuplicateNameNoOverwriteException : GroupNameException
   {
      internal DuplicateNameNoOverwriteException(string groupName)
         : base(groupName)
      {
      }
   }
}
