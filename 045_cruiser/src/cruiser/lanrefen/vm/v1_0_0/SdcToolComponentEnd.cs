/*
 * Abstract end of a tool component, which finds its own reference by matching its concrete type.
 * Its reference type looks an end up inside a given component. DeRef compares each end's
 * subclass-supplied reference against itself to find the end in the component's Ends list.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using cruiser.lanrefen.vm.v1_0_0;
using Newtonsoft.Json;

namespace cruiser.lanrefen.vm.v1_0_0
{
    [JsonObject]
    public abstract class SdcToolComponentEnd : cruiser.generated.SdcBase
    {
        public SdcToolComponentEndRef SdcToolComponentEndRef 
        { 
            get 
            { 
                // Each of the four listed end subclasses supplies its own reference property. Any
                // other subclass makes this getter throw InvalidDataException, so a new end type
                // needs its own case here.
                switch (this)
                {
                    case SdcStylusCylinderEnd s: return s.SdcStylusCylinderEndRef;
                    case SdcStylusSphereEnd s: return s.SdcStylusSphereEndRef;
                    case SdcStylusDiskEnd s: return s.SdcStylusDiskEndRef;
                    case SdcLaserStripeEnd s: return s.SdcLaserStripeEndRef;
                    default: throw new System.IO.InvalidDataException("Argh");
                }
            }
        }
    
        public SdcToolComponentEnd() : base() { }

        public SdcToolComponentEnd(SdcToolComponentEnd source)
        : base(source) {
        }

        public abstract object Clone();

        protected override string SdcJsonType { get { return "cruiser.lanrefen.vm:ToolComponentEnd-1.0.0"; } }
    }

    [TypeConverter(typeof(cruiser.generated.RefTypeConverter<SdcToolComponentEndRef>))]
    public class SdcToolComponentEndRef : cruiser.generated.SdcRef
    {
        public static new SdcToolComponentEndRef Empty = new SdcToolComponentEndRef("TOOLCOMPONENTEND",Guid.Empty);

        public SdcToolComponentEnd DeRef(SdcToolComponentRef componentId, IDictionary<SdcToolComponentRef,SdcToolComponent> components)
        {
            var self = this;
            // Throws KeyNotFoundException if the component is not in the map. First throws
            // InvalidOperationException when no end's reference equals this one under ==.
            return (from end in components[componentId].Ends where end.SdcToolComponentEndRef == self select end).First();
        }


        public SdcToolComponentEndRef(SdcToolComponentEndRef source) : base(source) { }

        public SdcToolComponentEndRef(string source) : base(source) { }

        public SdcToolComponentEndRef() : base("TOOLCOMPONENTEND", Guid.NewGuid()) {}

        public SdcToolComponentEndRef(cruiser.generated.SdcRef source) : base(source) { }

        public SdcToolComponentEndRef(string type, Guid source) : base(type,source) {
        }
    }
}
