using System;
using Cannoli.v5_0.Base.ViewModels.Raw;

namespace PcDmisShared
{
    /// <summary>
    /// This is the common base class for view models in this library.
    /// </summary>
    public class ViewModelBase : NotifyPropertyObject, IDisposable
    {
        /// <summary>
        /// The base holds nothing to release; view models that hold native layers or
        /// registrations override this.
        /// </summary>
        public virtual void Dispose()
        {
        }
    }
}
