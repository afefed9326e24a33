/*
 * Static WPF tree helpers kept under the old namespace; each one passes its arguments unchanged to
 * the helper of the same name and type parameter in the newer version and returns that result, so
 * search order, null handling and exceptions all come from there.
 */
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;

namespace Cannoli.v4_0.Helpers
{
    /// <summary>
    /// The obsolete flag is false, so callers get a warning rather than a build error.
    /// </summary>
    [Obsolete("Use Cannoli.v5_0.Helpers.WpfTreeUtilities instead", false)]
    public static class WpfTreeUtilities
    {
        public static List<T> FindLogicalChildren<T>( object i_Obj ) where T : DependencyObject
        {
            return v5_0.Helpers.WpfTreeUtilities.FindLogicalChildren<T>( i_Obj );
        }

        /// <summary>
        /// Takes the wanted type at run time and returns plain objects, for callers that cannot
        /// name the type as a generic argument.
        /// </summary>
        public static List<object> FindLogicalChildren( object i_Obj, Type i_Type )
        {
            return v5_0.Helpers.WpfTreeUtilities.FindLogicalChildren( i_Obj, i_Type );
        }

        public static List<T> FindVisualChildren<T>( DependencyObject i_DepObj ) where T : DependencyObject
        {
            return v5_0.Helpers.WpfTreeUtilities.FindVisualChildren<T>( i_DepObj );
        }

        public static T FindVisualParent<T>( DependencyObject i_Sender ) where T : DependencyObject
        {
            return v5_0.Helpers.WpfTreeUtilities.FindVisualParent<T>( i_Sender );
        }

        public static T FindLogicalParent<T>( DependencyObject i_Sender ) where T : DependencyObject
        {
            return v5_0.Helpers.WpfTreeUtilities.FindLogicalParent<T>( i_Sender );
        }

        public static DependencyObject GetParent( DependencyObject i_Obj )
        {
            return v5_0.Helpers.WpfTreeUtilities.GetParent( i_Obj );
        }

        /// <summary>
        /// Unlike the parent finders, the ancestor finders only require T to be a class, so an
        /// interface type can be asked for.
        /// </summary>
        public static T FindVisualAncestor<T>( DependencyObject i_DependencyObject ) where T : class
        {
            return v5_0.Helpers.WpfTreeUtilities.FindVisualAncestor<T>( i_DependencyObject );
        }

        public static T FindLogicalAncestor<T>( DependencyObject i_DependencyObject ) where T : class
        {
            return v5_0.Helpers.WpfTreeUtilities.FindLogicalAncestor<T>( i_DependencyObject );
        }

        public static DependencyObject FindVisualAncestorWithBehavior<T>( DependencyObject i_DependencyObject ) where T : class
        {
            return v5_0.Helpers.WpfTreeUtilities.FindVisualAncestorWithBehavior<T>( i_DependencyObject );
        }

        /// <summary>
        /// T carries no constraint here, and the stop node is passed on as the second argument.
        /// </summary>
        public static DependencyObject FindVisualParentBefore<T>( DependencyObject i_DependencyObject, DependencyObject i_Top )
        {
            return v5_0.Helpers.WpfTreeUtilities.FindVisualParentBefore<T>(i_DependencyObject, i_Top);
        }
    }
}
