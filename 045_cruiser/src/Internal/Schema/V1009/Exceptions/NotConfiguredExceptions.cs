// Thrown when a schema object's pluggable storage delegate (creator, reader, updater, deleter) or a
// reference's dereferencer has not been set. Same messages as the later schema's exceptions; this
// older schema's references are SdcRef classes, so the type is not bound to ISdc__Ref here.
using System;

namespace Internal.Schema.V1009.Exceptions
{
    public class DereferencerNotConfiguredException<TRef> : ApplicationException
    {
        public DereferencerNotConfiguredException()
            : base($"Ref type {typeof(TRef)} does not have a Dereferencer configured.  See Wiki")
        { }
    }

    public class CreatorNotConfiguredException<T> : ApplicationException
    {
        public CreatorNotConfiguredException()
            : base($"Creator not configured for {typeof(T).Name} so Put() cannot be called.  See Wiki")
        { }
    }

    public class ReaderNotConfiguredException<T> : ApplicationException
    {
        public ReaderNotConfiguredException()
            : base($"Reader not configured for {typeof(T).Name} so DeRef() cannot be called.  See Wiki")
        { }
    }

    public class UpdaterNotConfiguredException<T> : ApplicationException
    {
        public UpdaterNotConfiguredException()
            : base($"Updater not configured for {typeof(T).Name} so Put() cannot be called.  See Wiki")
        { }
    }

    public class DeleterNotConfiguredException<T> : ApplicationException
    {
        public DeleterNotConfiguredException()
            : base($"Deleter not configured for {typeof(T).Name} so Put() cannot be called.  See Wiki")
        { }
    }
}
