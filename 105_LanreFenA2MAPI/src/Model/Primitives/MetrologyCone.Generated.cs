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
    /// Defines the <see cref="MetrologyCone" />.
    /// </summary>
    [Serializable]
    [TypeMapping(typeof(Cone))]
    public class MetrologyCone : MetrologyLine
    {
        /// <summary>
        /// Defines the _topRadius.
        /// </summary>
        private double _topRadius;

        /// <summary>
        /// Defines the _bottomRadius.
        /// </summary>
        private double _bottomRadius;

        /// <summary>
        /// Defines the _angleInside.
        /// </summary>
        private double _angleInside;

        /// <summary>
        /// Initializes a new instance of the <see cref="MetrologyCone"/> class.
        /// </summary>
        /// <param name="id">The id<see cref="Guid"/>.</param>
        public MetrologyCone(Guid id) : base(id)
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="MetrologyCone"/> class.
        /// </summary>
        [JsonConstructor]
        public MetrologyCone()
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="MetrologyCone"/> class.
        /// </summary>
        /// <param name="item">The item<see cref="Item"/>.</param>
        /// <param name="converter">The converter<see cref="IMetrologyConverter"/>.</param>
        /// <param name="publisher">The publisher<see cref="IPublisher"/>.</param>
        internal MetrologyCone(Item item, IMetrologyConverter converter, IPublisher publisher) : base(item, converter, publisher)
        {
            // The radii and angle are read after the base line constructor has already taken the
            // Length.
            if (item is Cone cone)
            {
                _topRadius = cone.TopRadius;
                _bottomRadius = cone.BottomRadius;
                _angleInside = cone.AngleInside;
            }
        }

        /// <summary>
        /// Gets or sets the TopRadius.
        /// </summary>
        public double TopRadius
        {
            get => _topRadius;
            set
            {
                _topRadius = value;

                if (IsInitialize)
                {
                    // Each of these setters publishes only its own property, so changing both
                    // radii sends two separate events.
                    _publisher.Publish(new PropertyChangedEvent(Id, "TopRadius", value));
                }
            }
        }

        /// <summary>
        /// Gets or sets the BottomRadius.
        /// </summary>
        public double BottomRadius
        {
            get => _bottomRadius;
            set
            {
                _bottomRadius = value;

                if (IsInitialize)
                {
                    _publisher.Publish(new PropertyChangedEvent(Id, "BottomRadius", value));
                }
            }
        }

        /// <summary>
        /// Gets or sets the AngleInside.
        /// </summary>
        public double AngleInside
        {
            get => _angleInside;
            set
            {
                _angleInside = value;

                if (IsInitialize)
                {
                    _publisher.Publish(new PropertyChangedEvent(Id, "AngleInside", value));
                }
            }
        }

        /// <summary>
        /// Convert this item into a MX2 item in order to be send to the Metrology Host.
        /// </summary>
        /// <returns>The converted item <see cref="Item"/>.</returns>
        internal override Item Convert()
        {
            // Convert creates a Cone, and the base Line.Map also fills it because a Cone passes
            // the Line type check.
            var mpp = new Cone();
            Map(mpp);
            return mpp;
        }

        /// <summary>
        /// Assign the specified a2m Cone to the MX2 <see cref="Cone"/>.
        /// </summary>
        /// <param name="item">The Cone <see cref="Item"/>.</param>
        internal override void Map(Item item)
        {
            // The base Map is MetrologyLine.Map, which also sets Length and a line visibility
            // style on the cone when the Cone type derives from Line.
            base.Map(item);

            if (item is Cone cone)
            {
                cone.TopRadius = TopRadius;
                cone.BottomRadius = BottomRadius;
                // The angle is passed on as it is, with no unit conversion and no range check.
                cone.AngleInside = AngleInside;
            }
        }

        /// <summary>
        /// The OnPropertyChanged.
        /// </summary>
        /// <param name="propertyName">The propertyName<see cref="string"/>.</param>
        /// <param name="value">The value<see cref="object"/>.</param>
        internal override void OnPropertyChanged(string propertyName, object value)
        {
            // Cone names are checked first; Length and the shared visual names fall through to
            // MetrologyLine and the classes above it.
            if (propertyName.Equals("TopRadius"))
            {
                _topRadius = (double) value;
                FirePropertyChanged(propertyName, value);
            }
            else if (propertyName.Equals("BottomRadius"))
            {
                _bottomRadius = (double) value;
                FirePropertyChanged(propertyName, value);
            }
            else if (propertyName.Equals("AngleInside"))
            {
                // Incoming values are not checked against each other, so inconsistent radii and
                // angle are accepted.
                _angleInside = (double) value;
                FirePropertyChanged(propertyName, value);
            }
            else
            {
                base.OnPropertyChanged(propertyName, value);
            }
        }
    }
}
