using Cannoli.v5_0.Interfaces;
using System;

namespace UserControls.BaseIf
{
    internal interface IViewModelMediatorService
    {
        /// <summary>
        /// Register Method
        /// </summary>
        /// <param name="message">Method Name</param>
        /// <param name="callback">Method to be Registered</param>
        /// <param name="option"></param>
        void Register<TMessage>(TMessage message, Action<object> callback, Options option = default(Options));

        /// <summary>
        /// UnRegister Method
        /// </summary>
        /// <param name="callback">Method to be UnRegistered</param>
        void UnRegister(Action<object> callback);

        /// <summary>
        /// Generic overload keys by message; the others address a channel within a named mediator.
        /// </summary>
        System.Threading.Tasks.Task NotifyColleagues<TMessage>(TMessage message, object args = null);
        System.Threading.Tasks.Task NotifyColleagues(string mediatorId, string channelId, IViewModelData args);
        System.Threading.Tasks.Task NotifyColleagues(string mediatorId, string channelId, object args);
    }
}
