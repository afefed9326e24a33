/*
 * Registers the creation info for the Check Calibration Limits command and builds instances of it
 * on request. InitializeCreationInfos registers one NewCommandCreationInfo built from the
 * command's GUID, description, prefix and menu name. DoCreateCommand builds a command only for
 * that GUID, with an ID generated by the part program manager.
 */
namespace CheckCalibrationLimits
{
  using System;
  using System.Diagnostics.CodeAnalysis;
  using CytaVik.Toolkit;
  using CytaVik.Toolkit.Command;
  using CytaVik.Toolkit.Command.CommandData;
  using CytaVik.Toolkit.Command.CreationInfo;
  using CytaVik.Toolkit.Command.CreationInfo.PCDMIS;
  using CytaVik.Toolkit.Command.Optional;
  using CytaVik.Toolkit.Editors;
  using CytaVik.Toolkit.Execution;
  using CytaVik.Toolkit.Managers;
  using CytaVik.Toolkit.Matchers;
  using CytaVik.Toolkit.Serialization;
  using CytaVik.Toolkit.Tree;

  public class CheckCalibrationLimitsFactory : BaseCommandFactory
  {
    /// <summary>
    /// The icon and image names are passed into the creation info registered below.
    /// </summary>
    public const String IconName               = "CheckCalibrationLimitsIcon";
    public const String ImageName              = "DefaultImage";

    protected override void InitializeCreationInfos()
    {
      base.InitializeCreationInfos();
      // The command accepts no descendant command types and is placed in the Misc color and rule
      // tree sections.
      ICommandCreationInfo newCommandCreationInfo = new NewCommandCreationInfo(CheckCalibrationLimits.StaticCreationGUID, CheckCalibrationLimits.TypeDescriptionStr,
                                                                               CheckCalibrationLimits.IDPrefixStr    , CheckCalibrationLimits.MenuName,
                                                                               IconName                              , ImageName, DescendableCommandTypes.None,
                                                                               "CheckCalibrationLimits",
                                                                               ColorTreeSections.Misc, RuleTreeSections.Misc,
                                                                               null, null, NewCommandCreationInfoType.Command, 91033U);
      this.RegisterCreationInfo(newCommandCreationInfo);
    }

    public override IToolkitCommand DoCreateCommand( ICommandCreationInfo i_Info, Guid i_InstanceGUID, ICommandManager i_CommandManager)
    {
      IToolkitCommand command = null;
      String indexOfCommandBeingCreated = String.Empty;

      // Any other creation GUID yields null, so this factory creates no command for it.
      if (i_Info.CreationGUID != CheckCalibrationLimits.StaticCreationGUID)
      {
        return command;
      }

      // The ID is generated from the creation info before the command exists and is handed to its
      // constructor.
      indexOfCommandBeingCreated = i_CommandManager.PartProgramManager.GenerateCommandID(i_Info);
      command = new CheckCalibrationLimits(i_InstanceGUID, i_CommandManager, indexOfCommandBeingCreated);

      return command;
    }
  }
}
