/*
 * Holds a mediator id and a dictionary from channel id to callback, which ViewModelMediator walks
 * when it registers or unregisters with its Cannoli mediator.
 */
using System;
using System.Collections.Generic;

namespace UserControls.BaseIf
{
    internal class ViewModelMediatorContent : IViewModelMediatorContent
    {
        #region IViewModelMediatorContent
        public string MediatorId { get; private set; }
        public Dictionary<string, Action<object>> ChannelList { get; private set; }
        #endregion

        public ViewModelMediatorContent(string mediatorId)
        {
            MediatorId = mediatorId;
            ChannelList = new Dictionary<string, Action<object>>();
        }

        public bool AddChannel(string channelId, Action<object> action)
        {
            var isExist = ChannelList.ContainsKey(key: channelId);
            if (isExist == false)
            {
                ChannelList.Add(key: channelId, value: action);
            }
            // Returns true when the id already existed and the first action was kept; false means
            // the new action was added.
            return isExist;
        }

        public bool RemoveChannel(string channelId)
        {
            return ChannelList.Remove(key: channelId);
        }

        public void Dispose(bool isDisposing = true)
        {
            if (isDisposing)
            {
                ChannelList.Clear();
                // ChannelList is null from here on; ViewModelMediator checks for that before
                // iterating.
                ChannelList = null;
                GC.SuppressFinalize(this);
            }
        }

        ~ViewModelMediatorContent()
        {
            Dispose(false);
        }
    }
}
