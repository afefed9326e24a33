using System;
using System.Windows.Threading;
using Cannoli;
using Cannoli.v5_0;
using Cannoli.v5_0.Base.ViewModels.Dynamic;
using Cannoli.v5_0.Interfaces;
using Cannoli.v5_0.Interfaces.ViewModels;
using Cannoli.v5_0.Messaging;

namespace EnvironmentConfigurator.Core;

public class ViewModelBase : DynamicViewModelBase, IViewStatusAware
{
    /// <summary>
    /// The interface to the mediator service
    /// </summary>
    private IMediator _mediatorService;

    /// <summary>
    /// The public accessor to the mediator service
    /// </summary>
    public IMediator MediatorService
    {
        // Resolved lazily and then cached. If the container cannot supply one, a standalone
        // Mediator is used instead, so a non-null value is returned.
        get
        {
            if (_mediatorService is null)
            {
                try
                {
                    _mediatorService = IoC.Current.Container.GetInstance<IMediator>();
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


    #region Destructors / Dispose

    /// <summary>
    /// Destructors
    /// </summary>
    ~ViewModelBase() => Dispose(i_Disposing: false);

    /// <summary>
    /// The dispose pattern
    /// </summary>
    public virtual void Dispose() => Dispose(i_Disposing: true);

    /// <summary>
    /// Disposes the object
    /// </summary>
    /// <param name="i_Disposing">True if explicitly disposing things, otherwise false</param>
    protected override void Dispose(bool i_Disposing)
    {
        // Unregisters only on the Dispose path: the finalizer thread must not resolve from the
        // container or change the shared mediator, whose weak registrations drop a collected
        // instance. Suppresses finalization only after an explicit Dispose.
        if (i_Disposing)
        {
            MediatorService.UnRegisterInstance(this);
            GC.SuppressFinalize(this);
        }
    }
    #endregion
}

public class EnumMessages
{
    public enum Sample
    {
        SampleEvent,
    }
}
