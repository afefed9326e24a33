using System;
using BlueFire.Communication.Channel.Interfaces;
using BlueFire.Core.Data;
using LanreFen.A2M.API.Interfaces;

namespace LanreFen.A2M.API.Model.Primitives
{
    /// <summary>
    /// Base of the mirrored geometry primitives (the automation side's Primitive types).
    /// </summary>
    [Serializable]
    public abstract class MetrologyPrimitive : MetrologyVisualItem
    {
        protected MetrologyPrimitive(Guid id) : base(id)
        {
        }

        protected MetrologyPrimitive()
        {
        }

        internal MetrologyPrimitive(Item item, IMetrologyConverter converter, IPublisher publisher) : base(item, converter, publisher)
        {
        }
    }
}
