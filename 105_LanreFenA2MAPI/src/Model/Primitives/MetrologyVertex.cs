/*
 * Mirrors a vertex's display size between the metrology model and the automation item: it is read
 * from an Item when built, written back through Convert and Map, and kept in sync by
 * property-change events in both directions.
 */
using System;
using BlueFire.Communication.Channel.Interfaces;
using BlueFire.Communication.Messaging.Data;
using BlueFire.Core.Data;
using BlueFire.Core.Data.Primitives;
using LanreFen.A2M.API.Interfaces;
using Newtonsoft.Json;

namespace LanreFen.A2M.API.Model.Primitives
{
    /// <summary>
    /// Mirror of a Vertex (and of vertex kinds without a model type of their own, see
    /// MetrologyConverter): its display size.
    /// </summary>
    [Serializable]
    public class MetrologyVertex : MetrologyPrimitive
    {
        /// <summary>
        /// Stays 3 when a parameterless or Guid constructor is used or the given item is not a
        /// Vertex.
        /// </summary>
        private float _size = 3f;

        public MetrologyVertex(Guid id) : base(id)
        {
        }

        [JsonConstructor]
        public MetrologyVertex()
        {
        }

        internal MetrologyVertex(Item item, IMetrologyConverter converter, IPublisher publisher) : base(item, converter, publisher)
        {
            if (item is Vertex vertex)
            {
                _size = vertex.Size;
            }
        }

        public float Size
        {
            get => _size;
            set
            {
                _size = value;

                // Publishes only when IsInitialize is true, so assignments made before then send
                // no event.
                if (IsInitialize)
                {
                    _publisher.Publish(new PropertyChangedEvent(Id, "Size", value));
                }
            }
        }

        internal override Item Convert()
        {
            var mpp = new Vertex();
            Map(mpp);
            return mpp;
        }

        internal override void Map(Item item)
        {
            base.Map(item);

            if (item is Vertex vertex)
            {
                vertex.Size = Size;
            }
        }

        internal override void OnPropertyChanged(string propertyName, object value)
        {
            // The field is written directly rather than through Size, so an incoming change is not
            // published back.
            if (propertyName.Equals("Size"))
            {
                // Unboxing needs a boxed float; a boxed double here throws InvalidCastException.
                _size = (float) value;
                FirePropertyChanged(propertyName, value);
            }
            else
            {
                base.OnPropertyChanged(propertyName, value);
            }
        }
    }
}
