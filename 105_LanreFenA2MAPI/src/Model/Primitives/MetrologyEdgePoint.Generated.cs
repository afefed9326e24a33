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
    /// Defines the <see cref="MetrologyEdgePoint" />.
    /// </summary>
    [Serializable]
    [TypeMapping(typeof(EdgePoint))]
    public class MetrologyEdgePoint : MetrologyVertex
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="MetrologyEdgePoint"/> class.
        /// </summary>
        /// <param name="id">The id<see cref="Guid"/>.</param>
        public MetrologyEdgePoint(Guid id) : base(id)
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="MetrologyEdgePoint"/> class.
        /// </summary>
        [JsonConstructor]
        public MetrologyEdgePoint()
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="MetrologyEdgePoint"/> class.
        /// </summary>
        /// <param name="item">The item<see cref="Item"/>.</param>
        /// <param name="converter">The converter<see cref="IMetrologyConverter"/>.</param>
        /// <param name="publisher">The publisher<see cref="IPublisher"/>.</param>
        internal MetrologyEdgePoint(Item item, IMetrologyConverter converter, IPublisher publisher) : base(item, converter, publisher)
        {
        }

        /// <summary>
        /// Convert this item into a MX2 item in order to be send to the Metrology Host.
        /// </summary>
        /// <returns>The converted item <see cref="Item"/>.</returns>
        internal override Item Convert()
        {
            // An EdgePoint gets all of its data from the MetrologyVertex mapping; it adds no
            // fields of its own.
            var mpp = new EdgePoint();
            Map(mpp);
            return mpp;
        }

        /// <summary>
        /// Assign the specified a2m EdgePoint to the MX2 <see cref="EdgePoint"/>.
        /// </summary>
        /// <param name="item">The EdgePoint <see cref="Item"/>.</param>
        internal override void Map(Item item)
        {
            // There is nothing to map beyond the vertex members.
            base.Map(item);
        }

        /// <summary>
        /// The OnPropertyChanged.
        /// </summary>
        /// <param name="propertyName">The propertyName<see cref="string"/>.</param>
        /// <param name="value">The value<see cref="object"/>.</param>
        internal override void OnPropertyChanged(string propertyName, object value)
        {
            // Every update is passed to MetrologyVertex because EdgePoint has no properties of its
            // own.
            base.OnPropertyChanged(propertyName, value);
        }
    }
}
