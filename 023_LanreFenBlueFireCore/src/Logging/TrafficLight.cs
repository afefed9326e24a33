/*
 * Counts active processes with an atomic counter; IsGreen holds only while the count is zero.
 * Subclasses are notified when the count leaves or returns to zero, and on every IsEnabled
 * assignment, changed or not.
 */
using System.Threading;

namespace LanreFen.BlueFire.Core.Logging
{
    public abstract class TrafficLight : ITrafficLight
    {
        private bool _isEnabled = true;
        private int _counter;

        public bool IsGreen => _counter == 0;

        public bool IsEnabled
        {
            get => _isEnabled;
            set
            {
                _isEnabled = value;
                OnTrafficLightStateChanged();
            }
        }

        public void AquireProcess(object obj)
        {
            // Only the first of several overlapping acquires notifies: three acquires raise one
            // call, and only the third release raises another.
            if (Interlocked.Increment(ref _counter) == 1)
            {
                OnTrafficLightStateChanged();
            }
        }

        public void ReleaseProcess(object obj)
        {
            if (Interlocked.Decrement(ref _counter) == 0)
            {
                OnTrafficLightStateChanged();
            }
        }

        protected abstract void OnTrafficLightStateChanged();
    }
}
