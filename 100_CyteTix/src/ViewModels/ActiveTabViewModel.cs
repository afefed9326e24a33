using Honeycomb.Sdk.v1_2.Adapter.Home;
using CyteTix.Models;

namespace CyteTix.ViewModels
{
    public class ActiveTabViewModel : SuperSimpleModelBase, IActiveTabViewModel
    {
        public event ActiveServiceUpdatedEvent ActiveElementUpdated;
        public IHomeElement ActiveElement
        {
            get => Get<IHomeElement>();
            set
            {
                // We should only be able to set these if it's actually content.
                // Headline app item, for instance, should not be syndicate-able.
                if (!(value is IHomeElementContent content)) return;
                // Set returns false when the value is unchanged, so the event fires only on a real
                // change.
                if (!Set(value)) return;
                ActiveElementUpdated?.Invoke(this, content);
            }
        }
    }
}
