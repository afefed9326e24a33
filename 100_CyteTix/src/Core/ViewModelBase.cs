using System;
using Cannoli.v5_0.Base.ViewModels.Dynamic;
using Cannoli.v5_0.Interfaces;
using Cannoli.v5_0.Interfaces.ViewModels;
using Cannoli.v5_0.Messaging;
using NLog;

namespace CyteTix.Core
{
    /// <summary>
    /// Base for view models that unregister themselves from the mediator when disposed or
    /// finalized.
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
            // This runs on both the dispose and the finalizer paths, so the mediator getter may
            // resolve from the container during finalization.
            MediatorService.UnRegisterInstance(this);

            if (i_disposing)
            {
                GC.SuppressFinalize(this);
            }
        }
    }
}
