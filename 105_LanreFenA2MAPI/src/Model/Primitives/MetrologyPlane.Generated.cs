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
using System.Collections.Generic;
using System.Linq;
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
    /// Defines the <see cref="MetrologyPlane" />.
    /// </summary>
    [Serializable]
    [TypeMapping(typeof(Plane))]
    public class MetrologyPlane : MetrologyPrimitive
    {
        /// <summary>
        /// Plane definition points.
        /// </summary>
        private List<Point> _points = new List<Point>();

        /// <summary>
        /// Initializes a new instance of the <see cref="MetrologyPlane"/> class.
        /// </summary>
        /// <param name="id">The id<see cref="Guid"/>.</param>
        public MetrologyPlane(Guid id) : base(id)
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="MetrologyPlane"/> class.
        /// </summary>
        [JsonConstructor]
        public MetrologyPlane()
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="MetrologyPlane"/> class.
        /// </summary>
        /// <param name="item">The item<see cref="Item"/>.</param>
        /// <param name="converter">The converter<see cref="IMetrologyConverter"/>.</param>
        /// <param name="publisher">The publisher<see cref="IPublisher"/>.</param>
        internal MetrologyPlane(Item item, IMetrologyConverter converter, IPublisher publisher) : base(item, converter, publisher)
        {
            if (item is Plane plane)
            {
                // A null list from the host is replaced with an empty one, so Points is never null
                // after this constructor.
                _points = plane.Points ?? new List<Point>();
            }
        }

        /// <summary>
        /// Gets or sets the Points.
        /// </summary>
        public List<Point> Points
        {
            get => _points;
            set
            {
                // Unlike the constructor, the setter accepts null, and Map would then send null.
                _points = value;

                if (IsInitialize)
                {
                    // Only replacing the whole list is published; adding to or removing from the
                    // list is not.
                    _publisher.Publish(new PropertyChangedEvent(Id, "Points", value));
                }
            }
        }

        /// <summary>
        /// Convert this item into a MX2 item in order to be send to the Metrology Host.
        /// </summary>
        /// <returns>The converted item <see cref="Item"/>.</returns>
        internal override Item Convert()
        {
            var mpp = new Plane();
            Map(mpp);
            return mpp;
        }

        /// <summary>
        /// Assign the specified a2m Plane to the MX2 <see cref="Plane"/>.
        /// </summary>
        /// <param name="item">The Plane <see cref="Item"/>.</param>
        internal override void Map(Item item)
        {
            base.Map(item);

            if (item is Plane plane)
            {
                // The list is shared by reference with the outgoing message, not copied.
                plane.Points = Points;
            }
        }

        /// <summary>
        /// The OnPropertyChanged.
        /// </summary>
        /// <param name="propertyName">The propertyName<see cref="string"/>.</param>
        /// <param name="value">The value<see cref="object"/>.</param>
        internal override void OnPropertyChanged(string propertyName, object value)
        {
            if (propertyName.Equals("Points"))
            {
                // The host list is copied, so later changes to the message do not reach this item;
                // a null value throws ArgumentNullException.
                _points = ((List<Point>) value).ToList();
                // The event carries the original host list and not the copy stored in the field.
                FirePropertyChanged(propertyName, value);
            }
            else
            {
                base.OnPropertyChanged(propertyName, value);
            }
        }
    }
}
