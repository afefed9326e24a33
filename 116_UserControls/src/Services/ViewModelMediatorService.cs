/*
 * Acts as a process-wide mediator with two layers. The generic Register, UnRegister and
 * NotifyColleagues<TMessage> pass straight to one shared library mediator for message-based
 * publish and subscribe. The internal layer keeps a dictionary of per-view-model mediators keyed
 * by their MediatorId, and NotifyColleagues with a mediator id and a channel id routes data to
 * that mediator's channel. Current creates the single instance on first access.
 */
using System;
using System.Collections.Generic;
using System.Threading.Tasks;
using UserControls.BaseIf;
using Cannoli.v5_0;
using Cannoli.v5_0.Interfaces;
using Cannoli.v5_0.Messaging;

namespace UserControls.Services
{
    public class ViewModelMediatorService : IViewModelMediatorService
    {
        public enum ServiceId 
        {
            StatusChangedtoOffline,
            StatusChangedtoConnected,
            StatusChangedtoDisconnected,
            GotoConnectionView,
            GotoMasterTabView,
            ToggleConnection,
            InfoTab,
            InfoData,
            InfoDataField,
            WantUser,
            TakeUser,
            WantSerialNo,
            TakeSerialNo,
            SettingChangedAndSaved,
            CreateControllerBackup,
            ControllerBackupCreated
        };

        #region properties
        #region public 
        public static ViewModelMediatorService Current 
        { 
            get
            {
                if(Instance == null) 
                {
                    Instance = new ViewModelMediatorService();
                }
                
                return Instance; 
            } 
        }
        #endregion properties
        #region private static 
        private static ViewModelMediatorService Instance { get; set; }
        #endregion private static 
        #region private 
        private IMediator InstanceMediator { get; set; } = new Mediator();
        /// <summary>
        /// Keys are MediatorId strings, and each maps to the mediator whose Register was called
        /// when it was added.
        /// </summary>
        private Dictionary<string, IViewModelMediator> Mediators { get; set; } = new Dictionary<string, IViewModelMediator>();       
        #endregion private 
        #endregion properties
        #region constructors
        #region public

        public Task NotifyColleagues<TMessage>(TMessage message, object args = null)
        {
            // Returns null rather than a completed task when InstanceMediator is null, so callers
            // awaiting the result must check for null.
            Task result = null;
            if(InstanceMediator != null)
            {
                result = InstanceMediator.NotifyColleagues<TMessage>(message, args);
            }
            return result;
        }

        public void Register<TMessage>(TMessage message, Action<object> callback, Options option = default)
        {
            if (InstanceMediator != null)
            {
                InstanceMediator.Register<TMessage>(message, callback, option);
            }
        }

        public void UnRegister(Action<object> callback)
        {
            if (InstanceMediator != null)
            {
                InstanceMediator.UnRegister(callback);
            }
        }

        #endregion public
        #region internal
        internal void Register(IViewModelMediator mediator)
        {
            // Mediators without content or an id are ignored. A second mediator with an id already
            // present is dropped without calling its Register, so the first registration stays in
            // effect.
            if (mediator != null && mediator.Content != null && mediator.Content.MediatorId != null)
            {
                if (!Mediators.ContainsKey(mediator.Content.MediatorId))
                {
                    mediator.Register();
                    Mediators.Add(mediator.Content.MediatorId, mediator);
                }
            }
        }

        internal void UnRegister(string mediatorId)
        {
            if (mediatorId != null)
            {
                // An unknown id is a no-op. A known mediator has UnRegister called before its
                // entry is removed.
                if (Mediators.ContainsKey(mediatorId))
                {
                    _ = Mediators.TryGetValue(mediatorId, out IViewModelMediator temp);
                    temp?.UnRegister();
                    _ = Mediators.Remove(mediatorId);
                }
            }
        }

        internal IViewModelMediator GetMediator(string mediatorId)
        {
            // An unknown id gives null, and a null id throws ArgumentNullException from the
            // dictionary.
            _ = Mediators.TryGetValue(mediatorId, out IViewModelMediator mediator);
            return mediator;
        }

        public Task NotifyColleagues(string mediatorId, string channelId, IViewModelData args)
        {
            Task result = null;
            // A null result means a null id, an unknown mediator id or a null stored mediator.
            // Otherwise the task comes from that mediator's Notify for the channel.
            if (mediatorId != null && channelId != null)
            {
                if (Mediators.ContainsKey(mediatorId))
                {
                    _ = Mediators.TryGetValue(mediatorId, out IViewModelMediator mediator);
                    
                    if(mediator != null)
                    {
                        result = mediator.Notify(channelId, args);
                    }
                }
            }
            return result;
        }

        /// <summary>
        /// Same routing for any payload. Overload resolution picks the IViewModelData version when
        /// the argument's static type is IViewModelData.
        /// </summary>
        public Task NotifyColleagues(string mediatorId, string channelId, object args)
        {
            Task result = null;
            if (mediatorId != null && channelId != null)
            {
                if (Mediators.ContainsKey(mediatorId))
                {
                    _ = Mediators.TryGetValue(mediatorId, out IViewModelMediator mediator);

                    if (mediator != null)
                    {
                        result = mediator.Notify(channelId, args);
                    }
                }
            }
            return result;
        }
        #endregion internal
        #endregion constructors
    }
}
