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
    /// Defines the <see cref="MetrologyPolyline" />.
    /// </summary>
    [Serializable]
    [TypeMapping(typeof(PolyLine))]
    public class MetrologyPolyline : MetrologyPrimitive
    {
        /// <summary>
        /// Defines the polyline points.
        /// </summary>
        private List<Transform> _points = new List<Transform>();

        /// <summary>
        /// Initializes a new instance of the <see cref="MetrologyPolyline"/> class.
        /// </summary>
        /// <param name="id">The id<see cref="Guid"/>.</param>
        public MetrologyPolyline(Guid id) : base(id)
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="MetrologyPolyline"/> class.
        /// </summary>
        [JsonConstructor]
        public MetrologyPolyline()
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="MetrologyPolyline"/> class.
        /// </summary>
        /// <param name="item">The item<see cref="Item"/>.</param>
        /// <param name="converter">The converter<see cref="IMetrologyConverter"/>.</param>
        /// <param name="publisher">The publisher<see cref="IPublisher"/>.</param>
        internal MetrologyPolyline(Item item, IMetrologyConverter converter, IPublisher publisher) : base(item, converter, publisher)
        {
            if (item is PolyLine polyline)
            {
                // Each polyline vertex is held as a Transform; a null list becomes empty.
                _points = polyline.Points ?? new List<Transform>();
            }
        }

        /// <summary>
        /// Gets or sets the Points.
        /// </summary>
        public List<Transform> Points
        {
            get => _points;
            set
            {
                // Assigning null is allowed here, though the constructor never leaves the list
                // null.
                _points = value;

                if (IsInitialize)
                {
                    // Changes made inside the list are not published; only assigning a new list
                    // is.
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
            var mpp = new PolyLine();
            Map(mpp);
            return mpp;
        }

        /// <summary>
        /// Assign the specified a2m PolyLine to the MX2 <see cref="PolyLine"/>.
        /// </summary>
        /// <param name="item">The PolyLine <see cref="Item"/>.</param>
        internal override void Map(Item item)
        {
            base.Map(item);

            if (item is PolyLine polyline)
            {
                // The points are shared by reference with the outgoing message.
                polyline.Points = Points;
                // Polylines are always sent with a line visibility style.
                polyline.VisibilityStyle = VisibilityStyle.Line;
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
                // The copy keeps the host message's list apart from this item; null input throws.
                _points = ((List<Transform>) value).ToList();
                FirePropertyChanged(propertyName, value);
            }
            else
            {
                base.OnPropertyChanged(propertyName, value);
            }
        }
    }
}
