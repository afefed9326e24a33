/*
 * Pairs a GD&T standard value with its display text for the pick list; only Text raises change
 * notification.
 */
using Cannoli.v5_0.Base.ViewModels.Simple;
using Honeycomb.Sdk.v1_2.HostApplication;

namespace Adapter.Service.NewTemplate.Models 
{
    public class GDTStandardItem : SimpleStateViewModelBase
    {
        public GDTStandardType Item { get; set; }

        public string Text
        {
            get => Get<string>();
            set => Set(value);
        }
    }
}
