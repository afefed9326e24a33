/*
 * Models a distance dimension and turns it into command objects for a PC-DMIS part program.
 * updateRelativeProperties runs first: it works out whether a feature radius is added or
 * subtracted, and rewrites symmetry and perpendicular-length dimensions as plain 2D or 3D
 * distances. createDimensionDependencies then returns prerequisite commands, such as workplane
 * changes, constructed points, alignments or a replacement angle. While doing so it updates the
 * shared CommandsCreator state that tracks the active workplane and alignment. CreateElement
 * finally picks the legacy 3D, 2D or location command from the resulting DimensionType.
 */
using CalypsoConverter.Services;
using System;
using System.Collections.Generic;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;

namespace CalypsoConverter.Models.Dimensions
{
    public class Distance : Dimension, IPcdCommandGenerator
    {
        /// <summary>
        /// Maps X, Y and Z to the axis identifiers used as RefFeature3Id or as an angle's second
        /// reference, e.g. X gives "XAXIS". No other AxisType has an entry, so indexing with one
        /// would throw KeyNotFoundException.
        /// </summary>
        static Dictionary<AxisType, String> AxisNameMap = new Dictionary<AxisType, string>()
        {
            {AxisType.X,"XAxis".ToUpper()},
            {AxisType.Y,"YAxis".ToUpper()},
            {AxisType.Z,"ZAxis".ToUpper()}
        };

        /// <summary>
        /// Set by setRadiusTypeForDistance when one side of a two-radius caliper distance has
        /// between type 0 and the other does not. handleDependenciesForDistanceCaliper reads it to
        /// add a cast point, so updateRelativeProperties must run first. Nothing here resets it to
        /// false.
        /// </summary>
        private bool RequiredCastPoint;

        public DistanceRadiusTypeEnum RadiusType { get; set; }

        /// <summary>
        /// True only for a polar caliper distance whose primary datum has a feature. PrimaryDatum
        /// itself must be non-null, or this throws.
        /// </summary>
        public override Boolean needsNewAlnCreatedWithDatums()
        {
            return (DimensionType == DimensionType.DistancePolarCaliper && this.PrimaryDatum.Feature != null);
        }

        /// <summary>
        /// Joins the datum feature's recall coordinate system and its ID with an underscore, e.g.
        /// recall "A1" and feature "PLN1" give "A1_PLN1". Assumes PrimaryDatum.Feature is set,
        /// which needsNewAlnCreatedWithDatums checks.
        /// </summary>
        public override string getAlignmentIdCreatedWithDatums()
        {
            if (this.DimensionType != DimensionType.DistancePolarCaliper)
            {
                return string.Empty;
            }

            return (this.PrimaryDatum.Feature.Geo.RecallCsy + "_" + this.PrimaryDatum.Feature.ID);
        }

        /// <summary>
        /// Returns null for any other dimension type or when getDatumFeatureList yields no
        /// features. Otherwise it returns a level-only alignment built on the datum features and
        /// referenced to the primary datum's recall system.
        /// </summary>
        public override FeatureAlignment createAlignmentWithDatums(string id)
        {
            if (this.DimensionType != DimensionType.DistancePolarCaliper)
            {
                return null;
            }

            var sysFeats = getDatumFeatureList();

            if (sysFeats.Count<1)
            {
                return null;
            }
            
            var alignment = new FeatureAlignment()
            {
                ID = id,
                RefSys = PrimaryDatum.Feature.Geo.RecallCsy,
                AlnFeatures = sysFeats,
                LevelOnly = true,
                
            };

            return alignment;
        }

        public override bool isLegacy()
        {
            return true;
        }

        /// <summary>
        /// True when either reference feature has a radius and its axis vector lines up with the
        /// dimension's X, Y or Z axis. Alignment means the absolute dot product exceeds
        /// Util.TwoDegreeCosin, so an opposite direction counts as well.
        /// </summary>
        private Boolean isRadiusFeatureVectorParallelToDimensionAxis()
        {
            if (this.AxisType != AxisType.X && this.AxisType != AxisType.Y && this.AxisType != AxisType.Z)
            {
                return false;
            }
                

            Vector refVec = null;

            switch (this.AxisType)
            {
                case AxisType.Z:
                    refVec = new Vector(0, 0, 1);
                    break;
                case AxisType.Y:
                    refVec = new Vector(0, 1, 0);
                    break;
                // Only X reaches the default, because the guard above has already returned for
                // every axis other than X, Y and Z.
                default:
                    refVec = new Vector(1, 0, 0);
                    break;
            }

            // Both reference features are dereferenced here; setRadiusTypeForDistance checks them
            // for null before calling.
            if (RefFeature1.hasRadius() && Math.Abs(refVec.dot(RefFeature1.Geo.vz)) > Services.Util.TwoDegreeCosin)
            {
                return true;
            }
            else if (RefFeature2.hasRadius() && Math.Abs(refVec.dot(RefFeature2.Geo.vz)) > Services.Util.TwoDegreeCosin)
            {
                return true;
            }

            return false;
        }

        /// <summary>
        /// Decides whether the radius of a round reference feature is added to or subtracted from
        /// the distance. It applies to caliper and polar caliper distances only; every other type
        /// keeps its RadiusType untouched.
        /// </summary>
        private void setRadiusTypeForDistance()
        {
            if (this.DimensionType != DimensionType.DistanceCaliper && this.DimensionType != DimensionType.DistancePolarCaliper)
            {
                return;
            }

            // Resetting to NO_RADIUS first means every early return below leaves no radius
            // adjustment.
            this.RadiusType = DistanceRadiusTypeEnum.NO_RADIUS;

            if (this.AxisType == AxisType.A)
            {
                return;
            }

            if (this.RefFeature1 == null || RefFeature2 == null)
            {
                return;
            }

            if (isRadiusFeatureVectorParallelToDimensionAxis())
            {
                return;
            }

            // A feature without a radius is always measured from its center, whatever between type
            // was read for it.
            if (!RefFeature1.hasRadius())
            {
                Ref1Between = DistanceBetweenTypes.Center;
            }

            if (!RefFeature2.hasRadius())
            {
                Ref2Between = DistanceBetweenTypes.Center;
            }

            // When both between types are 0, the radius type stays NO_RADIUS.
            if (Ref1Between == 0 && Ref2Between == 0)
            {
                return;
            }
            
            if (RefFeature1.hasRadius() && RefFeature2.hasRadius())
            {
                // A Minimum on one side paired with a Maximum on the other leaves NO_RADIUS.
                if ((Ref1Between == DistanceBetweenTypes.Minimum && Ref2Between == DistanceBetweenTypes.Maximum)
                    || (Ref1Between == DistanceBetweenTypes.Maximum && Ref2Between == DistanceBetweenTypes.Minimum))
                {
                    return;
                }
                else if ((Ref1Between == 0 && Ref2Between != 0) || (Ref1Between != 0 && Ref2Between == 0))
                {
                    this.RequiredCastPoint = true;
                    if (Ref1Between == 0)
                    {
                        this.RadiusType = Ref2Between == DistanceBetweenTypes.Minimum ? DistanceRadiusTypeEnum.SUB_RADIUS : DistanceRadiusTypeEnum.ADD_RADIUS;
                    }
                    else if (Ref2Between == 0)
                    {
                        this.RadiusType = Ref1Between == DistanceBetweenTypes.Minimum ? DistanceRadiusTypeEnum.SUB_RADIUS : DistanceRadiusTypeEnum.ADD_RADIUS;
                    }
                }
                else
                {
                    // Both sides are nonzero but not a min/max pair, so only Ref1Between decides:
                    // Minimum/Minimum gives SUB_RADIUS and Maximum/Maximum gives ADD_RADIUS.
                    this.RadiusType = Ref1Between == DistanceBetweenTypes.Minimum ? DistanceRadiusTypeEnum.SUB_RADIUS : DistanceRadiusTypeEnum.ADD_RADIUS;
                }
            }
            else if (RefFeature1.hasRadius() || RefFeature2.hasRadius())
            {
                if (Ref1Between == DistanceBetweenTypes.Maximum || Ref2Between == DistanceBetweenTypes.Maximum)
                {
                    this.RadiusType = DistanceRadiusTypeEnum.ADD_RADIUS;
                }
                else if (Ref1Between == DistanceBetweenTypes.Minimum || Ref2Between == DistanceBetweenTypes.Minimum)
                {
                    this.RadiusType = DistanceRadiusTypeEnum.SUB_RADIUS;
                }
            }
        }

        public override bool needCreateDimensionDependencies()
        {
            return true;
        }

        /// <summary>
        /// Chooses the workplane and, for X, Y or Z, sets the axis reference and a parallel
        /// orientation; e.g. AxisType.X gives RefFeature3Id "XAXIS" and workplane PlusY. D3
        /// switches the dimension to Distance3D and returns PlusZ. R clears the axis reference and
        /// takes the workplane from RefFeature1's vector when that feature exists.
        /// </summary>
        private CalypsoAxisType setWokrPlaneAndOrientationAccordingToAxisType()
        {
            CalypsoAxisType workPlane = CalypsoAxisType.PlusZ;
            switch (this.AxisType)
            {
                case AxisType.X:
                    this.RefFeature3Id = AxisNameMap[CalypsoConverter.Models.Dimensions.AxisType.X];
                    workPlane = CalypsoAxisType.PlusY;
                    this.Orient = Orientation.PAR;
                    break;
                case AxisType.Y:
                    this.RefFeature3Id = AxisNameMap[CalypsoConverter.Models.Dimensions.AxisType.Y];
                    workPlane = CalypsoAxisType.PlusZ;
                    this.Orient = Orientation.PAR;
                    break;
                case AxisType.Z:
                    this.RefFeature3Id = AxisNameMap[CalypsoConverter.Models.Dimensions.AxisType.Z];
                    workPlane = CalypsoAxisType.PlusX;
                    this.Orient = Orientation.PAR;
                    break;
                case AxisType.D3:
                    this.DimensionType = DimensionType.Distance3D;
                    break;
                case AxisType.R:{
                        this.RefFeature3Id = string.Empty;
                        if (RefFeature1 != null)
                        {
                            workPlane = Util.getWorkplaneFrom(RefFeature1.Geo.vz, true);
                        }
                    }
                    break;
                default:
                    this.RefFeature3Id = string.Empty;
                    break;
            }

            return workPlane;
        }

        private CalypsoAxisType getAxisInSameDirection(Features.Feature feat1, Features.Feature feat2)
        {
            var geo1 = feat1.Geo;
            var geo2 = feat2.Geo;

            if (Math.Abs(geo1.vz.I - geo2.vz.I) <= 0.000001)
            {
                return CalypsoAxisType.PlusX;
            }
            else if (Math.Abs(geo1.vz.J - geo2.vz.J) <= 0.000001)
            {
                return CalypsoAxisType.PlusY;
            }
            else if (Math.Abs(geo1.vz.K - geo2.vz.K) <= 0.000001)
            {
                return CalypsoAxisType.PlusZ;
            }

            return CalypsoAxisType.PlusZ;
        }

        /// <summary>
        /// Chooses the reference that best explains the nominal value. The candidates are the
        /// center offset along each of the workplane's two axes, and the center distance measured
        /// perpendicular to feat2's in-plane vector. The perpendicular one gives RefFeature2 with
        /// PERP, and an axis gives its name with PAR.
        /// </summary>
        private static void determineAxisForDimension(Features.Feature feat1, Features.Feature feat2, Dimension dimension,CalypsoAxisType workPlane)
        {
            // Values above 3 are reduced by 3, so that 1, 2 and 3 select the X-Y, Y-Z and X-Z
            // branches below. Any other value leaves the dimension unchanged.
            int workPlaneValue = (int)workPlane;

            if (workPlaneValue > 3)
            {
                workPlaneValue = workPlaneValue - 3;
            }

            var geo1 = feat1.Geo;
            var geo2 = feat2.Geo;

            Vector refVector = new Vector(geo2.vz);

            Point p1 = geo1.Center;
            Point p2 = geo2.Center;

            double fourCornerDistance = System.Math.Sqrt((p1.X - p2.X) * (p1.X - p2.X) + (p1.Y - p2.Y) * (p1.Y - p2.Y) + (p1.Z - p2.Z) * (p1.Z - p2.Z));

            if (workPlaneValue == 1)
            {
                //calculate oblique distance;
                refVector.K = 0;
                // In the X-Y plane the K part of feat2's vector is dropped before normalizing, so
                // d is the center offset along that in-plane direction.
                refVector.Normalize();

                double d = (p1.X - p2.X) * refVector.I + (p1.Y - p2.Y) * refVector.J;
                // The part of the distance left after removing d; a negative result is clamped to
                // 0. E.g. centers (0,0,0) and (3,4,0) with vector (1,0,0) give d = -3 and 25 - 9 =
                // 16, so the distance is 4.
                double obliqueDistance = fourCornerDistance * fourCornerDistance - d * d;
                obliqueDistance = Math.Abs((obliqueDistance > 0 ? Math.Sqrt(obliqueDistance) : 0) - dimension.value);

                double xDistance = Math.Abs(Math.Abs(geo1.Center.X - geo2.Center.X) - dimension.value);
                double yDistance = Math.Abs(Math.Abs(geo1.Center.Y - geo2.Center.Y) - dimension.value);

                // A candidate wins only if it beats both others by at least 1e-6; otherwise
                // nothing is set. In the example above with value 4, the oblique and Y deviations
                // are both 0 and tie, while X is off by 1, so no branch runs.
                if ((xDistance - obliqueDistance) >= 0.000001 && (yDistance - obliqueDistance) >= 0.000001)
                {
                    {
                        dimension.RefFeature3Id = dimension.RefFeature2Id;
                        dimension.Orient = Orientation.PERP;
                        return;
                    }
                }
                else if ((obliqueDistance - xDistance) >= 0.000001 && (yDistance - xDistance) >= 0.000001)
                {
                    dimension.RefFeature3Id = AxisNameMap[CalypsoConverter.Models.Dimensions.AxisType.X];
                    dimension.Orient = Orientation.PAR;
                    return;
                }
                else if ((obliqueDistance - yDistance) >= 0.000001 && (xDistance - yDistance) >= 0.000001)
                {
                    dimension.RefFeature3Id = AxisNameMap[CalypsoConverter.Models.Dimensions.AxisType.Y];
                    dimension.Orient = Orientation.PAR;
                    return;
                }

            }
            else if (workPlaneValue == 2)
            {
                //calculate oblique distance;
                refVector.I = 0;
                refVector.Normalize();

                double d = (geo1.Center.Z - geo2.Center.Z) * refVector.K + (geo1.Center.Y - geo2.Center.Y) * refVector.J;
                double obliqueDistance = fourCornerDistance * fourCornerDistance - d * d;
                obliqueDistance = Math.Abs((obliqueDistance > 0 ? Math.Sqrt(obliqueDistance) : 0) - dimension.value);

                double zDistance = Math.Abs(Math.Abs(geo1.Center.Z - geo2.Center.Z) - dimension.value);
                double yDistance = Math.Abs(Math.Abs(geo1.Center.Y - geo2.Center.Y) - dimension.value);

                if ((zDistance - obliqueDistance) >= 0.000001 && (yDistance - obliqueDistance) >= 0.000001)
                {
                    {
                        dimension.RefFeature3Id = dimension.RefFeature2Id;
                        dimension.Orient = Orientation.PERP;
                        return;
                    }

                }
                else if ((obliqueDistance - zDistance) >= 0.000001 && (yDistance - zDistance) >= 0.000001)
                {
                    dimension.RefFeature3Id = AxisNameMap[CalypsoConverter.Models.Dimensions.AxisType.Z];
                    dimension.Orient = Orientation.PAR;
                    return;
                }
                else if ((obliqueDistance - yDistance) >= 0.000001 && (zDistance - yDistance) >= 0.000001)
                {
                    dimension.RefFeature3Id = AxisNameMap[CalypsoConverter.Models.Dimensions.AxisType.Y];
                    dimension.Orient = Orientation.PAR;
                    return;
                }
            }
            else if (workPlaneValue == 3)
            {
                refVector.J = 0;
                // X-Z plane: the J part of the vector is dropped, and the X and Z offsets compete
                // with the oblique distance.
                refVector.Normalize();
                //calculate oblique distance;

                double d = (geo1.Center.Z - geo2.Center.Z) * refVector.K + (geo1.Center.X - geo2.Center.X) * refVector.I;
                double obliqueDistance = fourCornerDistance * fourCornerDistance - d * d;
                obliqueDistance = Math.Abs((obliqueDistance > 0 ? Math.Sqrt(obliqueDistance) : 0) - dimension.value);

                double xDistance = Math.Abs(Math.Abs(geo1.Center.X - geo2.Center.X) - dimension.value);
                double zDistance = Math.Abs(Math.Abs(geo1.Center.Z - geo2.Center.Z) - dimension.value);

                if ((xDistance - obliqueDistance) >= 0.000001 && (zDistance - obliqueDistance) >= 0.000001)
                {
                    {
                        dimension.RefFeature3Id = dimension.RefFeature2Id;
                        dimension.Orient = Orientation.PERP;
                        return;
                    }
                }
                else if ((obliqueDistance - xDistance) >= 0.000001 && (zDistance - xDistance) >= 0.000001)
                {
                    dimension.RefFeature3Id = AxisNameMap[CalypsoConverter.Models.Dimensions.AxisType.X];
                    dimension.Orient = Orientation.PAR;
                    return;
                }
                else if ((obliqueDistance - zDistance) >= 0.000001 && (xDistance - zDistance) >= 0.000001)
                {
                    dimension.RefFeature3Id = AxisNameMap[CalypsoConverter.Models.Dimensions.AxisType.Z];
                    dimension.Orient = Orientation.PAR;
                    return;
                }
            }
        }

        /// <summary>
        /// Returns None without touching the references when either feature is missing. Otherwise
        /// it derives the workplane from how the two feature vectors relate: same direction,
        /// perpendicular, opposite or other.
        /// </summary>
        private CalypsoAxisType setWokrPlaneAndAxisTypeForCartesianDistance()
        {
            CalypsoAxisType workPlane = CalypsoAxisType.None;
            if (this.RefFeature1 == null || RefFeature2 == null)
            {
                return workPlane;
            }

            var feat1 = RefFeature1;
            var feat2 = RefFeature2;
            if (feat1.isInSameDirectionWith(feat2))
            {
                workPlane = Util.getWorkplaneFrom(feat1.Geo.vz, true);
                if (!feat1.isRotory() && !feat2.isRotory())
                {
                    workPlane = Util.GetCoodAxisPerpendicularTo(workPlane);
                }
                
            }
            else if (feat1.isPerpendicularTo(feat2))
            {
                {
                    workPlane = this.getAxisInSameDirection(feat1, feat2);
                }
            }
            else if (feat1.isOppositeTo(feat2))
            {
                {
                    workPlane = this.getAxisInSameDirection(feat1, feat2);
                }
            }
            else
            {
                workPlane = Util.getWorkplaneFrom(feat1.Geo.vz, true);
            }

            // A nonzero datum orientation takes precedence: the datum becomes the axis reference
            // and determineAxisForDimension is skipped.
            if (PrimaryDatum.Orientation != 0)
            {
                this.RefFeature3Id = PrimaryDatum.ID;
                this.Orient = PrimaryDatum.Orientation;
            }
            else
            {
                Distance.determineAxisForDimension(feat1, feat2, this, workPlane);
            }


            return workPlane;
        }

        /// <summary>
        /// True when some component of vec exceeds Util.TwoDegreeCosin in magnitude, so vec lies
        /// close to a coordinate axis in either direction.
        /// </summary>
        private static bool isVectorParallelToSysPlaneVector(Vector vec)
        {
            return (System.Math.Max(System.Math.Max(Math.Abs(vec.I),Math.Abs(vec.J)),Math.Abs(vec.K)) > Util.TwoDegreeCosin);
        }

        /// <summary>
        /// Handles 2D polar distances and returns an empty list when there is no primary datum
        /// feature. It first switches the workplane to the one given by the datum's vector. Then,
        /// unless RefFeature1's vector already lies along a coordinate axis, it adds a constructed
        /// pierce point of RefFeature1 through the datum.
        /// </summary>
        private List<IPcdCommandGenerator> setWokrPlaneAndCreateRequiredPointFor2DPolarDistance()
        {
            var rtn = new List<IPcdCommandGenerator>();
            if (this.PrimaryDatum.Feature == null)
            {
                return rtn;
            }

            var datumFeat = this.PrimaryDatum.Feature;
            var workPlane = Util.getWorkplaneFrom(datumFeat.Geo.vz, true);
            // CommandsCreator.ActiveWorkPlane is shared state. A WorkPlane command is emitted only
            // when the plane changes, and the state is updated together with it, so later
            // dimensions neither repeat nor skip the switch.
            if (workPlane != 0 && CommandsCreator.ActiveWorkPlane != workPlane)
            {
                CommandsCreator.ActiveWorkPlane = workPlane;
                rtn.Add(new WorkPlane() { Type = workPlane});
            }

            this.RefFeature3Id = string.Empty;

            var refFaet = this.RefFeature1;
            if (Distance.isVectorParallelToSysPlaneVector(refFaet.Geo.vz))
            {
                return rtn;
            }

            // E.g. RefFeature1Id "CYL1" gives the point "CYL1_Point". That point then replaces
            // RefFeature1Id, so the distance is measured from it.
            var feat = new Features.Feature()
            {
                FeatureType = FeatureType.Point,
                Template = new Features.Template() { CreationMethod = CreationMethod.Constructed },
                ID = this.RefFeature1Id + "_Point",
                strategy = new Features.Strategy() { type = StrategyType.Pierce, UserDefinedTheos = false },
                Geo = new Features.Geo() { CoordinateType = refFaet.Geo.CoordinateType },
            };

            feat.ReferenceFeatures = new List<Features.Feature>() { datumFeat, refFaet };

            rtn.Add(feat);
            this.RefFeature1Id = feat.ID;
            return rtn;
        }

        /// <summary>
        /// Builds the projected angle that replaces an A-axis caliper distance, measured from the
        /// given line to a coordinate axis chosen by RefFeature1's workplane. PlusX uses the Y
        /// axis, PlusY the Z axis and PlusZ the X axis; any other workplane leaves the second
        /// reference empty.
        /// </summary>
        private Angle convert2DDistanceToAngle(String ref1Id)
        {
            var angle = new Angle();
            angle.DimensionType = DimensionType.ProjectedAngle;
            angle.RefFeature1Id = ref1Id;
            var workPlane = Util.getWorkplaneFrom(this.RefFeature1.Geo.vz, true);
            String refFeat2Id = string.Empty;
            switch (workPlane)
            {
                case CalypsoAxisType.PlusX:
                    refFeat2Id = AxisNameMap[AxisType.Y];
                    break;
                case CalypsoAxisType.PlusY:
                    refFeat2Id = AxisNameMap[AxisType.Z];
                    break;
                case CalypsoAxisType.PlusZ:
                    refFeat2Id = AxisNameMap[AxisType.X];
                    break;
            }

            angle.RefFeature2Id = refFeat2Id;
            angle.ToOrFrom = DimensionToOrFromEnum.TO;
            angle.SupplementalAngleForcedToTrue = true;
            return angle;
        }

        /// <summary>
        /// Builds an alignment levelled to RefFeature1's axis and makes it the active one. This
        /// happens only when that axis tilts more than two degrees from the nearest workplane axis;
        /// otherwise it returns null and changes nothing. Workplanes missing from
        /// calypsoAxisTypeVectorMap fall back to +Z.
        /// </summary>
        private CoordinateSystem createLevelAignmentToCylinderAxis()
        {
            var axisType = Util.getWorkplaneFrom(this.RefFeature1.Geo.vz, true);
            var axesVec = Util.calypsoAxisTypeVectorMap.ContainsKey(axisType)?Util.calypsoAxisTypeVectorMap[axisType] : new Vector(0,0,1);
            double cosin = Math.Cos(2 * Math.PI / 180);
            if (Math.Abs(axesVec.dot(this.RefFeature1.Geo.vz)) > cosin)
            {
                return null;
            }

            var cs = new CoordinateSystem()
            {
                ID = this.ID + "_Aln",
                refsys = CommandsCreator.activeAln,
                spatial_axis = axisType,
                spatial_rotation_feature = this.RefFeature1.ID
            };

            // From here on CommandsCreator.activeAln holds this alignment's id, just as the refsys
            // above took the previous one.
            CommandsCreator.activeAln = cs.ID;
            return cs;
        }

        /// <summary>
        /// Builds a constructed point with a CAST strategy on refFeat, in the given coordinate
        /// type.
        /// </summary>
        private Features.Feature createCastPointInCoordinate(string id, Features.Feature refFeat, CoordinateTypeEnum coordType)
        {
            return new Features.Feature()
            {
                ID = id,
                FeatureType = FeatureType.Point,
                Template = new Features.Template() { CreationMethod = CreationMethod.Constructed },
                strategy = new Features.Strategy() { type = StrategyType.CAST, UserDefinedTheos = false },
                ReferenceFeatures = new List<Features.Feature>() { refFeat },
                Geo = new Features.Geo() { CoordinateType = coordType }
            };
        }

        /// <summary>
        /// Used when RequiredCastPoint is set. The side whose between type is 0 is swapped for a
        /// cast point named ID + "_CastPnt", e.g. "DIST1_CastPnt", matching the side
        /// setRadiusTypeForDistance left without a radius adjustment.
        /// </summary>
        private Features.Feature updateRefFeatureWithCastPointFor2DDistance()
        {
            var newFeatID = this.ID + "_CastPnt";
            Features.Feature feat = null;
            if (Ref1Between == 0)
            {
                feat = createCastPointInCoordinate(newFeatID, this.RefFeature1, this.RefFeature1.Geo.CoordinateType);
                this.RefFeature1Id = newFeatID;
            }
            else
            {
                feat = createCastPointInCoordinate(newFeatID, this.RefFeature2, this.RefFeature2.Geo.CoordinateType);
                this.RefFeature2Id = newFeatID;
            }

            return feat;
        }

        /// <summary>
        /// Caliper distances on axis A are replaced; handleDependenciesForDistanceCaliper emits the
        /// line and angle for them.
        /// </summary>
        public override bool hasToBeReplaced()
        {
            return (this.DimensionType == DimensionType.DistanceCaliper && this.AxisType == AxisType.A);
        }

        /// <summary>
        /// Emits caliper prerequisites in this order. For axis A it adds a line through both
        /// features, then the replacement angle that references that line. Otherwise it adds a
        /// cylinder alignment when both features are cylinders, then a workplane change if needed,
        /// then the cast point.
        /// </summary>
        private List<IPcdCommandGenerator> handleDependenciesForDistanceCaliper()
        {
            var list = new List<IPcdCommandGenerator>();
            if (this.AxisType == AxisType.A)
            {
                var newLineFeatID = this.ID + "_Line";

                list.Add(CommandsCreator.CreateConstructedLine(newLineFeatID, this.RefFeature1, this.RefFeature2, this.RefFeature1.Geo.CoordinateType, this.RefFeature1.Geo.RecallCsy));
                list.Add(this.convert2DDistanceToAngle(newLineFeatID));
            }
            else
            {
                if (this.RefFeature1.FeatureType == FeatureType.Cylinder && this.RefFeature2.FeatureType == FeatureType.Cylinder)
                {
                    var cs = this.createLevelAignmentToCylinderAxis();
                    if (cs != null)
                    {
                        list.Add(cs);
                    }
                }

                CalypsoAxisType workPlane = this.setWokrPlaneAndOrientationAccordingToAxisType();
                if (workPlane != 0 && CommandsCreator.ActiveWorkPlane != workPlane)
                {
                    CommandsCreator.ActiveWorkPlane = workPlane;
                    list.Add(new WorkPlane() { Type = workPlane});
                }

                if (this.RequiredCastPoint)
                {
                    var feat = this.updateRefFeatureWithCastPointFor2DDistance();
                    if (feat != null)
                    {
                        list.Add(feat);
                    }
                }
            }

            return list;
        }

        /// <summary>
        /// Dispatches on DimensionType. The caliper and 2D polar branches add their own workplane
        /// commands, so workPlane stays None for them. Other dimension types add nothing besides
        /// the shared workplane check below.
        /// </summary>
        override public List<IPcdCommandGenerator> createDimensionDependencies(MeasureRoutine measureRoutine)
        {
            CalypsoAxisType workPlane = CalypsoAxisType.None;
            var list = new List<IPcdCommandGenerator>();

            switch (this.DimensionType)
            {
                case DimensionType.DistancePolarCaliper:
                    workPlane = CalypsoAxisType.PlusZ;
                    break;
                case DimensionType.DistanceCaliper:
                        var cmdList = this.handleDependenciesForDistanceCaliper();
                        list.AddRange(cmdList);
                    break;
                case DimensionType.Distance2D:
                    workPlane = this.setWokrPlaneAndOrientationAccordingToAxisType();
                    break;
                case DimensionType.DistanceCartesian:
                    workPlane = this.setWokrPlaneAndAxisTypeForCartesianDistance();
                    break;
                case DimensionType.Distance2D_POLAR:
                    list.AddRange(this.setWokrPlaneAndCreateRequiredPointFor2DPolarDistance());
                    break;
            }

            if (workPlane != 0 && CommandsCreator.ActiveWorkPlane != workPlane)
            {
                CommandsCreator.ActiveWorkPlane = workPlane;
                list.Add(new WorkPlane() { Type = workPlane});
            }

            return list;
        }

        /// <summary>
        /// Turns a perpendicular length into the shortest 3D distance. When RefFeature1 is built
        /// from exactly two features, those two become the references, e.g. a feature made of PLN1
        /// and CIR1 yields references PLN1 and CIR1.
        /// </summary>
        private void updateParametersForPerpendicularLength()
        {
            if (this.DimensionType != DimensionType.PerpendicularLength)
            {
                return;
            }

            this.DimensionType = DimensionType.Distance3D;
            this.Shortest = true;
            if (this.RefFeature1 != null && this.RefFeature1.ReferenceFeatures != null && this.RefFeature1.ReferenceFeatures.Count == 2)
            {
                this.RefFeature1Id = this.RefFeature1.ReferenceFeatures[0].ID;
                this.RefFeature2Id = this.RefFeature1.ReferenceFeatures[1].ID;
            }
        }

        /// <summary>
        /// A symmetry dimension given as one feature built from two references is rewritten to
        /// measure between those two. A plane gives Distance2D and anything else Distance3D; in all
        /// other cases the type stays DistanceSymmetry.
        /// </summary>
        private void updateParametersForDistanceSymmetry()
        {
            if (this.DimensionType != DimensionType.DistanceSymmetry)
            {
                return;
            }

            if (RefFeature1 != null && RefFeature2 == null && RefFeature1.ReferenceFeatures != null && RefFeature1.ReferenceFeatures.Count == 2)
            {
                this.RefFeature1Id = this.RefFeature1.ReferenceFeatures[0].ID;
                this.RefFeature2Id = this.RefFeature1.ReferenceFeatures[1].ID;
                this.DimensionType = (RefFeature1.FeatureType == FeatureType.Plane) ? DimensionType.Distance2D : DimensionType.Distance3D;
            }
        }

        /// <summary>
        /// Must run before createDimensionDependencies, which reads the RadiusType,
        /// RequiredCastPoint, references and dimension type set here.
        /// </summary>
        override public void updateRelativeProperties()
        {
            this.setRadiusTypeForDistance();
            this.updateParametersForDistanceSymmetry();
            this.updateParametersForPerpendicularLength();
        }

        /// <summary>
        /// Tolerances are adjusted against the part program first. The 3D and polar caliper types
        /// map to the legacy 3D distance and the 2D family to the legacy 2D distance. Any other
        /// type goes to the legacy location command, with this cast to Location through Dimension.
        /// </summary>
        Element IPcdCommandGenerator.CreateElement(PCDLRN.PartProgram prg)
        {
            this.adjustTolerances(prg);
            Element elem = null;

            switch (this.DimensionType)
            {
                case DimensionType.Distance3D:
                case DimensionType.DistancePolarCaliper:
                    elem = PcDmisCommands.CreateLegacy3DDistance(this);
                    break;
                case DimensionType.Distance2D:
                case DimensionType.Distance2D_POLAR:
                case DimensionType.DistanceCartesian:
                case DimensionType.DistanceSymmetry:
                case DimensionType.DistanceCaliper:
                    elem = PcDmisCommands.CreateLegacy2DDistance(this);
                    break;
                default:
                    elem = PcDmisCommands.CreateLegacyLocation((Location)(Dimension)this);
                    break;
            }

            return elem;
        }
    }
}
