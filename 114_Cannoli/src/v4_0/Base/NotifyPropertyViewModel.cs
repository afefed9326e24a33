using System;
using System.Linq.Expressions;
using System.Runtime.Serialization;
using System.Windows;
using Cannoli.Interfaces;

namespace Cannoli.v4_0.Base
{
    /// <summary>
    /// Forwarding name kept so old references still compile.
    /// </summary>
    [Obsolete("Use Cannoli.v5_0.Base.ViewModels.Raw.NotifyPropertyViewModel instead", false)]
    [DataContract, Serializable]
    public class NotifyPropertyViewModel : v5_0.Base.ViewModels.Raw.NotifyPropertyViewModel, Cannoli.Interfaces.ViewModels.IViewModel
    {
    }
}
