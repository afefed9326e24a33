/*
 * Defines exceptions with fixed messages. One reports an existing end data record for a component
 * instance reference. Generic ones name the type T whose reader, creator, updater, deleter or
 * extra reader is not configured.
 */
using System;


namespace Oreo.Schema.V1012
{
    public class ToolComponentEndDataAlreadyExistsException : ApplicationException
    {
        /// <summary>
        /// The message includes the reference's GuidString rather than the full reference string.
        /// </summary>
        public ToolComponentEndDataAlreadyExistsException(BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcComponentInstance__Ref Ref)
            : base($"ToolComponentEndData already exists for {Ref.GuidString}")
        {
        }
    }
    
    public class ReaderNotConfiguredException<T> : ApplicationException
    {
        /// <summary>
        /// typeof(T).Name is the short type name; for a generic type such as List&lt;int&gt; it is
        /// "List`1".
        /// </summary>
        public ReaderNotConfiguredException()
            : base($"Reader not configured for {typeof(T).Name} so DeRef() cannot be called.  See Wiki")
        {
        }
    }

    public class CreatorNotConfiguredException<T> : ApplicationException
    {
        public CreatorNotConfiguredException()
            : base($"Creator not configured for {typeof(T).Name} so Put() cannot be called.  See Wiki")
        {
        }
    }
    
    public class UpdaterNotConfiguredException<T> : ApplicationException
    {
        public UpdaterNotConfiguredException()
            : base($"Updater not configured for {typeof(T).Name} so Put() cannot be called.  See Wiki")
        {
        }
    }
    
    public class DeleterNotConfiguredException<T> : ApplicationException
    {
        public DeleterNotConfiguredException()
            : base($"Deleter not configured for {typeof(T).Name} so Put() cannot be called.  See Wiki")
        {
        }
    }
    
    
    public class ExtraReaderNotConfiguredException<T> : ApplicationException
    {
        /// <summary>
        /// The caller passes the method name, which the message shows followed by "()".
        /// </summary>
        public ExtraReaderNotConfiguredException(string method)
            : base($"ExtraReader not configured for {typeof(T).Name}  so {method}() cannot be called.  See Wiki")
        {
        }
    }
}
