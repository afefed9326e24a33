/*
 * Holds process-wide probe state: the current probe and tip names, plus a string-keyed dictionary
 * of ProbeData. Each probe record carries its head type, CAA flag, stylus type and a list of tip
 * records with angle, vector and stylus info.
 */
using CalypsoConverter.Models;
using CalypsoConverter.Models.Features;
using System.Collections.Generic;

namespace CalypsoConverter.Services
{
    public static class ProbeInfo
    {
        public static string CurrentProbeName = "";
        public static string CurrentTipName = "";

        /// <summary>
        /// Static and shared by every caller, so entries persist until removed. Dictionary throws
        /// on a duplicate Add but overwrites through the indexer.
        /// </summary>
        public static IDictionary<string, ProbeData> ProbesDic = new Dictionary<string, ProbeData>();  
    }
    public class ProbeData
    {
        public RotationHeadType RotationHeadType { get; set; }
        public bool CaaSuported { get; set; }
        public StylusType StylusType { get; set; }
        public bool isNickNameMatchUsed { get; set; }
         public List<ProbeTipData> TipDatas = new List<ProbeTipData>();
    }
    

    public class ProbeTipData
    {
        public string TipName { get; set; }
        public string TipNickName { get; set; }
        public TipAngle TipAngle { get; set; }
        public Vector TipVector { get; set; }
        public StylusInfo TipInfo { get; set; }
    }


    public class CalibratedAlignmentFeatures
    {
        public Feature OriginPoint { get; set; }
        public Feature LevelLine { get; set; }
        public Feature RotateLine { get; set; }
    }
}
