/*
 * Empty subclass that keeps the old name for the newer simple model base; the obsolete flag only
 * warns.
 */
using System;
using System.Linq.Expressions;
using Cannoli.Interfaces;

namespace Cannoli.v4_0.Base
{
    [Obsolete("Cannoli.v5_0.Base.ViewModels.Simple.CustomModelBase instead", false)]
    public class CustomModelBase : Cannoli.v5_0.Base.ViewModels.Simple.CustomModelBase
    {   
    }
}
