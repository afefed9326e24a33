/*
 * Gates callbacks on two flags: RaiseEvent runs an action only when both IsLoaded and
 * IsRaiseEventNeeded are true, and InvokeWithoutRaisingEvent clears IsRaiseEventNeeded while its
 * action runs, then restores the earlier value.
 */
using System;
using PcDmisShared;

namespace DimensionSharedViews.Services
{
    public abstract class BaseDimensionService : BaseManagedViewService
    {
        public bool IsLoaded { get; set; }

        public bool IsRaiseEventNeeded { get; set; }

        public void RaiseEvent(Action action)
        {
            if (IsLoaded && IsRaiseEventNeeded)
            {
                action?.Invoke();
            }
        }

        public void InvokeWithoutRaisingEvent(Action action)
        {
            var isRaised = IsRaiseEventNeeded;
            IsRaiseEventNeeded = false;
            action.Invoke();
            IsRaiseEventNeeded = isRaised;
        }
    }
}
