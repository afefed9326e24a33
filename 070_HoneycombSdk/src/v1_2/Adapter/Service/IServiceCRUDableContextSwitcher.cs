#region using
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using System.Collections.Generic;
#endregion

namespace Honeycomb.Sdk.v1_2.Adapter.Service
{
    public interface IServiceCRUDableContextSwitcher
    {
        /// <summary>
        /// The Contexts to switch between
        /// </summary>
        IList<string> Contexts { get; set; }

        /// <summary>
        /// The context index that ist selected by the user.
        /// </summary>
        /// <param name="i_ContextIndex">index of context to change to, think of the context-list as 0-based array or list </param>
        void SelectedContext(int i_ContextIndex);
    }
}
