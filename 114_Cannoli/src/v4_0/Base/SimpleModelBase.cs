/*
 * Abstract model base that derives from the newer raw notify-property view model and adds nothing.
 */
using System.Linq.Expressions;
using Cannoli.v5_0.Base.ViewModels.Dynamic;
using Cannoli.v5_0.Base.Utilities;

namespace Cannoli.v4_0.Base
{
    public abstract class SimpleModelBase : v5_0.Base.ViewModels.Raw.NotifyPropertyViewModel 
    {
    }
}
