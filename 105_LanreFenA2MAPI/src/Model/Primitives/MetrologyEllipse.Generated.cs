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
    /// Defines the <see cref="MetrologyEllipse" />.
    /// </summary>
    [Serializable]
    [TypeMapping(typeof(Ellipse))]
    public class MetrologyEllipse : MetrologyPrimitive
    {
        /// <summary>
        /// Ellipse major length.
        /// </summary>
        private double _majorLength;

        /// <summary>
        /// Ellipse minor length.
        /// </summary>
        private double _minorLength;

        /// <summary>
        /// Initializes a new instance of the <see cref="MetrologyEllipse"/> class.
        /// </summary>
        /// <param name="id">The id<see cref="Guid"/>.</param>
        public MetrologyEllipse(Guid id) : base(id)
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="MetrologyEllipse"/> class.
        /// </summary>
        [JsonConstructor]
        public MetrologyEllipse()
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="MetrologyEllipse"/> class.
        /// </summary>
        /// <param name="item">The item<see cref="Item"/>.</param>
        /// <param name="converter">The converter<see cref="IMetrologyConverter"/>.</param>
        /// <param name="publisher">The publisher<see cref="IPublisher"/>.</param>
        internal MetrologyEllipse(Item item, IMetrologyConverter converter, IPublisher publisher) : base(item, converter, publisher)
        {
            // MajorLength and MinorLength are copied as they are, so their order is not checked or
            // swapped.
            if (item is Ellipse ellips)
            {
                _majorLength = ellips.MajorLength;
                _minorLength = ellips.MinorLength;
            }
        }

        /// <summary>
        /// Gets or sets the MajorLength.
        /// </summary>
        public double MajorLength
        {
            get => _majorLength;
            set
            {
                _majorLength = value;

                if (IsInitialize)
                {
                    // The two lengths are published separately, so the host may briefly see one
                    // new length next to one old one.
                    _publisher.Publish(new PropertyChangedEvent(Id, "MajorLength", value));
                }
            }
        }

        /// <summary>
        /// Gets or sets the MinorLength.
        /// </summary>
        public double MinorLength
        {
            get => _minorLength;
            set
            {
                _minorLength = value;

                if (IsInitialize)
                {
                    _publisher.Publish(new PropertyChangedEvent(Id, "MinorLength", value));
                }
            }
        }

        /// <summary>
        /// Convert this item into a MX2 item in order to be send to the Metrology Host.
        /// </summary>
        /// <returns>The converted item <see cref="Item"/>.</returns>
        internal override Item Convert()
        {
            var mpp = new Ellipse();
            Map(mpp);
            return mpp;
        }

        /// <summary>
        /// Assign the specified a2m Ellipse to the MX2 <see cref="Ellipse"/>.
        /// </summary>
        /// <param name="item">The Ellipse <see cref="Item"/>.</param>
        internal override void Map(Item item)
        {
            // The base mapping runs first; an ellipse leaves VisibilityStyle as the base class
            // sets it.
            base.Map(item);

            if (item is Ellipse ellips)
            {
                ellips.MajorLength = MajorLength;
                // No check ensures that the minor length is not greater than the major length.
                ellips.MinorLength = MinorLength;
            }
        }

        /// <summary>
        /// The OnPropertyChanged.
        /// </summary>
        /// <param name="propertyName">The propertyName<see cref="string"/>.</param>
        /// <param name="value">The value<see cref="object"/>.</param>
        internal override void OnPropertyChanged(string propertyName, object value)
        {
            if (propertyName.Equals("MajorLength"))
            {
                // A boxed double is required here; other numeric types throw on unboxing.
                _majorLength = (double) value;
                FirePropertyChanged(propertyName, value);
            }
            else if (propertyName.Equals("MinorLength"))
            {
                _minorLength = (double) value;
                FirePropertyChanged(propertyName, value);
            }
            else
            {
                base.OnPropertyChanged(propertyName, value);
            }
        }
    }
}
