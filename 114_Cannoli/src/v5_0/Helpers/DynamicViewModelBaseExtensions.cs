using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Threading;
using Cannoli.v5_0.Interfaces;

namespace Cannoli.v5_0.Helpers
{
    public static class DynamicViewModelBaseExtensions
    {

        #region Public Methods

        /// <summary>
        /// Eaches the specified i_ action.
        /// </summary>
        /// <param name="i_Items">The i_ items.</param>
        /// <param name="i_Action">The i_ action.</param>
        public static void Each<T>(this IEnumerable<T> i_Items, Action<T> i_Action)
        {
            // Null items or a null action throw.
            foreach (T element in i_Items)
            {
                i_Action.Invoke(element);
            }
        }

        /// <summary>
        /// Strips the left.
        /// </summary>
        /// <param name="i_Value">The i_ value.</param>
        /// <param name="i_Length">Length of the i_.</param>
        /// <returns></returns>
        public static string StripLeft(this string i_Value, int i_Length)
        {
            // Removes the first i_Length characters: "abcdef".StripLeft(2) gives "cdef". A length
            // greater than the string's length throws.
            return i_Value.Substring(i_Length, i_Value.Length - i_Length);
        }

        /// <summary>
        /// Raises the specified i_ event handler.
        /// </summary>
        /// <param name="i_EventHandler">The i_ event handler.</param>
        /// <param name="i_Source">The i_ source.</param>
        /// <param name="i_PropertyName">Name of the i_ property.</param>
        /// <param name="i_OnceThroughAlready"></param>
        public static void Raise(this PropertyChangedEventHandler i_EventHandler, Object i_Source, string i_PropertyName, bool i_OnceThroughAlready = false)
        {
            PropertyChangedEventHandler handler = i_EventHandler;
            if (handler != null)
            {
                // If any handler throws, the code waits for the dispatcher to reach
                // ApplicationIdle and raises once more. All handlers run again, including those
                // that already ran. A second failure is swallowed.
                try
                {
                    handler(i_Source, new PropertyChangedEventArgs(i_PropertyName));
                }
                catch
                {
                    if (!i_OnceThroughAlready)
                    {
                        var dispatcherHelper = IoC.Current.Container.GetInstance<IDispatcherHelper>();
                        dispatcherHelper.Wait(DispatcherPriority.ApplicationIdle);
                        Raise(i_EventHandler, i_Source, i_PropertyName, true);
                    }
                }
            }
        }

        /// <summary>
        /// Raises the specified i_ event handler.
        /// </summary>
        /// <param name="i_EventHandler">The i_ event handler.</param>
        /// <param name="i_Source">The i_ source.</param>
        public static void Raise(this EventHandler i_EventHandler, Object i_Source)
        {
            EventHandler handler = i_EventHandler;
            if (i_EventHandler == null)
            {
                return;
            }

            // A null handler is a no-op. Handlers receive EventArgs.Empty.
            handler(i_Source, EventArgs.Empty);
        }
        #endregion
    }
}
