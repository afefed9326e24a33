/*
 * Old-namespace alias for the newer raw notify-property object that keeps its data contract and
 * serializable marks; use only warns.
 */
using System;
using System.Linq.Expressions;
using System.Runtime.Serialization;

using Cannoli.Infrastructure;

namespace Cannoli.v4_0.Base
{
    [Obsolete("Use Cannoli.v5_0.Base.ViewModels.Raw.NotifyPropertyObject instead", false)]
    [DataContract, Serializable]
    public class NotifyPropertyObject : v5_0.Base.ViewModels.Raw.NotifyPropertyObject
    {
    }
}
