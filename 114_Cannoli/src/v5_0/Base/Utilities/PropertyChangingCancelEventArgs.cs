/*
 * Carries a proposed property change to PropertyChanging handlers so any of them can veto it
 * through Cancel. The generic form also carries the current and proposed values.
 */
using System.ComponentModel;

namespace Cannoli.v5_0.Base.Utilities
   {
    public class PropertyChangingCancelEventArgs<T> : PropertyChangingCancelEventArgs
       {
        public T OriginalValue { get; }
        public T NewValue { get; }

        public PropertyChangingCancelEventArgs(string i_PropertyName,
                                               T i_OriginalValue,
                                               T i_NewValue) : base(i_PropertyName)
           {
            OriginalValue = i_OriginalValue;
            NewValue = i_NewValue;
           }
       }

    /// <summary>
    /// Event args for the property changing event.
    /// </summary>
    public class PropertyChangingCancelEventArgs : PropertyChangingEventArgs
       {
        /// <summary>
        /// Every handler sees the same args object, so the last one to write Cancel decides. True
        /// makes the raiser keep the old value.
        /// </summary>
        public bool Cancel { get; set; }

        public PropertyChangingCancelEventArgs(string i_PropertyName) :
            base(i_PropertyName)
           {
           }
       }
   }
