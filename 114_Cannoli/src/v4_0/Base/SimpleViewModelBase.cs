/*
 * Abstract base that maps the SimpleViewModelBase name onto the v5_0 SimpleStateViewModelBase
 * without adding members.
 */
using System;

// ReSharper disable once CheckNamespace
namespace Cannoli.v4_0.Base
{
    [Obsolete(@"Use Cannoli.v5_0.Base.ViewModels.Simple.SimpleStateViewModelBase instead", false)]
    public abstract class SimpleViewModelBase : Cannoli.v5_0.Base.ViewModels.Simple.SimpleStateViewModelBase
    {
        protected SimpleViewModelBase()
            : base()
        { }
    }
}
