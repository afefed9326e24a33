// The generated Clone methods call Clone() through the schema interfaces; every schema class
// implements ICloneable, so a schema object is cloned through that.
using System;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen
{
    public static class SdcCloneExtension
    {
        public static object Clone(this ISdcSerializable source) => ((ICloneable)source).Clone();
    }
}
