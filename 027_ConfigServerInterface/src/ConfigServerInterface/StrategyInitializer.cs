/*
 * Produces the built-in strategy list from generated data, not from any file. Each per-feature
 * method asks DummyStrategyGenerator for the strategies of one feature type, and GetStrategyDatas
 * joins those batches into a single list. StrategyRepositoryXml calls GetStrategyDatas whenever it
 * needs factory defaults, so what this class returns is what gets written to the default group
 * file when no stored group can be read. The class keeps no state between calls.
 */
using System.Collections.Generic;
using System.Linq;
using ConfigServerBridge;

namespace ConfigServerInterface
{
    /// <summary>
    /// Has no fields, so an instance can be created at any time and each call recomputes its
    /// result.
    /// </summary>
    class StrategyInitializer
    {
        /// <summary>
        /// Returns the batches in a fixed order, vector point first and sphere last, so each
        /// feature type's strategies form one contiguous run in the result. Inserting a batch
        /// anywhere but the end shifts the position of every batch after it.
        /// </summary>
        public List<StrategyData> GetStrategyDatas()
        {
			//Check if a new Strategy needs to be added to support new feature added.
			//If Yes then add in this list as well as add corresponding functions to get the strategies.
            var strategyDatasList = GetStrategyDatasVectorPoint().ToList(); // Add Vector Point before to support Existing matrix file
            strategyDatasList.AddRange(GetStrategyDatasSurfacePoint());
            strategyDatasList.AddRange(GetStrategyDatasEdgePoint());
            strategyDatasList.AddRange(GetStrategyDatasAnglePoint());
            strategyDatasList.AddRange(GetStrategyDatasCornerPoint());
            strategyDatasList.AddRange(GetStrategyDatasHighPoint());
            strategyDatasList.AddRange(GetStrategyDatasLine());
            strategyDatasList.AddRange(GetStrategyDatasPlane());
            strategyDatasList.AddRange(GetStrategyDatasCircle());
            strategyDatasList.AddRange(GetStrategyDatasEllipse());
            strategyDatasList.AddRange(GetStrategyDatasRoundSlot());
            strategyDatasList.AddRange(GetStrategyDatasSquareSlot());
            strategyDatasList.AddRange(GetStrategyDatasNotchSlot());
            strategyDatasList.AddRange(GetStrategyDatasPolygon());
            strategyDatasList.AddRange(GetStrategyDatasCylinder());
            strategyDatasList.AddRange(GetStrategyDatasCone());
            strategyDatasList.AddRange(GetStrategyDatasSphere());
            return strategyDatasList;
        }

        /// <summary>
        /// Each per-feature method in the combined list is a single generator call with the flag
        /// set to false.
        /// </summary>
        public List<StrategyData> GetStrategyDatasVectorPoint()
        {
            return DummyStrategyGenerator.Generate(EnumTypes.FeatureTypeEnum.VectorPoint, false);
        }
        public List<StrategyData> GetStrategyDatasSurfacePoint()
        {
            return DummyStrategyGenerator.Generate(EnumTypes.FeatureTypeEnum.SurfacePoint, false);
        }

        public List<StrategyData> GetStrategyDatasEdgePoint()
        {
            return DummyStrategyGenerator.Generate(EnumTypes.FeatureTypeEnum.EdgePoint, false);
        }

        public List<StrategyData> GetStrategyDatasAnglePoint()
        {
            return DummyStrategyGenerator.Generate(EnumTypes.FeatureTypeEnum.AnglePoint, false);
        }

        public List<StrategyData> GetStrategyDatasCornerPoint()
        {
            return DummyStrategyGenerator.Generate(EnumTypes.FeatureTypeEnum.CornerPoint, false);
        }

        public List<StrategyData> GetStrategyDatasHighPoint()
        {
            return DummyStrategyGenerator.Generate(EnumTypes.FeatureTypeEnum.HighPoint, false);
        }

        public List<StrategyData> GetStrategyDatasLine()
        {
            return DummyStrategyGenerator.Generate(EnumTypes.FeatureTypeEnum.Line, false);
        }

        public List<StrategyData> GetStrategyDatasPlane()
        {
            return DummyStrategyGenerator.Generate(EnumTypes.FeatureTypeEnum.Plane, false);
        }

        /// <summary>
        /// This is the only method that passes true. GetStrategyDatas does not call it, so its
        /// output never reaches the combined default list.
        /// </summary>
        public List<StrategyData> GetUserDefinedStrategyDatasPlane()
        {
            return DummyStrategyGenerator.Generate(EnumTypes.FeatureTypeEnum.Plane, true);
        }

        public List<StrategyData> GetStrategyDatasCircle()
        {
            return DummyStrategyGenerator.Generate(EnumTypes.FeatureTypeEnum.Circle, false);
        }

        public List<StrategyData> GetStrategyDatasEllipse()
        {
            return DummyStrategyGenerator.Generate(EnumTypes.FeatureTypeEnum.Ellipse, false);
        }

        public List<StrategyData> GetStrategyDatasRoundSlot()
        {
            return DummyStrategyGenerator.Generate(EnumTypes.FeatureTypeEnum.RoundSlot, false);
        }

        public List<StrategyData> GetStrategyDatasSquareSlot()
        {
            return DummyStrategyGenerator.Generate(EnumTypes.FeatureTypeEnum.SquareSlot, false);
        }

        public List<StrategyData> GetStrategyDatasNotchSlot()
        {
            return DummyStrategyGenerator.Generate(EnumTypes.FeatureTypeEnum.NotchSlot, false);
        }

        public List<StrategyData> GetStrategyDatasPolygon()
        {
            return DummyStrategyGenerator.Generate(EnumTypes.FeatureTypeEnum.Polygon, false);
        }

        public List<StrategyData> GetStrategyDatasCylinder()
        {
            return DummyStrategyGenerator.Generate(EnumTypes.FeatureTypeEnum.Cylinder, false);
        }

        public List<StrategyData> GetStrategyDatasCone()
        {
            return DummyStrategyGenerator.Generate(EnumTypes.FeatureTypeEnum.Cone, false);
        }

        public List<StrategyData> GetStrategyDatasSphere()
        {
            return DummyStrategyGenerator.Generate(EnumTypes.FeatureTypeEnum.Sphere, false);
        }
    }
}
