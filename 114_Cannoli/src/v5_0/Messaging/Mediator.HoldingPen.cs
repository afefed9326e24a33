using Cannoli.v5_0.Interfaces;

namespace Cannoli.v5_0.Messaging
{
    /// <summary>
    /// EmptyHoldingPen, which SizeCommandViewControl's views and view models call when they stop listening: the message kept under a
    /// key while nobody listened (for RecieveMissedNotifies) is dropped, so a later registration does not get a
    /// stale one.
    /// </summary>
    public partial class Mediator
    {
        public void EmptyHoldingPen<TMessage>(TMessage key)
        {
            if (key == null) return;
            lock (_sync)
            {
                _missed.Remove(key);
            }
        }
    }

    public static class MediatorHoldingPenExtensions
    {
        /// <summary>
        /// The same on the mediator as the view models reach it (IMediator).
        /// </summary>
        public static void EmptyHoldingPen<TMessage>(this IMediator mediator, TMessage key)
        {
            (mediator as Mediator)?.EmptyHoldingPen(key);
        }
    }
}
