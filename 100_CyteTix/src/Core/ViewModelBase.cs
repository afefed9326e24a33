using System;
using Cannoli.v5_0.Base.ViewModels.Dynamic;
using Cannoli.v5_0.Interfaces;
using Cannoli.v5_0.Interfaces.ViewModels;
using Cannoli.v5_0.Messaging;
using NLog;

namespace CyteTix.Core
{
    /// <summary>
    /// Base for view models that unregister themselves from the mediator when disposed.
    /// </summary>
    public class ViewModelBase : DynamicViewModelBase, IViewStatusAware
    {
        private IMediator _mediatorService;

        public IMediator MediatorService
        {
            get
            {
                if (_mediatorService == null)
                {
                    try
                    {
                        // If the container cannot supply a mediator, a local one is created so
                        // that unregistering on dispose still has something to call.
                        _mediatorService = Cannoli.IoC.Current.Container.GetInstance<IMediator>();
                    }
                    catch
                    {
                        _mediatorService = new Mediator(null, null);
                    }
                }

                return _mediatorService;
            }
        }

        public virtual void Load()
        {
            
        }

        public virtual void UnLoad()
        {
           
        }

        ~ViewModelBase()
        {
            this.Dispose(false);
        }

        public virtual void Dispose()
        {
            this.Dispose(true);
        }

        protected override void Dispose(bool i_disposing)
        {
            // Only on the dispose path: the finalizer thread must not resolve from the container
            // or change the shared mediator, whose weak registrations drop a collected model.
            if (i_disposing)
            {
                MediatorService.UnRegisterInstance(this);
                GC.SuppressFinalize(this);
            }
        }
    }
}
