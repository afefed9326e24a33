/*
 * Keeps the old extension-method entry points compiling by forwarding each call unchanged to the
 * same-named method on the v5_0 helper class, so behaviour on null or empty input is whatever that
 * class does.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;

namespace Cannoli.Base
{
    [Obsolete(@"Use Cannoli.v5_0.Helpers.DynamicViewModelBaseExtensions instead", false)]
    public static class DynamicViewModelBaseExtensions
    {
        public static void Each<T>(this IEnumerable<T> i_Items, Action<T> i_Action)
        {
            Cannoli.v5_0.Helpers.DynamicViewModelBaseExtensions.Each(i_Items, i_Action);
        }

        public static string StripLeft(this string i_Value, int i_Length)
        {
            return Cannoli.v5_0.Helpers.DynamicViewModelBaseExtensions.StripLeft(i_Value, i_Length);
        }

        /// <summary>
        /// The default of false for i_OnceThroughAlready is fixed in this signature when the caller
        /// compiles. Because this is an extension on a delegate type, it can be called on a null
        /// event field, and it passes that null on as it is.
        /// </summary>
        public static void Raise(this PropertyChangedEventHandler i_EventHandler, object i_Source,
            string i_PropertyName, bool i_OnceThroughAlready = false)
        {
            Cannoli.v5_0.Helpers.DynamicViewModelBaseExtensions.Raise(i_EventHandler, i_Source, i_PropertyName, 
                i_OnceThroughAlready);
        }

        public static void Raise(this EventHandler i_EventHandler, object i_Source)
        {
            Cannoli.v5_0.Helpers.DynamicViewModelBaseExtensions.Raise(i_EventHandler, i_Source);
        }
    }
}
