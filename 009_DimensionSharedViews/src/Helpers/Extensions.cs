/*
 * Sends delegate calls through one shared static BaseDimensionService and also parses numbers
 * leniently in the invariant culture. Each RaiseEvent overload puts its action and arguments into
 * a closure that takes no parameters and hands it to ViewService.RaiseEvent. ViewService must be
 * assigned before any raise, because while it is null every raise is dropped without any error.
 */
namespace DimensionSharedViews.Helpers
{
    using System;
    using System.Globalization;
    using DimensionSharedViews.Services;

    public static class Extensions
    {
        /// <summary>
        /// Shared by every caller in the process, so replacing it redirects all later raises.
        /// </summary>
        public static BaseDimensionService ViewService
        {
            get;
            set;
        }

        public static void RaiseEvent(this Action i_Action)
        {
            ViewService?.RaiseEvent(i_Action);
        }

        /// <summary>
        /// The closure captures the argument values passed at this call, whenever the service later
        /// runs it.
        /// </summary>
        public static void RaiseEvent<T>(this Action<T> i_Action, T i_Val)
        {
            ViewService?.RaiseEvent(() =>
            {
                i_Action(i_Val);
            });
        }

        public static void RaiseEvent<T1, T2>(this Action<T1, T2> i_Action, T1 i_Val1, T2 i_Val2)
        {
            ViewService?.RaiseEvent(() =>
            {
                i_Action(i_Val1, i_Val2);
            });
        }

        public static void RaiseEvent<T1, T2, T3>(this Action<T1, T2, T3> i_Action, T1 i_Val1, T2 i_Val2, T3 i_Val3)
        {
            ViewService?.RaiseEvent(() =>
            {
                i_Action(i_Val1, i_Val2, i_Val3);
            });
        }

        public static void RaiseEvent<T1, T2, T3, T4>(this Action<T1, T2, T3, T4> i_Action, T1 i_Val1, T2 i_Val2, T3 i_Val3, T4 i_Val4)
        {
            ViewService?.RaiseEvent(() =>
            {
                i_Action(i_Val1, i_Val2, i_Val3, i_Val4);
            });
        }

        public static bool IsDouble(this object val)
        {
            bool result = false;
            try
            {
                Convert.ToDouble(val, CultureInfo.InvariantCulture);
                result = true;
            }
            catch (Exception)
            {
                result = false;
            }
            return result;
        }

        /// <summary>
        /// Every failure returns 0, so an invalid string cannot be told apart from "0". A null
        /// string also gives 0.
        /// </summary>
        public static double ToDouble(this string val)
        {
            try
            {
                return Convert.ToDouble(val, CultureInfo.InvariantCulture);
            }
            catch (Exception)
            {
                return 0;
            }
        }
    }
}
