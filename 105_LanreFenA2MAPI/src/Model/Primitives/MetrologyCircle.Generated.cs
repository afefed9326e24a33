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
    /// Defines the <see cref="MetrologyCircle" />.
    /// </summary>
    [Serializable]
    [TypeMapping(typeof(Circle))]
    public class MetrologyCircle : MetrologyPrimitive
    {
        /// <summary>
        /// Cirvle radius.
        /// </summary>
        private double _radius;

        /// <summary>
        /// Initializes a new instance of the <see cref="MetrologyCircle"/> class.
        /// </summary>
        /// <param name="id">The id<see cref="Guid"/>.</param>
        public MetrologyCircle(Guid id) : base(id)
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="MetrologyCircle"/> class.
        /// </summary>
        [JsonConstructor]
        public MetrologyCircle()
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="MetrologyCircle"/> class.
        /// </summary>
        /// <param name="item">The item<see cref="Item"/>.</param>
        /// <param name="converter">The converter<see cref="IMetrologyConverter"/>.</param>
        /// <param name="publisher">The publisher<see cref="IPublisher"/>.</param>
        internal MetrologyCircle(Item item, IMetrologyConverter converter, IPublisher publisher) : base(item, converter, publisher)
        {
            // Only a Circle message supplies a radius; any other item type leaves it at 0.
            if (item is Circle circle)
            {
                _radius = circle.Radius;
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
                    // Every assignment is published, even when the new value equals the old one.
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
            var mpp = new Circle();
            Map(mpp);
            return mpp;
        }

        /// <summary>
        /// Assign the specified a2m Circle to the MX2 <see cref="Circle"/>.
        /// </summary>
        /// <param name="item">The Circle <see cref="Item"/>.</param>
        internal override void Map(Item item)
        {
            base.Map(item);

            if (item is Circle circle)
            {
                // The getter is used here, and it returns the backing field.
                circle.Radius = Radius;
                // Circles are always sent with a line visibility style, whatever style the
                // incoming message had.
                circle.VisibilityStyle = VisibilityStyle.Line;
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
                // A boxed double is required here; a boxed float or int would throw
                // InvalidCastException.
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
