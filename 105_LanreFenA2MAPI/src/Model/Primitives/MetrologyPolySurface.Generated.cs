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
    /// Defines the <see cref="MetrologyPolySurface" />.
    /// </summary>
    [Serializable]
    [TypeMapping(typeof(PolySurface))]
    public class MetrologyPolySurface : MetrologyPrimitive
    {
        /// <summary>
        /// Defines the Polysurface faces indices.
        /// </summary>
        private List<int> _faceIndices = new List<int>();

        /// <summary>
        /// Defines the Polysurface points.
        /// </summary>
        private List<Point> _points = new List<Point>();

        /// <summary>
        /// Initializes a new instance of the <see cref="MetrologyPolySurface"/> class.
        /// </summary>
        /// <param name="id">The id<see cref="Guid"/>.</param>
        public MetrologyPolySurface(Guid id) : base(id)
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="MetrologyPolySurface"/> class.
        /// </summary>
        [JsonConstructor]
        public MetrologyPolySurface()
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="MetrologyPolySurface"/> class.
        /// </summary>
        /// <param name="item">The item<see cref="Item"/>.</param>
        /// <param name="converter">The converter<see cref="IMetrologyConverter"/>.</param>
        /// <param name="publisher">The publisher<see cref="IPublisher"/>.</param>
        internal MetrologyPolySurface(Item item, IMetrologyConverter converter, IPublisher publisher) : base(item, converter, publisher)
        {
            if (item is PolySurface polysurface)
            {
                // FaceIndices index into Points; the two lists are read independently, and each is
                // replaced with an empty list when it is null.
                _faceIndices = polysurface.FaceIndices ?? new List<int>();
                _points = polysurface.Points ?? new List<Point>();
            }
        }

        /// <summary>
        /// Gets or sets the FaceIndices.
        /// </summary>
        public List<int> FaceIndices
        {
            get => _faceIndices;
            set
            {
                _faceIndices = value;

                if (IsInitialize)
                {
                    // The lists are published one at a time, so a host may see new points with old
                    // indices until both events arrive.
                    _publisher.Publish(new PropertyChangedEvent(Id, "FaceIndices", value));
                }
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
                _points = value;

                if (IsInitialize)
                {
                    // Nothing checks that the existing indices stay within range of the new point
                    // list.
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
            var mpp = new PolySurface();
            Map(mpp);
            return mpp;
        }

        /// <summary>
        /// Assign the specified a2m PolySurface to the MX2 <see cref="PolySurface"/>.
        /// </summary>
        /// <param name="item">The PolySurface <see cref="Item"/>.</param>
        internal override void Map(Item item)
        {
            base.Map(item);

            if (item is PolySurface polysurface)
            {
                // Both lists are shared by reference with the outgoing message.
                polysurface.Points = Points;
                polysurface.FaceIndices = FaceIndices;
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
                // Copies are stored so that changes to the host message do not reach this item;
                // null throws.
                _points = ((List<Point>) value).ToList();
                FirePropertyChanged(propertyName, value);
            }
            else if (propertyName.Equals("FaceIndices"))
            {
                _faceIndices = ((List<int>) value).ToList();
                // Index updates are accepted without checking them against the current point
                // count.
                FirePropertyChanged(propertyName, value);
            }
            else
            {
                base.OnPropertyChanged(propertyName, value);
            }
        }
    }
}
