using System;
using System.Runtime.CompilerServices;
using UserControls.BaseIf;
using UserControls.Services;
using Cannoli.v5_0.Base.ViewModels.Dynamic;

namespace UserControls.BaseView
{
    /// <summary>
    /// ViewModelControlBase that defines a WPF User Control and its View Model using a ViewModelMediator
    /// </summary>
    public abstract class ViewModelControlBase :
        DynamicViewModelBase,
        IViewModelControlBase

    {
        #region Fields
        /// <summary>
        /// One counter is shared by every instance, so each object gets a distinct numeric id
        /// that is combined with ViewModelMediatorId when it registers its own mediator.
        /// </summary>
        private static long IDGenerator_ = 0;
        private long Id_ = 0;
        /// <summary>
        /// How many controls hold each mediator: the one that created it and each that joined it
        /// through CreateSharedMediator. Only the last one to let go tears it down.
        /// </summary>
        private static readonly System.Collections.Generic.Dictionary<IViewModelMediator, int> Holders_ = new System.Collections.Generic.Dictionary<IViewModelMediator, int>();
        private IViewModelBase ViewModel_;

        /// <summary>
        /// Guards Load and UnLoad so Loaded and UnLoaded each run once per load cycle, however
        /// often the view raises them.
        /// </summary>
        private bool IsLoaded_ = false;
        #endregion //Fields

        #region Properties  
        /// <summary>
        /// Get and Set the ViewModelBase as an IViewModelBase
        /// </summary>
        public IViewModelBase ViewModel
        {
            get
            {
                return ViewModel_;
            }
            protected set
            {
                ViewModel_ = value;
                NotifyChangedThis("ViewModel");
            }

        }

        /// <summary>
        /// Get and Set the ViewModelModelCommand as an IViewModelCommand which defines the MVVM Command to change the view model
        /// </summary>
        public IViewModelCommand ViewModelCommand
        {
            get;
            private set;
        }

        /// <summary>
        /// Get the ViewModelMediator which defines the means through which the view model communicates with others.
        /// </summary>
        public IViewModelMediator ViewModelMediator
        {
            get;
            private set;
        }
        #endregion //Properties        
		
        #region Constructor
        /// <summary>
        /// ViewModelControlBase's parameterless constructor.
        /// </summary>                
        protected ViewModelControlBase()
            : base()
        {
            // The command forwards to the three overridable methods below, so derived classes
            // change behaviour by overriding them rather than by replacing the command.
            ViewModelCommand = new ViewModelCommand(o => SetData(o), o => CanSetData(o), (o) => GetData(o));
        }
        #endregion //Constructor

        #region UI Methods
        /// <summary>
        /// Setup the data in the ViewModel.
        /// </summary>
        /// <param name="obj">the source of the data: Maybe null</param>
        protected abstract void SetData(object obj);

        /// <summary>
        /// Check User Control Data to see if it can be set.
        /// </summary>
        /// <param name="obj">The object (UI) to check</param>
        /// <returns>Decision</returns>
        /// <remarks>Little value, you can probably find an existing data context field or property that is set, or not.</remarks>
        protected virtual bool CanSetData(object obj)
        {
            // A null source is never accepted, so SetData is not reached through the command's
            // CanExecute path with null.
            if (obj == null)
                return false;
            return true;
        }

        /// <summary>
        /// Get the View Model's data to set the UI with.
        /// </summary>
        /// <param name="id">ID of the data to fetch: Maybe null</param>
        /// <returns>Data to set the UI with</returns>
        protected virtual IViewModelData GetData(string id)
        {
            return null;
        }
        #endregion //UI Methods  

        #region Notify Methods 
        /// <summary>
        /// CallerMemberName fills in the calling property's name; an explicit null raises nothing.
        /// </summary>
        protected void NotifyChangedThis([CallerMemberName]string propertyName = null)
        {
            if (propertyName != null) this.RaisePropertyChanged(propertyName);
        }
        #endregion //Notify Methods  

        /// <summary>
        /// Provides incoming and outgoing message channels for the control
        /// </summary>
        public enum VMMChannelBase
        {
            IN_SetData
        }
        #region ViewModelMediator Methods
        /// <summary>
        /// Get the View Model ID.
        /// </summary>
        protected abstract string ViewModelMediatorId { get; }

        /// <summary>
        /// Register the View Model Channels: Incoming and Outgoing messages to and from the View Model.
        /// </summary>
        /// <param name="content">The ViewModelMediator content which defines data layered on top of the ViewModelMediator.</param>
        internal virtual void RegisterVMMChannels(IViewModelMediatorContent content)
        {

        }

        /// <summary>
        /// UnRegister the View Model Channels: Incoming and Outgoing messages to and from the View Model.
        /// </summary>
        /// <param name="content">The ViewModelMediator content which defines data layered on top of the ViewModelMediator.</param>
        internal virtual void UnRegisterVMMChannels(IViewModelMediatorContent content)
        {

        }

        /// <summary>
        /// Only creates a mediator when none exists, so calling this again while one is held does
        /// nothing.
        /// </summary>
        private void RegisterViewModelMediator(string mediatorId)
        {
            if (ViewModelMediator == null)
            {
                ViewModelMediator = new ViewModelMediator(new ViewModelMediatorContent(mediatorId));

                // The IN_SetData channel is added before derived channels and before Register, so
                // every mediator this class creates accepts SetData messages.
                ViewModelMediator.Content.AddChannel(VMMChannelBase.IN_SetData.ToString(), this.SetData);
                RegisterVMMChannels(ViewModelMediator.Content);

                ViewModelMediator.Register();
                // The service registration is what lets CreateSharedMediator in another control
                // find this mediator by id.
                ViewModelMediatorService.Current.Register(ViewModelMediator);
                Holders_[ViewModelMediator] = 1;
            }
        }

        /// <summary>
        /// While other controls still hold the mediator, only this control's channels are taken
        /// out and the rest registered again. The last holder tears it down in the reverse order of
        /// RegisterViewModelMediator: leave the service, unregister, drop derived channels, drop
        /// IN_SetData, then dispose.
        /// </summary>
        private void UnRegisterViewModelMediator()
        {
            if (ViewModelMediator != null)
            {
                if (--Holders_[ViewModelMediator] > 0)
                {
                    ViewModelMediator.UnRegister();
                    UnRegisterVMMChannels(ViewModelMediator.Content);
                    ViewModelMediator.Register();
                    ViewModelMediator = null;
                    return;
                }
                Holders_.Remove(ViewModelMediator);
                ViewModelMediatorService.Current.UnRegister(ViewModelMediator.Content.MediatorId);
                ViewModelMediator.UnRegister();
                UnRegisterVMMChannels(ViewModelMediator.Content);
                ViewModelMediator.Content.RemoveChannel(VMMChannelBase.IN_SetData.ToString());

                ViewModelMediator.Dispose(true);
                ViewModelMediator = null;
            }
        }

        /// <summary>
        /// Create a ViewModelMediator shared with another Control within the containerized application.
        /// </summary>
        /// <param name="mediatorId">The external Identifier of the shared ViewModelMediator</param>
        public virtual void CreateSharedMediator(string mediatorId)
        {
            // Switching to a different id releases the current mediator first; asking again for
            // the same id keeps the one already held.
            if (ViewModelMediator != null && !ViewModelMediator.Content.MediatorId.Equals(mediatorId))
                UnRegisterViewModelMediator();

            if (ViewModelMediator == null)
            {
                IViewModelMediator mediator = ViewModelMediatorService.Current.GetMediator(mediatorId);
                // With no mediator under this id yet, this control creates and publishes it, and
                // later callers join it.
                if (mediator == null)
                    RegisterViewModelMediator(mediatorId);

                else if (mediator is ViewModelMediator)
                {
                    // Joining an existing mediator adds only this control's channels and does not
                    // register it with the service again, since it is already there. A mediator of
                    // another type is not joined, and ViewModelMediator stays null.
                    ViewModelMediator = (ViewModelMediator)mediator;
                    Holders_[ViewModelMediator]++;
                    RegisterVMMChannels(ViewModelMediator.Content);

                    ViewModelMediator.Register();
                }
            }
        }
        #endregion //ViewModelMediator Methods


        #region IDisposable        
        /// <summary>
        /// The finalizer passes false, and Dispose(false) does nothing, so mediator cleanup only
        /// happens through an explicit Dispose.
        /// </summary>
        ~ViewModelControlBase()
        {
            this.Dispose(false);
        }

        /// <summary>
        /// Dispose method from IDisposable interface
        /// </summary>
        public virtual void Dispose()
        {
            Dispose(true);
        }

        /// <summary>
        /// Dispose method helper from IDisposable implementation
        /// </summary>
        /// <param name="disposing">Dispose pattern invoker</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                UnRegisterViewModelMediator();

                // Suppressing finalization here means a disposed instance skips the no-op
                // finalizer.
                GC.SuppressFinalize(this);
            }
        }
        #endregion //IDisposable

        public void Load()
        {
            if (!IsLoaded_)
            {
                IsLoaded_ = true;
                // A null or empty ViewModelMediatorId means the control has no mediator and no
                // message channels.
                if (!string.IsNullOrEmpty(ViewModelMediatorId))
                {
                    // The id is stable for this object's lifetime, e.g. id 3 with "Foo" gives
                    // mediator id "3Foo".
                    if (Id_ == 0) Id_ = System.Threading.Interlocked.Increment(ref IDGenerator_);
                    long id = Id_;
                    RegisterViewModelMediator(id.ToString() + ViewModelMediatorId);
                }

                // Loaded runs after the mediator is registered, so derived code can already use
                // ViewModelMediator there.
                Loaded();
            }
        }

        protected abstract void Loaded();


        public void UnLoad()
        {
            // UnLoad leaves the mediator registered; only Dispose removes it.
            if (IsLoaded_)
            {
                UnLoaded();

                IsLoaded_ = false;
            }
        }

        protected abstract void UnLoaded();

    }
}
