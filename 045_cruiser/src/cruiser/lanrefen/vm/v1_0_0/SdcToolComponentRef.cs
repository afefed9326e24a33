/*
 * Reference to a tool component that resolves itself through one static dereferencer function
 * shared by all instances. That function must be set before DerefAsync or IsValid can succeed.
 */
using System;
using System.ComponentModel;
using System.Threading.Tasks;
using cruiser.lanrefen.vm.v1_0_0;
using Newtonsoft.Json;

namespace cruiser.lanrefen.vm.v1_0_0
{
    [TypeConverter(typeof(cruiser.generated.RefTypeConverter<SdcToolComponentRef>))]
    public class SdcToolComponentRef : SdcAbstractHardwareRef
    {
        public static new SdcToolComponentRef Empty = new SdcToolComponentRef(Guid.Empty);

        /// <summary>
        /// The getter is private, so outside code can only install or replace the function, not
        /// read it back.
        /// </summary>
        public static Func<SdcToolComponentRef,Task<SdcToolComponent>> Dereferencer { private get; set; }

        public async Task<SdcToolComponent> DerefAsync() 
        => Dereferencer == null ? throw new Internal.Schema.V1009.Exceptions.DereferencerNotConfiguredException<SdcToolComponentRef>() : await Dereferencer(this);

        public async Task<bool> IsValid() 
        {
            try { return await DerefAsync() != null; }
            catch (Internal.Schema.V1009.Exceptions.DereferencerNotConfiguredException<SdcToolComponentRef>) { throw; }
            catch (Exception) { return false; }
        }


        public SdcToolComponentRef(SdcToolComponentRef source) : base(source) { }

        public SdcToolComponentRef(string source) : base(source) { }

        public SdcToolComponentRef() : base("TOOLCOMPONENT", Guid.NewGuid()) {}

        public SdcToolComponentRef(SdcAbstractHardwareRef source) : base(source) { }

        public SdcToolComponentRef(cruiser.lanrefen.prd.v1_0_0.SdcPartRef source) : base(source) { }

        public SdcToolComponentRef(cruiser.lanrefen.prd.v1_0_0.SdcComponentRef source) : base(source) { }

        public SdcToolComponentRef(cruiser.generated.SdcRef source) : base(source) { }

        public SdcToolComponentRef(Guid source) : base("TOOLCOMPONENT", source) {
        }
    }
}
