using System;
using LanreFen.A2M.API.Interfaces;
using LanreFen.BlueFire.Core.Attributes;
using Newtonsoft.Json;
using BlueFire.Communication.Channel.Interfaces;
using BlueFire.Communication.Messaging;
using BlueFire.Communication.Messaging.Services.Metrology;
using BlueFire.Core.Data;
using BlueFire.Core.Data.Primitives;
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
    /// Defines the <see cref="MetrologyCadPrimitive" />.
    /// </summary>
    [Serializable]
    [TypeMapping(typeof(CADPrimitive))]
    public class MetrologyCadPrimitive : MetrologyPrimitive
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="MetrologyCadPrimitive"/> class.
        /// </summary>
        /// <param name="id">The id<see cref="Guid"/>.</param>
        public MetrologyCadPrimitive(Guid id) : base(id)
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="MetrologyCadPrimitive"/> class.
        /// </summary>
        [JsonConstructor]
        public MetrologyCadPrimitive()
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="MetrologyCadPrimitive"/> class.
        /// </summary>
        /// <param name="item">The item<see cref="Item"/>.</param>
        /// <param name="converter">The converter<see cref="IMetrologyConverter"/>.</param>
        /// <param name="publisher">The publisher<see cref="IPublisher"/>.</param>
        internal MetrologyCadPrimitive(Item item, IMetrologyConverter converter, IPublisher publisher) : base(item, converter, publisher)
        {
            // Only CadID is read from the host item; CadFullPath is never filled from it and never
            // sent back by Map.
            if (item is CADPrimitive cadPrimitive)
            {
                // CadId is an auto-property with no publish step, so changing it later is not
                // announced to the host.
                CadId = cadPrimitive.CadID;
            }
        }

        /// <summary>
        /// Gets or sets the <see cref="CadId"/>.
        /// </summary>
        public string CadId { get; set; }

        /// <summary>
        /// Gets or sets the <see cref="CadFullPath"/>.
        /// </summary>
        public string CadFullPath { get; set; }

        /// <summary>
        /// EventHandler that is used to request from the Automation Assembly the binary CAD model.
        /// </summary>
        public event EventHandler RequestCadModelFromMetrology;

        /// <summary>
        /// EventHandler that is fired when the CAD model has been completely received.
        /// </summary>
        public event EventHandler<byte[]> OnCadData;

        /// <summary>
        /// Requests from the Automation Assembly the CAD model data. The host then receives the model as an OnCadData
        /// event.
        /// </summary>
        public void RequestCadModelFromAutomation()
        {
            // The request carries a fresh snapshot of this item from Convert, so the host sees the
            // current state as it is when the request is made.
            _publisher.Publish(new MetrologyRequestCadEvent
            {
                Item = Convert()
            });
        }

        /// <summary>
        /// Fires the <see cref="RequestCadModelFromMetrology"/> event from Automation Assembly in case the Metrology Host requests the binary CAD model dataset.
        /// </summary>
        internal void FireRequestCadModelFromMetrology()
        {
            // Nothing happens when no handler is subscribed, so a host request for CAD data then
            // goes unanswered unless SetCadObject is called in some other way.
            RequestCadModelFromMetrology?.Invoke(this, EventArgs.Empty);
        }

        /// <summary>
        /// Fires the <see cref="OnCadData"/> event from Automation Assembly in case the Metrology Host answers with the binary CAD model dataset.
        /// </summary>
        /// <param name="cadModel">The model<see cref="byte[]"/>.</param>
        internal void FireResponceCadModelFromAutomation(byte[] cadModel)
        {
            // The byte array is passed to subscribers as it is, without a copy and without a null
            // check.
            OnCadData?.Invoke(this, cadModel);
        }

        /// <summary>
        /// Answers the Metrology Host CAD request by sending the Automation Assembly CAD model dataset (in binary format) to the host.
        /// </summary>
        /// <param name="cadModel">The CAD model.</param>
        public void SetCadObject(byte[] cadModel)
        {
            // The answer is sent whether or not a request came first, and it goes out even when
            // cadModel is null or empty.
            _publisher.Publish(new MetrologyResponseCadEvent
            {
                CadModel = cadModel,
                Item = Convert()
            });
        }

        /// <summary>
        /// Convert this item into a MX2 item in order to be send to the Metrology Host.
        /// </summary>
        /// <returns>The converted item <see cref="Item"/>.</returns>
        internal override Item Convert()
        {
            // Convert builds a new message object on every call, so callers get independent
            // snapshots.
            var mpp = new CADPrimitive();
            Map(mpp);
            return mpp;
        }

        /// <summary>
        /// Assign the specified a2m CAD primitive to the MX2 <see cref="CADPrimitive"/>.
        /// </summary>
        /// <param name="item">The CADPrimitive <see cref="Item"/>.</param>
        internal override void Map(Item item)
        {
            base.Map(item);

            if (item is CADPrimitive cpp)
            {
                // This repeats the PhysicalParent assignment done in the base Map, with the same
                // value.
                cpp.PhysicalParent = Parent?.Id;
                cpp.CadID = CadId;
            }
        }
    }
}
