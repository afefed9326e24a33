/*
 * Pairs a channel id with a callback that receives view-model data.
 */
using System;

namespace UserControls.BaseIf
{
    internal interface IViewModelMediatorDataChannel
    {
        string Id { get; }
        Action<IViewModelData> CallbackFunc { get; }
    }
}
