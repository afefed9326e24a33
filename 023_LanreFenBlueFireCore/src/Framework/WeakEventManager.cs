/*
 * Keeps event subscribers without holding their targets strongly. Each delegate in a handler's
 * invocation list is stored either as the delegate itself, when it is static, or as a weak
 * reference to its target plus its method. Invoke drops entries whose targets were collected,
 * gathers the remaining calls under the lock, and runs them after releasing it.
 */
using System;
using System.Collections.Generic;
using System.Reflection;

namespace LanreFen.BlueFire.Core.Framework
{
    /// <summary>
    /// Holds event handlers without keeping their targets alive: a handler whose target was
    /// collected is dropped on the next Invoke. Static handlers are held as they are.
    /// </summary>
    public class WeakEventManager
    {
        /// <summary>
        /// Exactly one of Target and Static is set in each entry. Method is kept for both kinds so
        /// that RemoveListener can match either.
        /// </summary>
        private readonly List<(WeakReference Target, MethodInfo Method, EventHandler Static)> _handlers =
            new List<(WeakReference, MethodInfo, EventHandler)>();

        public void AddListener(EventHandler handler)
        {
            if (handler == null) return;
            lock (_handlers)
            {
                // A multicast handler is split into its parts, so each part is held and removed on
                // its own. Adding the same handler twice stores two entries.
                foreach (var d in handler.GetInvocationList())
                    _handlers.Add(d.Target == null
                        ? (null, d.Method, (EventHandler)d)
                        : (new WeakReference(d.Target), d.Method, null));
            }
        }

        public void RemoveListener(EventHandler handler)
        {
            if (handler == null) return;
            lock (_handlers)
            {
                foreach (var d in handler.GetInvocationList())
                {
                    // Only the first matching entry is removed for each delegate part, so a
                    // handler added twice must be removed twice.
                    var index = _handlers.FindIndex(h => h.Method == d.Method &&
                        (d.Target == null ? h.Target == null : h.Target?.Target == d.Target));
                    if (index >= 0) _handlers.RemoveAt(index);
                }
            }
        }

        public void Invoke(object sender, EventArgs e)
        {
            var calls = new List<Action>();
            lock (_handlers)
            {
                _handlers.RemoveAll(h => h.Target != null && !h.Target.IsAlive);
                foreach (var h in _handlers)
                {
                    if (h.Static != null)
                    {
                        var handler = h.Static;
                        calls.Add(() => handler(sender, e));
                    }
                    else
                    {
                        // The target may have been collected after the pruning above. Reading it
                        // into a local keeps it alive until the call, and a null result skips the
                        // entry.
                        var target = h.Target.Target;
                        var method = h.Method;
                        if (target != null) calls.Add(() => method.Invoke(target, new[] { sender, e }));
                    }
                }
            }
            // The calls run outside the lock, so a handler can add or remove listeners without
            // changing the list being walked.
            foreach (var call in calls) call();
        }
    }
}
