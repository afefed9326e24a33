/*
 * Old-namespace DependsUpon attribute that passes the name to the newer attribute, so the newer
 * mapping code also finds it when it reads attributes.
 */
using System;
using System.Collections.Concurrent;
using System.Windows;

using Cannoli.Interfaces;

namespace Cannoli.v4_0.Base
{
    [AttributeUsage(AttributeTargets.Property | AttributeTargets.Method, AllowMultiple = true  )]
    public class DependsUponAttribute : v5_0.Base.Utilities.DependsUponAttribute
    {

        public DependsUponAttribute( string i_PropertyName )
            : base( i_PropertyName )
        {

        }

    }
}
