// Stand-in for the measuring host's own commands that custom commands refer to (the role of
// 046_PCDToolkitWrapper's LegacyCircle / LegacyDimension ...): a feature with its hits and a
// dimension over features with one deviation per point.
using System;
using System.Collections.Generic;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Command.CommandData;
using CytaVik.Toolkit.Command.Dimensions;
using CytaVik.Toolkit.Features;
using CytaVik.Toolkit.MathTools;

namespace WAIToolkit.StandIn
{
    public partial class HostPoint : IPoint
    {
        public HostPoint(Point3 i_Theo, Point3 i_Meas)
        {
            TheoCentroid = i_Theo;
            MeasCentroid = i_Meas ?? new Point3(i_Theo);
        }

        public Point3 TheoCentroid { get; set; }
        public Point3 MeasCentroid { get; set; }
    }

    /// <summary>A measured feature: nominal and measured centroid and its hits.</summary>
    public class HostFeature : Command, IFeature
    {
        public static readonly Guid StaticCreationGUID = new Guid("0b1f4c3e-6f55-4a0e-9d7e-3f1d2c7a9e01");

        private readonly SerializableList<IPoint> m_Hits = new SerializableList<IPoint>();

        public HostFeature(ICommandManager i_Manager, string i_ID, Point3 i_Theo, Point3 i_Meas)
            : base(StaticCreationGUID, Guid.NewGuid(), i_Manager, i_ID)
        {
            TheoCentroid = i_Theo;
            MeasCentroid = i_Meas ?? new Point3(i_Theo);
        }

        public Point3 TheoCentroid { get; }
        public Point3 MeasCentroid { get; }

        public SerializableList<IPoint> DataPoints => m_Hits;
    }

    /// <summary>
    /// A dimension of one or more features: its points are the features' hits, read afresh each
    /// time, with one deviation per point; "PCDMISType" holds the host's dimension type number.
    /// </summary>
    public class HostDimension : Command, IDimension
    {
        public static readonly Guid StaticCreationGUID = new Guid("0b1f4c3e-6f55-4a0e-9d7e-3f1d2c7a9e02");

        private readonly List<double> m_Deviations = new List<double>();

        public HostDimension(ICommandManager i_Manager, string i_ID, int i_PCDMISType, double i_MinusTolerance, double i_PlusTolerance,
            params IToolkitCommand[] i_Features)
            : base(StaticCreationGUID, Guid.NewGuid(), i_Manager, i_ID)
        {
            Add(i_PCDMISType, new ToolkitMetaData("PCDMISType"));
            MinusTolerance = i_MinusTolerance;
            PlusTolerance = i_PlusTolerance;
            for (int i = 0; i < i_Features.Length; ++i)
            {
                Add(i_Features[i].InstanceGUID, new ToolkitMetaData("Feature" + (i + 1) + "Command"));
            }
        }

        public double MinusTolerance { get; }
        public double PlusTolerance { get; }

        /// <summary>The stored deviations, one per point in point order.</summary>
        public List<double> StoredDeviations => m_Deviations;

        public SerializableList<IPoint> DataPoints
        {
            get
            {
                SerializableList<IPoint> points = new SerializableList<IPoint>();
                foreach (IToolkitCommand command in DictionaryHelper.GetExternalCommands(this))
                {
                    if (command is IFeature)
                    {
                        points.AddRange(((IFeature)command).DataPoints);
                    }
                }
                return points;
            }
        }

        public SerializableList<double> Deviations => new SerializableList<double>(m_Deviations);
    }
}
