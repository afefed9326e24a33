using System;
using System.Windows;
using System.ComponentModel;
using Cannoli.v5_0.Base.ViewModels.Dynamic;
using Cannoli.v5_0.Interfaces;
using Cannoli.v5_0.Interfaces.ViewModels;
using Cannoli.v5_0.Messaging;
using Cannoli.v5_0;
using Cannoli;

namespace CalFileCreator.Core
{
    /// <summary>
    /// Base for view models; the mediator is resolved lazily on first use.
    /// </summary>
    public class ViewModelBase : DynamicViewModelBase, IViewStatusAware
    {
        #region Fields
        private IMediator _mediatorService;
        #endregion

        #region Properties
        public IMediator MediatorService
        {
            get
            {
                // If the container cannot supply an IMediator, a private Mediator is used instead
                // of failing.
                if (_mediatorService == null)
                {
                    try
                    {
                        _mediatorService = IoC.Current.Container.GetInstance<IMediator>();
                    }
                    catch
                    {
                        _mediatorService = new Mediator();
                    }
                }
                return _mediatorService;
            }
        }
        #endregion

        #region IViewStatus
        /// <summary>
        ///  IViewStatusAware Load
        ///  Can be used by your View and not necessarily tied to a view specifically.
        /// </summary>
        public virtual void Load()
        {

        }
        /// <summary>
        /// IViewStatusAware UnLoad
        /// </summary>
        public virtual void UnLoad()
        {

        }
        #endregion
        #region Destructors
        ~ViewModelBase()
        {
            Dispose(false);
        }

        /// <summary>
        /// Disposes of resources used by classes deriving from this class
        /// </summary>
        public virtual void Dispose()
        {
            Dispose(true);
        }

        /// <summary>
        /// Disposes of resources used by classes deriving from this class
        /// </summary>
        /// <param name="i_Disposing"></param>
        protected override void Dispose(bool i_Disposing)
        {

            // Unregistering runs only on the Dispose path: the finalizer thread must not resolve
            // from the container or change the shared mediator, whose weak registrations drop a
            // collected instance. Finalization is suppressed only after an explicit Dispose.
            if (i_Disposing)
            {
                MediatorService.UnRegisterInstance(this);
                GC.SuppressFinalize(this);
            }
        }
        #endregion
    }
}
