using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Threading;
using Cannoli.v5_0.Base.Utilities;
using Cannoli.v5_0.Interfaces;
using Cannoli.v5_0.Messaging;

namespace Cannoli.v5_0.Base
{
    /// <summary>
    /// VisualStateWindowViewBase can be used as an alternative base class for implementing MainWindow or a window that whose root user control contains multiple visual states.
    /// </summary>
    public class VisualStateWindowViewBase : UserControl
    {
        /// <summary>
        /// The logger
        /// </summary>
        private static readonly ILogger _logger;

        private static readonly IMediator _mediator;

        private static readonly IDispatcherHelper _dispatcherHelper;

        /// <summary>
        /// Runs once, before the first instance, resolving services shared by every window.
        /// </summary>
        static VisualStateWindowViewBase()
        {
            try
            {
                _logger = IoC.Current.Container.GetInstance<ILogger>();
                _mediator = IoC.Current.Container.GetInstance<IMediator>();
                _dispatcherHelper = IoC.Current.Container.GetInstance<IDispatcherHelper>();
            }
            catch (Exception exception)
            {
                // The exception is not rethrown; any service resolved after the failing one stays
                // null.
                _logger?.Error(exception.Message, exception);
            }
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="VisualStateWindowViewBase"/> class.
        /// </summary>
        protected VisualStateWindowViewBase()
        {
            // In the designer no mediator registration happens.
            if (!Designer.IsInDesignModeStatic)
            {
                try
                {
                    // Each instance registers its own handler for the visual-state message.
                    _mediator.Register(BaseMediatorMessages.OnVisualStateChange, ChangeVisualState, Interfaces.Options.Default);
                }
                catch (Exception exception)
                {
                    _logger.Error(exception.Message, exception);
                    // Rethrown so that no view is built without its visual-state handler.
                    throw;
                }
            }
        }

        /// <summary>
        /// Changes the visual state.
        /// </summary>
        /// <param name="i_State">The name of the visual state.</param>
        private void ChangeVisualState(object i_State)
        {
            // A payload that is not a string, or is empty, is ignored.
            string? state = i_State as string;
            if (!string.IsNullOrEmpty(state))
            {
                _logger.Trace($"ChangeVisualState: {state}");
                // Posted through the dispatcher helper so the state change runs on the UI
                // dispatcher when one is set, whichever thread sent the message; true requests
                // animated transitions.
                _dispatcherHelper.BeginInvoke(() => { VisualStateManager.GoToState(this, state, true); });
            }
        }
    }
}
