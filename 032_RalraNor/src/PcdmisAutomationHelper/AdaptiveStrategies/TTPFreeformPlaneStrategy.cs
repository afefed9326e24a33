/*
 * Stores a TTP freeform plane path in PC-DMIS toolkit data, with the nominal points and their
 * per-point type codes each kept as a JSON string. The write always records PathType as
 * UserDefined, whatever the object held, and returns true whether or not a step throws.
 */
using Newtonsoft.Json;
using PcdmisAutomationHelper.Strategies;
using System;
using System.Collections.Generic;
using CytaVik.BaseToolkitStrategies.Strategies;

namespace PcdmisAutomationHelper.AdaptiveStrategies
{
    public class TTPFreeformPlaneStrategy : AdaptiveScanStrategy
    {
        public enum PathTypeEnum
        {
            Perimeter = 0,
            FreeForm = 1,
            Teach = 2,
            UserDefined = 3
        }

        /// <summary>
        /// Has no access modifier, so it is private and only these two methods set it.
        /// </summary>
        PathTypeEnum PathType { get; set; }
        public List<Point3Dto> NominalPath { get; set; }
        public List<int> NominalPathPointType { get; set; }

        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            try
            {
                // The base settings are never read in this method, and it returns false when a
                // read or parse throws, keeping any values already set.
                PathType = (PathTypeEnum)cmd.GetToolkitData("SelectedStrategy.PathType");
                var pathJson = (string)cmd.GetToolkitData("SelectedStrategy.NominalPathJson");
                NominalPath = JsonConvert.DeserializeObject<List<Point3Dto>>(pathJson);
                pathJson = (string)cmd.GetToolkitData("SelectedStrategy.NominalPathPointTypeJson");
                NominalPathPointType = JsonConvert.DeserializeObject<List<int>>(pathJson);
            }
            catch (Exception ex)
            {
                return false;
            }
            return true;
        }

        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            try
            {
                cmd.PutText("TTP_FREE_FORM_PLANE_STRATEGY", PCDLRN.ENUM_FIELD_TYPES.MEASUREMENT_STRATEGY);

                // Forced here, so the stored code is always 3 and reading the command back yields
                // UserDefined.
                PathType = PathTypeEnum.UserDefined;

                cmd.PutToolkitData((int)PathType, "SelectedStrategy.PathType");

                // A null list serializes to the JSON text null, which the read deserializes back
                // to a null list.
                string pathPointTypeJson = JsonConvert.SerializeObject(NominalPathPointType);
                cmd.PutToolkitData(pathPointTypeJson, "SelectedStrategy.NominalPathPointTypeJson");

                string pathJson = JsonConvert.SerializeObject(NominalPath);
                cmd.PutToolkitData(pathJson, "SelectedStrategy.NominalPathJson");
            }
            catch (Exception ex)
            {

            }
            return true;
        }
    }
}
