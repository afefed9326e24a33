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
    // Its base has the same name: XmlSerializer (models that derive from it, e.g. RoughnessScan's lookup table) needs another.
    [System.Xml.Serialization.XmlType("V4NotifyPropertyViewModel")]
    public class NotifyPropertyViewModel : v5_0.Base.ViewModels.Raw.NotifyPropertyViewModel, Cannoli.Interfaces.ViewModels.IViewModel
    {
    }
}
