/*
 * Old-namespace extension methods that hand each call, with its arguments unchanged, to the
 * same-named helper in the newer version, so results and failures come from there.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;

namespace Cannoli.v4_0.Base
{
    /// <summary>
    /// Without an error flag this attribute only warns, so extension calls through this namespace
    /// still compile.
    /// </summary>
    [Obsolete("Use Cannoli.v5_0.Helpers.DynamicViewModelBaseExtensions instead")]
    public static class DynamicViewModelBaseExtensions
    {
        public static void Each<T>( this IEnumerable<T> i_Items, Action<T> i_Action )
        {
            v5_0.Helpers.DynamicViewModelBaseExtensions.Each( i_Items, i_Action );
        }

        public static string StripLeft( this string i_Value, int i_Length )
        {
            return v5_0.Helpers.DynamicViewModelBaseExtensions.StripLeft( i_Value, i_Length );
        }

        public static void Raise( this PropertyChangedEventHandler i_EventHandler, object i_Source, string i_PropertyName, bool i_OnceThroughAlready = false )
        {
            v5_0.Helpers.DynamicViewModelBaseExtensions.Raise( i_EventHandler, i_Source, i_PropertyName, i_OnceThroughAlready );
        }

        public static void Raise( this EventHandler i_EventHandler, object i_Source )
        {
            v5_0.Helpers.DynamicViewModelBaseExtensions.Raise( i_EventHandler, i_Source );
        }
    }
}
