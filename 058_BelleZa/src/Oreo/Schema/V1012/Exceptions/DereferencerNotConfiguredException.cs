/*
 * An exception for a reference type TRef, which must be an ISdc__Ref, that has no dereferencer
 * configured; its message includes TRef's full type name.
 */
using BelleZa.SdcSchema.lanrefen.generated;
using System;

namespace Oreo.Schema.V1012.Exceptions
{
    public class DereferencerNotConfiguredException<TRef> : System.ApplicationException
        where TRef : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
    {
        public DereferencerNotConfiguredException()
            : base($"Ref type {typeof(TRef)} does not have a Dereferencer configured.  See Wiki")
        { }
    }
}
