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
    /// Defines the <see cref="MetrologyCylinder" />.
    /// </summary>
    [Serializable]
    [TypeMapping(typeof(Cylinder))]
    public class MetrologyCylinder : MetrologyLine
    {
        /// <summary>
        /// Cylinder radius.
        /// </summary>
        private double _radius;

        /// <summary>
        /// Initializes a new instance of the <see cref="MetrologyCylinder"/> class.
        /// </summary>
        /// <param name="id">The id<see cref="Guid"/>.</param>
        public MetrologyCylinder(Guid id) : base(id)
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="MetrologyCylinder"/> class.
        /// </summary>
        [JsonConstructor]
        public MetrologyCylinder()
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="MetrologyCylinder"/> class.
        /// </summary>
        /// <param name="item">The item<see cref="Item"/>.</param>
        /// <param name="converter">The converter<see cref="IMetrologyConverter"/>.</param>
        /// <param name="publisher">The publisher<see cref="IPublisher"/>.</param>
        internal MetrologyCylinder(Item item, IMetrologyConverter converter, IPublisher publisher) : base(item, converter, publisher)
        {
            // The Length has already been set by the base MetrologyLine constructor.
            if (item is Cylinder cylinder)
            {
                _radius = cylinder.Radius;
            }
        }

        /// <summary>
        /// Gets or sets the Radius.
        /// </summary>
        public double Radius
        {
            get => _radius;
            set
            {
                _radius = value;

                if (IsInitialize)
                {
                    _publisher.Publish(new PropertyChangedEvent(Id, "Radius", value));
                }
            }
        }

        /// <summary>
        /// Convert this item into a MX2 item in order to be send to the Metrology Host.
        /// </summary>
        /// <returns>The converted item <see cref="Item"/>.</returns>
        internal override Item Convert()
        {
            var mpp = new Cylinder();
            Map(mpp);
            return mpp;
        }

        /// <summary>
        /// Assign the specified a2m Cylinder to the MX2 <see cref="Cylinder"/>.
        /// </summary>
        /// <param name="item">The Cylinder <see cref="Item"/>.</param>
        internal override void Map(Item item)
        {
            // The base Line mapping may set a line visibility style; the assignment below
            // overrides it for cylinders.
            base.Map(item);

            if (item is Cylinder cylinder)
            {
                cylinder.Radius = Radius;
                // This runs after base.Map, so None wins over the Line style that
                // MetrologyLine.Map sets.
                cylinder.VisibilityStyle = VisibilityStyle.None;
            }
        }

        /// <summary>
        /// The OnPropertyChanged.
        /// </summary>
        /// <param name="propertyName">The propertyName<see cref="string"/>.</param>
        /// <param name="value">The value<see cref="object"/>.</param>
        internal override void OnPropertyChanged(string propertyName, object value)
        {
            if (propertyName.Equals("Radius"))
            {
                // A boxed double is required, or InvalidCastException is thrown.
                _radius = (double) value;
                FirePropertyChanged(propertyName, value);
            }
            else
            {
                base.OnPropertyChanged(propertyName, value);
            }
        }
    }
}
