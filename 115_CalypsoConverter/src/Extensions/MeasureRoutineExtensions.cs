using CalypsoConverter.Models;
using CalypsoConverter.Models.Features;
using System;
using System.Collections.Generic;
using System.Linq;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;
using CalypsoConverter.Models.Dimensions;
using CalypsoConverter.Services;
using CalypsoConverter.Exceptions;
using Feature = CalypsoConverter.Models.Features.Feature;
using Comment = CalypsoConverter.Models.Comment;
using SaveAlignment = CalypsoConverter.Models.SaveAlignment;

namespace CalypsoConverter.Extensions
{
    /// <summary>
    /// These steps build command generators for a MeasureRoutine. Alignments must come first, then
    /// features, then dimensions, since later commands refer to earlier IDs.
    /// </summary>
    public static class MeasureRoutineExtensions
    {
        #region create PcdmisCommands for Alignments and Features

        public static List<IPcdCommandGenerator> ToPcdAlnAndFeatureGenerators(this MeasureRoutine measureRoutine, bool manAlnOnly, bool recallAlnExists)
        {
            // commands for alignments and features
            List<IPcdCommandGenerator> cmdLst = new List<IPcdCommandGenerator>();

            // 0. Start comment
            string importingStarted = LanguageManager.Instance["ImportingStarted"];
            // The start comment is added first so it is the first command generated. The matching
            // "done" text is fetched now for the early return taken when only the manual alignment
            // is built.
            cmdLst.Add(new Comment() { CommentType = CommentTypesEnum.PCD_COMMENT_DOCUMENTATION, Content = importingStarted });
            string importingDone = LanguageManager.Instance["ImportingDone"];

            // 1. get the usedFeaturesByStartingSystemAlignment, usedFeaturesByBasissystemAlignment list
            var usedFeaturesByStartingSystemAlignment = measureRoutine.getAlnFeatureList("Startingsystem");
            // Both lists skip features already marked Created. They must be taken before the
            // coordinate systems below are flagged and renamed.
            var usedFeaturesByBasissystemAlignment = measureRoutine.getAlnFeatureList("Basissystem");

            // 2. All coordinate systems will not be changed in Calypso by backtransformation. Except "Startingsystem"
            var startUp = measureRoutine.CoordinateSystems.LastOrDefault(f => f.CsysType.ToUpper().Contains("Startingsystem".ToUpper()));
            if (startUp != null)
            {
                // The starting system is always imported under the fixed alignment name STARTUP.
                startUp.refsys = "STARTUP";
                measureRoutine.ManCoordinateSystem = startUp;
                startUp.Created = true;
            }

            // 3. Basisaln
            var basisSys = measureRoutine.CoordinateSystems.LastOrDefault(f => f.CsysType.ToUpper().Contains("Basissystem".ToUpper()));
            // An import cannot proceed without a base system, so its absence aborts the whole
            // conversion.
            if (basisSys == null)
                throw new BasisSystemNotFoundException();

            measureRoutine.BaseCoordinateSystem = basisSys;
            basisSys.Created = true;

            // A manual alignment is built when it is requested on its own, or when there is no
            // recalled alignment to start from.
            if (manAlnOnly || !recallAlnExists)
            {
                // 4. Man Aln
                // if ManualisationFeatures is null this function will create ManualisationFeatures base on BasisFeatures
                bool needToSetOriginalCoord = false; // whether aln need to set orginal coord also

                if (usedFeaturesByStartingSystemAlignment == null || usedFeaturesByStartingSystemAlignment.Count < 1)
                {
                    // With no starting-system features, the manual alignment reuses copies of the
                    // base features, reset for manual use. Its system is a copy of the base system
                    // with the suffix _MAN.
                    usedFeaturesByStartingSystemAlignment = createManualAlnFeaturesFrom(usedFeaturesByBasissystemAlignment);
                    measureRoutine.ManCoordinateSystem = new CoordinateSystem(measureRoutine.BaseCoordinateSystem) { ID = measureRoutine.BaseCoordinateSystem.ID + "_MAN" };
                }
                else
                {
                    // An original coordinate is only needed when the starting system differs from
                    // the base system.
                    needToSetOriginalCoord = measureRoutine.ManCoordinateSystem.isDifferentFrom(measureRoutine.BaseCoordinateSystem);
                }

                // Check wether manual aln and basis aln use same features. If yes change feature id in manual aln
                CommandsCreator.renameFeaturesIfUsedInBothAlns(ref usedFeaturesByStartingSystemAlignment, usedFeaturesByBasissystemAlignment, measureRoutine.ManCoordinateSystem, measureRoutine);

                // The manual alignment must come before the DCC base alignment, because the base
                // alignment is measured from it.
                cmdLst.AddRange(CommandsCreator.CreateManualBasisAlignment(usedFeaturesByStartingSystemAlignment, measureRoutine.ManCoordinateSystem, needToSetOriginalCoord, measureRoutine));

                // create basis features and command, base on each align group
                cmdLst.AddRange(CommandsCreator.CreateDCCBasisAlignment(usedFeaturesByBasissystemAlignment, measureRoutine.BaseCoordinateSystem, ref measureRoutine));

                if (manAlnOnly)
                {
                    // In manual-only mode, the output stops after the alignment is saved. No
                    // features or dimensions are generated.
                    cmdLst.Add(new SaveAlignment());
                    cmdLst.Add(new Comment() { CommentType = CommentTypesEnum.PCD_COMMENT_DOCUMENTATION, Content = importingDone });
                    return cmdLst;
                }
            }
            else
            {
                // When a recalled alignment exists, only the base alignment is generated.
                cmdLst.AddRange(CommandsCreator.CreateDCCBasisAlignment(usedFeaturesByBasissystemAlignment, measureRoutine.BaseCoordinateSystem, ref measureRoutine));
            }

            // 5. remove duplicate Features
            CommandsCreator.SetCreatedFlag(usedFeaturesByStartingSystemAlignment.Union(usedFeaturesByBasissystemAlignment).ToList(), ref measureRoutine);

            // 6. 4. ALN Features. Package all features which are needed for the ALNs
            cmdLst.AddRange(CommandsCreator.CreateFeatures(ref measureRoutine));

            // 7. now put the assist commands into the attribute for further processing with the dimensions
            putAssistCommandsInRightPosition(measureRoutine, ref cmdLst);

            return cmdLst;
        }

        private static List<Feature> createManualAlnFeaturesFrom(List<Feature> inFeatures)
        {
            List<Feature> outFeatures = new List<Feature>();
            foreach (var item in inFeatures)
            {
                Feature newFeature = new Feature(item);
                newFeature.resetStrategyPropertiesForManualFeature();
                outFeatures.Add(newFeature);
            }
            return outFeatures;
        }

        private static void putAssistCommandsInRightPosition(MeasureRoutine measureRoutine, ref List<IPcdCommandGenerator> commandList)
        {
            foreach (AssistCommand asCmd in measureRoutine.AssistCommands)
            {
                // The feature ID match ignores case. An assist command whose target feature is
                // absent is silently dropped.
                int pos = commandList.FindIndex(cmd => cmd is Feature && string.Compare((cmd as Feature).ID, asCmd.InsertBefore, true) == 0);
                if (pos >= 0)
                    commandList.Insert(pos, (IPcdCommandGenerator)asCmd);
            }
        }
        #endregion

        // create PcdmisCommands for Dimensions
        #region create PcdmisCommands for Dimensions

        // dimension list
        public static List<IPcdCommandGenerator> ToPcdDimensionGenerators(this MeasureRoutine measureRoutine)
        {
            List<IPcdCommandGenerator> cmdLst = new List<IPcdCommandGenerator>();

            // check which dimensions formerly were "feature" loop dimensions. 
            // this must be done here because the "used_features" list is used to determine which features are needed
            // and thus it is used by CommandsCreator.CreateFeatures
            CommandsCreator.UpdateDimensionsWithLoopFeatures(measureRoutine);

            cmdLst.AddRange(CommandsCreator.CreateDimensions(measureRoutine));

            cmdLst.Add(new Comment() { CommentType = CommentTypesEnum.PCD_COMMENT_DOCUMENTATION, Content = LanguageManager.Instance["ImportingDone"] });

            return cmdLst;
        }
        #endregion

        public static List<Feature> getAlnFeatureList(this MeasureRoutine measureRoutine, string sysName)
        {
            // 1. find featurenames base on sysName
            List<string> alnFeatrueNames = new List<string>();

            // 1.1 find the CoordinateSystem base on systemName
            CoordinateSystem aln = null;
            // Only the two fixed system kinds are matched by type. Any other name is matched
            // against the system ID, ignoring case.
            if (sysName.ToUpper() == "Startingsystem".ToUpper() || sysName.ToUpper() == "Basissystem".ToUpper())
                aln = measureRoutine.CoordinateSystems.LastOrDefault(f => f.CsysType.ToUpper().Contains(sysName.ToUpper()));
            else
                aln = measureRoutine.CoordinateSystems.LastOrDefault(f => f.ID.ToUpper() == sysName.ToUpper());

            // 1.2 Find feature name in the coordSystem
            if (aln != null)
            {
                if (aln.BestFits == null)
                {
                    // Null entries for unused origin or rotation features stay in the list. They
                    // never match a feature ID, so they have no effect.
                    alnFeatrueNames
                        = new List<string>() {
                            aln.spatial_rotation_feature, aln.planar_rotation_feature,
                            aln.x_origin_feature, aln.y_origin_feature, aln.z_origin_feature
                            };
                }
                else
                {
                    // For a best-fit system, the names come from its best-fit elements. An empty
                    // result becomes an empty list so that transformation features can still be
                    // added.
                    alnFeatrueNames = getRSPAlignmentRefFeatureNames(aln) ?? new List<string>();
                }

                if (aln.Transformations != null)
                {
                    foreach (var trans in aln.Transformations)
                    {
                        if (!string.IsNullOrEmpty(trans.Feature))
                        {
                            alnFeatrueNames.Add(trans.Feature);
                        }
                    }
                }
            }

            // 2. copy features from MeasureRoutine to return List<Feature>
            var features = measureRoutine.Features.Where(f => !f.Created && alnFeatrueNames.Contains(f.ID)).ToList();

            // 3. Insert Reference features
            features.InsertReferencesAboveFeatureSelf(features);

            return features;
        }

        // Get All the featureName in the RSPAlignment's BestFitElements
        private static List<string> getRSPAlignmentRefFeatureNames(CoordinateSystem aln)
        {
            // Returns null when there are no elements, and the caller substitutes an empty list.
            if (aln == null || aln.BestFits == null || aln.BestFits.BestFitElements.Count <= 0) return null;
            var names = new List<string>();
            foreach (var elt in aln.BestFits.BestFitElements.Elements)
            { names.Add(elt.FeatureName); }
            return names;
        }


        #region Update BasisSystemID

        // Alignment list will contains startingSystem, basisSystem and Reference aln. Each aln contain one or more BestFit
        // We need to distinguish which are useful
        // The rule is:
        // 1. Only the basis alignment in one best fit(a group of features used by last Alignment) should be transformed and used by Features and Dimensions
        // 2. Other Aln conatin best fit but never used by any dimension or feature, and no need to transform
        public static void UpdateBasisSystemIDForFeaturesAndDimensions(this MeasureRoutine measureRoutine)
        {
            CalypsoConverterImportPlanService.Logger.WriteLog("Updating Basis System ID For Features And Dimensions...", LogType.Info);

            var basisAln = measureRoutine.CoordinateSystems.LastOrDefault(f => f.CsysType.ToUpper().Contains("Basissystem".ToUpper()));

            // basisAln can be null when import is ManualAlnOnly
            if (basisAln == null) return;

            measureRoutine.BaseCoordinateSystem = basisAln;

            // get ALN ID
            Func<string, string, string> getAlnID = (aln, basisAlnID) =>
            {
                string retName = aln;
                // Any reference whose name contains Basissystem, ignoring case, is redirected to
                // the last base system's ID. Other names pass through unchanged.
                if (!string.IsNullOrEmpty(aln) && aln.ToUpper().Contains("Basissystem".ToUpper()))
                    retName = basisAln.ID;
                return retName;
            };

            foreach (Feature f in measureRoutine.Features)
            {
                f.Geo.RecallCsy = getAlnID(f.Geo.RecallCsy, basisAln.ID);

                // If strategy from "Keep_Segm" to "Create_Segm",  "ReferenceFeatures" have been added above this "Feature"
                if (f.needToUpdateBasissystemIDForReferences())
                {
                    foreach (var refF in f.ReferenceFeatures)
                    {
                        refF.Geo.RecallCsy = getAlnID(refF.Geo.RecallCsy, basisAln.ID);
                    }
                }

                // Update Pattern
                if (f.strategy.Pattern != null)
                    f.strategy.Pattern.Alignment = getAlnID(f.strategy.Pattern.Alignment, basisAln.ID);
            }

            foreach (var dim in measureRoutine.Dimensions)
            {
                dim.PrimaryDatum.AlignmentId = getAlnID(dim.PrimaryDatum.AlignmentId, basisAln.ID);
                dim.CsysMe = getAlnID(dim.CsysMe, basisAln.ID);
            }
        }
        #endregion

        public static MeasureRoutine PopulateAdditionalProperties(this MeasureRoutine measureRoutine, bool useLegacyDimensions, int gdtStandard)
        {
            CalypsoConverterImportPlanService.Logger.WriteLog("Populating Additional Properties...", LogType.Info);

            // Alignment IDs must be resolved first, because the property population below reads
            // them.
            measureRoutine.UpdateBasisSystemIDForFeaturesAndDimensions();

            // Populate Useful properties and references
            Util.PopulateFeatureAdditionalProperties(measureRoutine);
            Util.PopulateDimensionAdditionalProperties(measureRoutine, useLegacyDimensions, gdtStandard);

            return measureRoutine;
        }
    }
}
