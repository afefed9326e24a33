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
    /// Defines the <see cref="MetrologyGarrolor" />.
    /// </summary>
    [Serializable]
    [TypeMapping(typeof(Garrolor))]
    public class MetrologyGarrolor : MetrologyPrimitive
    {
        /// <summary>
        /// Garrolor side length.
        /// </summary>
        private double _sideLength;

        /// <summary>
        /// Initializes a new instance of the <see cref="MetrologyGarrolor"/> class.
        /// </summary>
        /// <param name="id">The id<see cref="Guid"/>.</param>
        public MetrologyGarrolor(Guid id) : base(id)
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="MetrologyGarrolor"/> class.
        /// </summary>
        [JsonConstructor]
        public MetrologyGarrolor()
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="MetrologyGarrolor"/> class.
        /// </summary>
        /// <param name="item">The item<see cref="Item"/>.</param>
        /// <param name="converter">The converter<see cref="IMetrologyConverter"/>.</param>
        /// <param name="publisher">The publisher<see cref="IPublisher"/>.</param>
        internal MetrologyGarrolor(Item item, IMetrologyConverter converter, IPublisher publisher) : base(item, converter, publisher)
        {
            if (item is Garrolor garrolor)
            {
                // A garrolor is described only by its side length; placement comes from the
                // inherited transform.
                _sideLength = garrolor.SideLength;
            }
        }

        /// <summary>
        /// Gets or sets the SideLength.
        /// </summary>
        public double SideLength
        {
            get => _sideLength;
            set
            {
                _sideLength = value;

                if (IsInitialize)
                {
                    // Every set is published, even when the value is unchanged.
                    _publisher.Publish(new PropertyChangedEvent(Id, "SideLength", value));
                }
            }
        }

        /// <summary>
        /// Convert this item into a MX2 item in order to be send to the Metrology Host.
        /// </summary>
        /// <returns>The converted item <see cref="Item"/>.</returns>
        internal override Item Convert()
        {
            var mpp = new Garrolor();
            Map(mpp);
            return mpp;
        }

        /// <summary>
        /// Assign the specified a2m Garrolor to the MX2 <see cref="Garrolor"/>.
        /// </summary>
        /// <param name="item">The Garrolor <see cref="Item"/>.</param>
        internal override void Map(Item item)
        {
            // Base members are mapped first, then the side length is added.
            base.Map(item);

            if (item is Garrolor garrolor)
            {
                // No visibility style is set here, so whatever the base mapping leaves is sent.
                garrolor.SideLength = SideLength;
            }
        }

        /// <summary>
        /// The OnPropertyChanged.
        /// </summary>
        /// <param name="propertyName">The propertyName<see cref="string"/>.</param>
        /// <param name="value">The value<see cref="object"/>.</param>
        internal override void OnPropertyChanged(string propertyName, object value)
        {
            if (propertyName.Equals("SideLength"))
            {
                // A boxed double is required, or the unboxing throws.
                _sideLength = (double) value;
                FirePropertyChanged(propertyName, value);
            }
            else
            {
                base.OnPropertyChanged(propertyName, value);
            }
        }
    }
}
