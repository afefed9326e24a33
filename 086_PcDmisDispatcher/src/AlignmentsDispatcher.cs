/*
 * Turns alignment instructions into alignment elements, and offers helpers that build alignments,
 * add level, translate, rotate and 3D best-fit actions, and create save or recall commands.
 * CreateAlignment picks a builder from the instruction's EntryPointName. The static path first
 * parses the offset and row-major matrix into the shared trans and rot fields, then builds a
 * recall alignment from them, named with the shared counter. Because these fields are static,
 * their values carry over between calls until overwritten, and ResetCounter restarts naming at
 * aln1.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_0;
using PcDmisDispatcher.Alignments;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using PcDmisDispatcher.Extensions;
using PcDmisDispatcher.Features;
using PcDmisDispatcher.Enum;
using RalvoLio.Models;

namespace PcDmisDispatcher
{
    public static class AlignmentsDispatcher
    {
        /// <summary>
        /// Numbers the static alignments: each non-identity static alignment takes the current
        /// value and then increments it, so names run aln1, aln2 and so on until ResetCounter is
        /// called.
        /// </summary>
        private static int counter = 1;
        /// <summary>
        /// Offset and rotation values written by getInstructionProperties and read by
        /// CreateRecallAlignment(string); they hold the values from the last parsed instruction.
        /// </summary>
        private static List<double> trans;
        private static List<double> rot;

        public static void ResetCounter()
        {
            counter = 1;
        }

        public static bool isAlignment(Element command)
        {
            if (command is RecallAlignment _ || command is Alignment) return true;
            return false;
        }

        public static bool is3DBestfit(Element command)
        {
            if (!isAlignment(command)) return false;

            // A RecallAlignment passes isAlignment but fails this cast, so it gives false; the
            // result is true only when some non-null action is an AlignByBestfit3D.
            var align = command as Alignment;
            if (align == null) return false;

            var alignActions = align.AlignActions;
            if (alignActions == null) return false;

            foreach (AlignAction action in alignActions)
            {
                if (action == null) continue;
                if (action is AlignByBestfit3D)
                    return true;
            }
            return false;
        }

        /// <summary>
        ///  Static Alignment, Recall Alignment, 3D Best Fit Alignment. Use setup from associated assest.
        /// </summary>
        /// <param name="instruction"></param>
        /// <param name="refGuids"></param>
        /// <returns></returns>
        public static Element CreateAlignment(ISdcMetILInstruction instruction, List<string> refGuids)
        {
            Element newAlignment = null;
            string entry = instruction.AdditionalParameters.GetValueFromKey("EntryPointName");
            if (entry == null) return null;
            // The looked-up value still carries its JSON quotes, so each comparison includes them;
            // an unknown entry name falls through and yields null.
            if (entry.Equals("\"StaticAlignment\""))
            {
                newAlignment = CreateStaticAlignment(instruction);
            }
            else if (entry.Equals("\"RecallAlignment\""))
            {
                newAlignment = CreateRecallAlignment(instruction);
            }
            else if (entry.Equals("\"CalculateFeatureAlignment\""))
            {
                newAlignment = Create3DBestFitAlignment(refGuids, false);
            }
            else if (entry.Equals("\"CalculateManualFeatureAlignment\""))
            {
                newAlignment = Create3DBestFitAlignment(refGuids, true);
            }

            return newAlignment;
        }

        private static Element CreateStaticAlignment(ISdcMetILInstruction instruction)
        {
            Element element = null;
            // Returns null, without using up a counter value, when the transform matches the
            // identity pattern. Otherwise the recall alignment is named aln plus the counter: the
            // first gives aln1 and leaves counter at 2.
            if (getInstructionProperties(instruction)) element = CreateRecallAlignment("aln" + (counter++).ToString());
            return element;

        }
        private static bool getInstructionProperties(ISdcMetILInstruction instruction)
        {
            // Offset is deserialized as a Point3 and RowMajorValues as a JSON string array; if
            // fewer than nine values parse, matrix is null and the indexing below throws.
            Point3 translation = JsonConvert.DeserializeObject<Point3> (instruction.AdditionalParameters.GetValueFromKey("Offset"));
            List<double> matrix = GetMatrixFromObject(JsonConvert.DeserializeObject<List<string>>(instruction.AdditionalParameters.GetValueFromKey("RowMajorValues")));
            // The shared fields are written before the identity check, so they are updated even
            // when this method returns false.
            trans = new List<double> { translation[0], translation[1], translation[2] };
            rot = matrix;
            // Packs offset and matrix values into twelve numbers for comparison with the fixed
            // pattern in IsEqualToIdentity; true means the transform is not the identity.
            return !IsEqualToIdentity(new double[] { translation[0], matrix[0], matrix[3], matrix[6], translation[1], matrix[1], matrix[4], matrix[7], translation[2], matrix[3], matrix[5], matrix[8] });
        }
        private static Element CreateRecallAlignment(string displayName)
        {
            // Depends on trans and rot having been set by a preceding getInstructionProperties
            // call; writeBeforeRecall is set on every element built here.
            return new RecallAlignment(displayName, trans, rot) { writeBeforeRecall = true };
        }
        private static Element CreateRecallAlignment(ISdcMetILInstruction instruction)
        {
            Element element = null;
            
            // - find the associated ALN asset id
            string associatedAssetFieldValue = instruction.AdditionalParameters.GetValueFromKey("AssetId");
            
            // Any exception while building the recall element is swallowed, and null is returned.
            try
            {
                string assetIdStr = Convert.ToString(associatedAssetFieldValue);
                // Recalls the asset id as an external file name, with an empty ID.
                element = RecallAlignment("", assetIdStr, AlignIntExtTypeEnum.External);
            }
            catch (Exception)
            {
                element = null;
            }
            return element;
        }
        private static Element Create3DBestFitAlignment(List<string> refGuids, bool isManual)
        {
            // With no reference features there is nothing to fit, so null is returned; a null list
            // would throw here.
            if (refGuids.Count == 0) return null;
            Element element = new Alignment() { ID = "", IsListed = true, AlignActions = new List<AlignAction>(), IsManual = isManual };
            AddBestfit3DAlignmentAction(ref element, refGuids);
            return element;
        }
        private static List<double> GetMatrixFromObject(object obj)
        {
            List<double> ret = null;
            // Input that is not enumerable gives null.
            if (obj is System.Collections.IEnumerable)
            {
                ret = new List<double>();
                foreach (var r in (System.Collections.IEnumerable)obj)
                {
                    double dummy;
                    // Each item is parsed from its ToString text as an invariant-culture float
                    // that allows thousands separators, so "1,000" becomes 1000; if that fails, an
                    // integer parse in the current culture is tried.
                    bool isNumber = double.TryParse(r.ToString(), NumberStyles.Float | NumberStyles.AllowThousands, CultureInfo.InvariantCulture, out dummy);
                    if (!isNumber)
                    {
                        int dummyInt;
                        isNumber = int.TryParse(r.ToString(), out dummyInt);
                        dummy = dummyInt;
                    }
                    // Items that parse neither way are dropped silently, which shifts the
                    // positions of later values.
                    if (isNumber) ret.Add(dummy);
                }
                // Fewer than nine numbers cannot fill a 3x3 matrix, so null is returned; extra
                // numbers are kept. For example, the strings "1","0","0","0","1","0","0","0","1"
                // give nine doubles.
                if (ret.Count < 9) return null;
            }
            return ret; 
        }
        #region PUBLIC_METHODS
        public static Element CreateAlignment(string id, string recallAlignId)
        {
            // Starts with an empty action list; the Add*AlignmentAction helpers below append to it
            // in the order they are called.
            return new Alignment() { ID = id, RecallAlignmentID = recallAlignId, IsListed = true, AlignActions = new List<AlignAction>() };
        }

        public static void AddLevelAlignmentAction(ref Alignment alignment, AxisType axisType, string refFeatureLevel)
        {
            var action = new AlignByLevel()
            {
                AxisLeveled = axisType,
                FeatureLeveledTo = refFeatureLevel
            };
            alignment.AlignActions.Add(action);
        }

        public static void AddTransAlignmentAction(ref Alignment alignment, NormalAxisType axisType, string refFeaturTrans)
        {
            var action = new AlignByTranslate()
            {
                AxisTranslatedAlong = axisType,
                FeatureTranslatedTo = refFeaturTrans,
            };
            alignment.AlignActions.Add(action);
        }

        public static void AddRotateAlignmentAction(ref Alignment alignment, AxisType axisRotatedAbout, AxisType axisRotated, string refFeatureRotate)
        {
            var action = new AlignByRotate()
            {
                AxisRotatedAbout = axisRotatedAbout,
                AxisRotated = axisRotated,
                FeatureRotatedTo = refFeatureRotate,
            };
            alignment.AlignActions.Add(action);
        }

        /// <summary>
        /// The Element passed in must be an Alignment, because it is cast before the action is
        /// appended; Create3DBestFitAlignment always passes one.
        /// </summary>
        public static void AddBestfit3DAlignmentAction(ref Element alignment, List<string> refGuids)
        {
            var featList = new List<BestfitAlignFeature>();
            // Every reference feature gets weight 1, with X, Y and Z all used.
            foreach (string guid in refGuids)
            {
                featList.Add(new BestfitAlignFeature()
                {
                    FeatureID = guid,
                    ItemUsed = true,
                    Weight = 1,
                    UseX = true,
                    UseY = true,
                    UseZ = true
                });
            }
            // Uses fixed best-fit settings (rotation plus translation, vector least squares, 100
            // iterations); only the feature list changes between calls.
            var action = new AlignByBestfit3D()
            {
                AutofitConstraint = AutofitConstraintEnum.ROTANDTRANS,
                BestFitMathType = AlignBesifitMathTypeEnum.VECTOR_LST_SQR,
                CreateWeights = false,
                UseScaling = true,
                Scaling = 1d,
                AngleOffset1 = 0d,
                AngleOffset2 = 0d,
                AngleOffset3 = 0d,
                CadTolerance = 20d,
                DeviationThreshold = 0.01,
                IterateAndRePierceCAD = false,
                ShowIDs = true,
                ShowDetails = true,
                Offset1 = 0d,
                Offset2 = 0d,
                Offset3 = 0d,
                NumberOfIterations = 100,
                FeatureList = featList
            };
            
            ((Alignment)alignment).AlignActions.Add(action);
        }

        public static Element SaveAlignment(string id, string fileName, AlignSaveModeEnum mode)
        {
            return new SaveAlignment() { ID = id, FileName = fileName, Mode = mode };
        }

        public static Element RecallAlignment(string id, string fileName, AlignIntExtTypeEnum type)
        {
            return new RecallAlignment() { ID = id, FileName = fileName, Type = type };
        }
        #endregion PUBLIC_METHODS

        private static bool IsEqualToIdentity(double[] values)
        {
            bool areEqual = true;
            double[] idMatrix = { 0, 1, 0, 0, 0, 0, 1, 0, 0, 0, 0, 1 };
            // Compares all twelve values exactly with !=, so any floating-point difference,
            // however small, counts as not equal; the loop stops at the first mismatch.
            for (int k = 0; k < 12; k++)
            {
                if (idMatrix[k] != values[k])
                {
                    areEqual = false;
                    break;
                }
            }
            return areEqual;
        }
    }
}
