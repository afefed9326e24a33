// Enums and types of this fork that it names without holding them: they are RalraNor.PcdmisAutomationHelper's,
// the library this one was forked from, and are joined to it here.
global using InOutTypeEnum = RalraNor.PcdmisAutomationHelper.ClassLibrary.InOutTypeEnum;
global using FindNomsTypeEnum = RalraNor.PcdmisAutomationHelper.ClassLibrary.FindNomsTypeEnum;
global using LearnModeEnum = RalraNor.PcdmisAutomationHelper.ClassLibrary.LearnModeEnum;
global using SizeSymbol = PcdmisAutomationHelper.GeoTolCommands.SizeSymbol;
global using NormalRelearnModeEnum = RalraNor.PcdmisAutomationHelper.ClassLibrary.NormalRelearnModeEnum;
global using MoveTypeEnum = RalraNor.PcdmisAutomationHelper.ClassLibrary.MoveTypeEnum;
global using MoveType = RalraNor.PcdmisAutomationHelper.ClassLibrary.MoveType;
global using LinearPolarTypeEnum = RalraNor.PcdmisAutomationHelper.ClassLibrary.LinearPolarTypeEnum;
global using LengthAngleTypeEnum = RalraNor.PcdmisAutomationHelper.ClassLibrary.LengthAngleTypeEnum;
global using GenericFeatureTypeEnum = RalraNor.PcdmisAutomationHelper.ClassLibrary.GenericFeatureTypeEnum;
global using GenericAlignmentTypeEnum = RalraNor.PcdmisAutomationHelper.ClassLibrary.GenericAlignmentTypeEnum;
global using ToleranceSpecificationMode = PcdmisAutomationHelper.GeoTolCommands.ToleranceSpecificationMode;
global using NormalAxisType = RalraNor.PcdmisAutomationHelper.ClassLibrary.NormalAxisType;
global using ThinningTypeEnum = RalraNor.PcdmisAutomationHelper.ClassLibrary.ThinningTypeEnum;
global using UnitTypeEnum = RalraNor.PcdmisAutomationHelper.ClassLibrary.UnitTypeEnum;
global using TwoDThreeDTypeEnum = RalraNor.PcdmisAutomationHelper.ClassLibrary.TwoDThreeDTypeEnum;
global using ScanMethodTypeEnum = RalraNor.PcdmisAutomationHelper.ClassLibrary.ScanMethodTypeEnum;
global using ThicknessTypeEnum = RalraNor.PcdmisAutomationHelper.ClassLibrary.ThicknessTypeEnum;
global using ScanPointHitTypeEnum = RalraNor.PcdmisAutomationHelper.ClassLibrary.ScanPointHitTypeEnum;
global using ScanHitTypeEnum = RalraNor.PcdmisAutomationHelper.ClassLibrary.ScanHitTypeEnum;
global using RotationTypeEnum = RalraNor.PcdmisAutomationHelper.ClassLibrary.RotationTypeEnum;
global using BestfitAlignFeature = RalraNor.PcdmisAutomationHelper.ClassLibrary.BestfitAlignFeature;
global using ScanTechniqueEnum = RalraNor.PcdmisAutomationHelper.ClassLibrary.ScanTechniqueEnum;
