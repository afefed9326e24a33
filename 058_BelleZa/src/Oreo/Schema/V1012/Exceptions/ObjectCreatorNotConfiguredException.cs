/*
 * An exception for a type TRef that has no object creator configured; unlike the dereferencer
 * exception, TRef may be any type.
 */
using BelleZa.SdcSchema.lanrefen.generated;
using System;

namespace Oreo.Schema.V1012.Exceptions
{
    public class ObjectCreatorNotConfiguredException<TRef> : System.ApplicationException
    {
        public ObjectCreatorNotConfiguredException()
            : base($"Ref type {typeof(TRef)} does not have an ObjectCreator configured.  See Wiki")
        { }
    }
}
