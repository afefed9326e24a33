using System;
using LanreFen.A2M.API.Interfaces;
using LanreFen.BlueFire.Core.Attributes;
using Newtonsoft.Json;
using BlueFire.Communication.Channel.Interfaces;
using BlueFire.Communication.Messaging;
using BlueFire.Communication.Messaging.Data;
using BlueFire.Core.Data;
using BlueFire.Core.Data.Primitives;
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Math;
using BFColor = LanreFen.BlueFire.Core.Data.Color;
using Color = LanreFen.BlueFire.Core.Data.Color;
using CADPrimitive = BlueFire.Core.Data.Primitives.CadPrimitive;
using Circle = BlueFire.Core.Data.Primitives.Circle;
using Cylinder = BlueFire.Core.Data.Primitives.Cylinder;
using EdgePoint = BlueFire.Core.Data.Primitives.EdgePoint;
using Ellipse = BlueFire.Core.Data.Primitives.Ellipse;
using Garrolor = BlueFire.Core.Data.Primitives.Garrolor;
using Line = BlueFire.Core.Data.Primitives.Line;
using Plane = BlueFire.Core.Data.Primitives.Plane;
using PolyLine = BlueFire.Core.Data.Primitives.PolyLine;
using PolySurface = BlueFire.Core.Data.Primitives.PolySurface;

namespace LanreFen.A2M.API.Model.Primitives
{
    /// <summary>
    /// Defines the <see cref="MetrologyLine" />.
    /// </summary>
    [Serializable]
    [TypeMapping(typeof(Line))]
    public class MetrologyLine : MetrologyPrimitive
    {
        /// <summary>
        /// Line length.
        /// </summary>
        private double _length;

        /// <summary>
        /// Initializes a new instance of the <see cref="MetrologyLine"/> class.
        /// </summary>
        /// <param name="id">The id<see cref="Guid"/>.</param>
        public MetrologyLine(Guid id) : base(id)
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="MetrologyLine"/> class.
        /// </summary>
        [JsonConstructor]
        public MetrologyLine()
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="MetrologyLine"/> class.
        /// </summary>
        /// <param name="item">The item<see cref="Item"/>.</param>
        /// <param name="converter">The converter<see cref="IMetrologyConverter"/>.</param>
        /// <param name="publisher">The publisher<see cref="IPublisher"/>.</param>
        internal MetrologyLine(Item item, IMetrologyConverter converter, IPublisher publisher) : base(item, converter, publisher)
        {
            if (item is Line line)
            {
                // Subclasses such as cone and cylinder inherit this step, so their Length is read
                // here too.
                _length = line.Length;
            }
        }

        /// <summary>
        /// Gets or sets the Length.
        /// </summary>
        public double Length
        {
            get => _length;
            set
            {
                _length = value;

                if (IsInitialize)
                {
                    // The length is published with no range check; negative or zero values pass
                    // through to the host.
                    _publisher.Publish(new PropertyChangedEvent(Id, "Length", value));
                }
            }
        }

        /// <summary>
        /// Convert this item into a MX2 item in order to be send to the Metrology Host.
        /// </summary>
        /// <returns>The converted item <see cref="Item"/>.</returns>
        internal override Item Convert()
        {
            var mpp = new Line();
            Map(mpp);
            return mpp;
        }

        /// <summary>
        /// Assign the specified a2m Line to the MX2 <see cref="Line"/>.
        /// </summary>
        /// <param name="item">The Line <see cref="Item"/>.</param>
        internal override void Map(Item item)
        {
            base.Map(item);

            // This check also matches subclasses of the Line type, which makes the line style
            // below apply to them before their own Map runs.
            if (item is Line line)
            {
                line.Length = Length;
                // Subclasses that need a different style must set it after calling base.Map, as
                // the cylinder does.
                line.VisibilityStyle = VisibilityStyle.Line;
            }
        }

        /// <summary>
        /// The OnPropertyChanged.
        /// </summary>
        /// <param name="propertyName">The propertyName<see cref="string"/>.</param>
        /// <param name="value">The value<see cref="object"/>.</param>
        internal override void OnPropertyChanged(string propertyName, object value)
        {
            if (propertyName.Equals("Length"))
            {
                // A boxed double is required, or InvalidCastException is thrown.
                _length = (double) value;
                FirePropertyChanged(propertyName, value);
            }
            else
            {
                base.OnPropertyChanged(propertyName, value);
            }
        }
    }
}
