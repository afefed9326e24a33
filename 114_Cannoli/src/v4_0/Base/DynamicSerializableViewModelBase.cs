/*
 * Abstract old-namespace alias for the newer dynamic serializable view model base; the obsolete
 * flag only warns.
 */
using System;
using System.Linq.Expressions;
using System.Windows;
using System.Xml.Serialization;

using System.Runtime.Serialization;
using System.Security.Permissions;

using Cannoli.Interfaces;

namespace Cannoli.v4_0.Base
{
    [Obsolete("Use Cannoli.v5_0.Base.ViewModels.Dynamic.DynamicSerializableViewModelBase instead", false)]
    [Serializable]
    [DataContract]
    public abstract class DynamicSerializableViewModelBase : v5_0.Base.ViewModels.Dynamic.DynamicSerializableViewModelBase
    {
        /// <summary>
        /// Serialization constructor that passes the stored data and context unchanged to the base.
        /// </summary>
        protected DynamicSerializableViewModelBase( SerializationInfo i_Info, StreamingContext i_Context )
            : base( i_Info, i_Context )
        {
        }
    }
}
