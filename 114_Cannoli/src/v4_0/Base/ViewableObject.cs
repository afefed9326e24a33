/*
 * Serializable data-contract abstract base that maps the ViewableObject name onto the v5_0
 * NotifyPropertyViewModel without adding members.
 */
using System.Runtime.Serialization;

namespace Cannoli.v4_0.Base
{
    [DataContract]
    [System.Serializable]
    [System.Obsolete(@"Use Cannoli.v5_0.Base.ViewModels.Raw.NotifyPropertyViewModel instead", false)]
    public abstract class ViewableObject : Cannoli.v5_0.Base.ViewModels.Raw.NotifyPropertyViewModel
    {
        protected ViewableObject()
            : base()
        {
        }
    }
}
