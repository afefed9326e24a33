using CalypsoConverter.Models;
using CalypsoConverter.Models.Features;
using System.Linq;
using System.Collections.Generic;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;
using Feature = CalypsoConverter.Models.Features.Feature;

namespace CalypsoConverter.Services
{
    public partial class FeatureAlignment: Element
    {
        public FeatureAlignment(string id, string refSys, List<Feature> inAlnFeatures, List<string> inRefFeatures)
        {
            // A null or empty feature list leaves the alignment null, and Create then returns
            // null.
            if (inAlnFeatures == null || inAlnFeatures.Count < 1) 
                alignment = null;
            else
            { 
                alignment = new Alignment()
                {
                    ID = id,
                    IsListed = true,
                    RecallAlignmentID = string.IsNullOrEmpty(refSys)? "STARTUP": refSys,
                    AlignActions = new List<AlignAction>()
                };
            }
            // The lists are stored as passed. Create reads alnFeatures by index and the best-fit
            // steps read refFeatures in order.
            alnFeatures = inAlnFeatures;
            refFeatures = inRefFeatures;
        }


        // Create Best-FIT 2D action
        private AlignByBestfit2D createBf2dAln(AutofitConstraintEnum afConstraint)
        {
            // The fit is an RMS fit with a 0.01 deviation threshold and the IDs hidden.
            var bf2dAln = new AlignByBestfit2D
            {
                AutofitConstraint = afConstraint,
                BestFitMathType = AlignBesifitMathTypeEnum.LEAST_SQR,
                DeviationThreshold = 0.01,
                ShowIDs = false,
                FeatureList = new List<BestfitAlignFeature>()
            };

            // Each reference feature ID becomes one best-fit entry in list order. An empty list
            // yields a best-fit with no features.
            foreach (var refFeat in refFeatures)
            {
                //align features
                bf2dAln.FeatureList.Add(new BestfitAlignFeature()
                {
                    FeatureID = refFeat
                });
            }
            return bf2dAln;
        }

        // Create alignment with Best-FIT User  action
        private AlignByBestfitUser createBfUserAln(ConstrainTranslationEnum constraint1)
        {
            var bfUserAln = new AlignByBestfitUser
            {
                UserfitConstraint1 = constraint1,
                UserfitConstraint2 = ConstrainRotationEnum.ALL,
                DeviationThreshold = 0.01,
                ShowIDs = false,
            };

            // The reference features are taken in the same order as for the 2D fit, with every
            // rotation left to the fit.
            foreach (var refFeat in refFeatures)
            {
                //align features
                bfUserAln.FeatureList.Add(new BestfitAlignFeature() { FeatureID = refFeat, });
            }
            return bfUserAln;
        }


        #region rule functions

        // Is able to make level feature
        private bool canBeLevelFeature(Feature feature) =>
                    feature.FeatureType == FeatureType.Plane ||
                    feature.FeatureType == FeatureType.Cylinder ||
                    feature.FeatureType == FeatureType.Line3d ||
                    feature.FeatureType == FeatureType.Cone;

        // Is able to make rotation
        private bool canBeRotateFeature(Feature feature, Feature levelFeature) =>
                    (canBeLevelFeature(feature) || feature.FeatureType == FeatureType.Line) &&
                    !Util.AreVectorsParallel(feature.Geo.vz, levelFeature.Geo.vz);


        // Is able to make origin XY
        private bool canBeOriginXYFeature(Feature feature) =>
                    feature.FeatureType == FeatureType.Cylinder ||
                    feature.FeatureType == FeatureType.Line3d ||
                    feature.FeatureType == FeatureType.Cone;

        // Is able to make origin Z
        private bool canBeOriginZFeature(Feature feature) =>
                    feature.FeatureType == FeatureType.Plane ||
                    feature.FeatureType == FeatureType.Sphere ||
                    feature.FeatureType == FeatureType.Cone;

        // Is able to make origin Y
        private bool canBeOriginYFeature(Feature feature) =>
                    feature.FeatureType == FeatureType.Cone ||
                    feature.FeatureType == FeatureType.Circle ||
                    feature.FeatureType == FeatureType.Line ||
                    feature.FeatureType == FeatureType.Line3d ||
                    feature.FeatureType == FeatureType.Cylinder ||
                    feature.FeatureType == FeatureType.Sphere;

        // Is able to make origin X
        private bool canBeOriginXFeature(Feature feature) =>
                    feature.FeatureType == FeatureType.Point ||
                    feature.FeatureType == FeatureType.Circle ||
                    feature.FeatureType == FeatureType.Cylinder ||
                    feature.FeatureType == FeatureType.Sphere ||
                    feature.FeatureType == FeatureType.Cone;

        #endregion

        #region action functions

        // Translate by level feature 
        private List<AlignAction> createTranslateActionsWithLevelFeature(Feature r1Feat)
        {
            var actions = new List<AlignAction>();
            // A plane only fixes the height, so it gives the Z origin alone. The axial level
            // features fix X and Y instead.
            if (r1Feat.FeatureType == FeatureType.Plane)
            {
                // normal to z axis
                actions.Add(new AlignByTranslate(NormalAxisType.ZAXIS, r1Feat.ID));
                t3Done = true;
            }
            else
            {
                // normal to x axis
                actions.Add(new AlignByTranslate(NormalAxisType.XAXIS, r1Feat.ID));
                t2Done = true;
                // normal to y axis
                actions.Add(new AlignByTranslate(NormalAxisType.YAXIS, r1Feat.ID));
                t1Done = true;
                // if there are not low restriction, for example Cone
                if (r1Feat.FeatureType == FeatureType.Cone)
                {
                    // normal to z axis
                    actions.Add(new AlignByTranslate(NormalAxisType.ZAXIS, r1Feat.ID));
                    t3Done = true;
                }
            }
            return actions;
        }

        // Translate by common feature
        private List<AlignAction> createTranslateActionsWithCommonFeature(Feature feature)
        {
            var actions = new List<AlignAction>();

            // Wtih Z done
            if (t3Done)
            {
                // with none x, y
                if (!t1Done && !t2Done)
                {
                    // can be origin XY
                    if (canBeOriginXYFeature(feature))
                    {
                        // normal to x axis
                        actions.Add(new AlignByTranslate(NormalAxisType.XAXIS, feature.ID));
                        t2Done = true;
                        // normal to y axis
                        actions.Add(new AlignByTranslate(NormalAxisType.YAXIS, feature.ID));
                        t1Done = true;
                    }
                }
                // with y
                else if (t1Done && !t2Done)
                {
                    // can be origin Y
                    if (canBeOriginYFeature(feature))
                    {
                        // normal to x axis
                        actions.Add(new AlignByTranslate(NormalAxisType.XAXIS, feature.ID));
                        t2Done = true;
                    }
                }
                // with x
                else if (!t1Done && t2Done)
                {
                    // can be origin X
                    if (canBeOriginXFeature(feature))
                    {
                        // normal to y axis
                        actions.Add(new AlignByTranslate(NormalAxisType.YAXIS, feature.ID));
                        t1Done = true;
                    }
                }
            }
            // none z
            else
            {
                // can be origin Z
                if (canBeOriginZFeature(feature))
                {
                    // normal to z axis
                    actions.Add(new AlignByTranslate(NormalAxisType.ZAXIS, feature.ID));
                    t3Done = true;
                }
            }
            return actions;
        }
        #endregion

        // create Best-FIT user align for features > 3
        private List<AlignAction> createRestActions()
        {
            var actions = new List<AlignAction>();

            // If we have r2 defined
            if (r2Done)
            {
                // r2, none translated
                if (!t3Done)
                {
                    // constraint rotation x, y, z 
                    actions.Add(createBfUserAln(ConstrainTranslationEnum.ZONLY));
                }
                // none translated
                else if (!t1Done && !t2Done)
                {
                    // constraint rotation x, y, translate z, an1, an2, an3 
                    actions.Add(createBf2dAln(AutofitConstraintEnum.TRANSONLY));
                }
                // x translated
                else if (!t1Done && t2Done)
                {
                    // constraint rotation x, y, translate z, y, an1, an2, an3 
                    actions.Add(createBfUserAln(ConstrainTranslationEnum.YANDZ));
                }
                // y translated
                else if (t1Done && !t2Done)
                {
                    // constraint rotation x, y, translate z, x, an1, an2, an3 
                    actions.Add(createBfUserAln(ConstrainTranslationEnum.ZANDX));
                }
            }
            // not r2
            else
            {
                // not all translated
                if (!t1Done || !t2Done || !t3Done)
                {
                    // constraint z, an1, an2, an3 
                    actions.Add(createBf2dAln(AutofitConstraintEnum.ROTANDTRANS));
                }
                else
                {
                    // constraint z, xy, an1, an2, an3 
                    actions.Add(createBf2dAln(AutofitConstraintEnum.ROTONLY));
                }
            }
            return actions;
        }


        // Create alignment using of two option
        // 1 - only level
        // 2 - level + leftover
        public Alignment Create()
        {
            // if alignment undefined or first feature cannot be level
            if (alignment == null)
                return null;

            // The translation flags are cleared on every call because the translate and best-fit
            // steps below decide what to add from them. Here t1Done marks the Y translate and
            // t2Done the X translate.
            t1Done = false;
            t2Done = false;
            t3Done = false;
            // The first feature must be a plane, cylinder, 3D line or cone to level on. Otherwise
            // nothing is produced, and this check runs before any action is added.
            if (!canBeLevelFeature(alnFeatures[0]))
                return null;

            // normal to z axis
            alignment.AlignActions.Add(new AlignByLevel(AxisType.ZPLUS, alnFeatures[0].ID));
            // LevelOnly returns after just the level action, with no origins and no best-fit step.
            if (LevelOnly)
                return alignment;

            alignment.AlignActions.AddRange(createTranslateActionsWithLevelFeature(alnFeatures[0])); ;

            // if no leftover features alignment works one Best-FIT action
            if (alnFeatures.Count < 2)
            {
                // Best-FIT 2D
                alignment.AlignActions.Add(createBf2dAln(AutofitConstraintEnum.ROTANDTRANS));
                return alignment;
            }

            // can r2 rotate
            if (!canBeRotateFeature(alnFeatures[1], alnFeatures[0]))
                // rotate feature cannot be r2, paying attionton translated z
                alignment.AlignActions.AddRange(createTranslateActionsWithCommonFeature(alnFeatures[1]));
            else
            {
                // x normal to z axis
                alignment.AlignActions.Add(new AlignByRotate(AxisType.XPLUS, AxisType.ZPLUS, alnFeatures[1].ID));
                // r2 done
                r2Done = true;
                // if feature heave low restriction, for example Cone, 
                if (!t1Done && alnFeatures[1].FeatureType != FeatureType.Plane)
                {
                    // y normal to x axis
                    alignment.AlignActions.Add(new AlignByTranslate(NormalAxisType.YAXIS, alnFeatures[1].ID));
                    t1Done = true;
                }
            }
            if (alnFeatures.Count > 2)
            {
                // can z1 rotate
                if (!r2Done && canBeRotateFeature(alnFeatures[2], alnFeatures[0]))
                {
                    // x normal to z axis
                    alignment.AlignActions.Add(new AlignByRotate(AxisType.XPLUS, AxisType.ZPLUS, alnFeatures[2].ID));
                    r2Done = true;
                }
                // anpaying attionton translated xyz
                alignment.AlignActions.AddRange(createTranslateActionsWithCommonFeature(alnFeatures[2]));
            }
            
            // With two or more features, a best-fit step always closes the alignment. It may be
            // empty when none of the flag combinations in createRestActions matches.
            alignment.AlignActions.AddRange(createRestActions());

            return alignment;
        }
    }
}
