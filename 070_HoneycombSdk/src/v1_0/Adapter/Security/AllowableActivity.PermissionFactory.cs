/*
 * Hands out one shared permission object for each combination of an activity type with one to
 * three node target types, or for each view scope type. Each generic PermissionFactory holds its
 * object in a static readonly field, which the runtime creates once per closed generic type.
 * Repeated Get calls with the same type arguments therefore return the same instance. The
 * cancellation token and progress arguments of Get are not read. The two- and three-target
 * AllowableActivity classes expose their target types as a list built once per closed type, in
 * type parameter order.
 */
using System;
using System.Collections.Generic;
using System.Threading;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using Honeycomb.Sdk.v1_0.Adapter.View.Security;

namespace Honeycomb.Sdk.v1_0.Adapter.Security
{
   public static class PermissionFactory<TActivity, TTarget>
      where TActivity : ActivityType
      where TTarget : Adapter.Service.Nodes.INode
   {
      public static IPermission Get(CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
      {
         return PermissionFactory<TActivity, TTarget>.Instance;
      }

      /// <summary>
      /// PermissionFactory&lt;A, X&gt; and PermissionFactory&lt;A, Y&gt; are distinct closed types,
      /// so each keeps its own instance.
      /// </summary>
      private static readonly AllowableActivity<TActivity, TTarget> Instance = new AllowableActivity<TActivity, TTarget>();
   }

   public static class PermissionFactory<TActivity, TTarget1, TTarget2>
      where TActivity : ActivityType
      where TTarget1 : Adapter.Service.Nodes.INode
      where TTarget2 : Adapter.Service.Nodes.INode
   {
      public static IPermission Get(CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
      {
         return PermissionFactory<TActivity, TTarget1, TTarget2>.Instance;
      }

      private static readonly AllowableActivity<TActivity, TTarget1, TTarget2> Instance = new AllowableActivity<TActivity, TTarget1, TTarget2>();
   }

   public static class PermissionFactory<TActivity, TTarget1, TTarget2, TTarget3>
      where TActivity : ActivityType
      where TTarget1 : Adapter.Service.Nodes.INode
      where TTarget2 : Adapter.Service.Nodes.INode
      where TTarget3 : Adapter.Service.Nodes.INode
   {
      public static IPermission Get(CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
      {
         return PermissionFactory<TActivity, TTarget1, TTarget2, TTarget3>.Instance;
      }

      private static readonly AllowableActivity<TActivity, TTarget1, TTarget2, TTarget3> Instance = new AllowableActivity<TActivity, TTarget1, TTarget2, TTarget3>();
   }

   /// <summary>
   /// Follows the same pattern for view scopes, but returns an AllowableView rather than an
   /// activity permission.
   /// </summary>
   public static class PermissionFactory<TView>
      where TView : IViewScope
   {
      public static IPermission Get(CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
      {
         return PermissionFactory<TView>.Instance;
      }

      private static readonly AllowableView<TView> Instance = new AllowableView<TView>();
   }

   public class AllowableActivity<TActivity,TTarget1,TTarget2> : AllowableActivityBase<TActivity>
      where TActivity : ActivityType
      where TTarget1: Service.Nodes.INode
      where TTarget2 : Service.Nodes.INode
   {
      /// <summary>
      /// Every instance of one closed type returns the same list object. For example,
      /// AllowableActivity&lt;A, X, Y&gt; gives [typeof(X), typeof(Y)].
      /// </summary>
      public override IList<Type> Targets { get; } = _targetList;

      /// <summary>
      /// The constructor is internal, so code in other assemblies cannot construct this class
      /// directly; PermissionFactory is the public route shown here.
      /// </summary>
      internal AllowableActivity()
      {
      }

      private static readonly IList<Type> _targetList = new List<Type> { typeof(TTarget1), typeof(TTarget2) };
   }

   public class AllowableActivity<TActivity, TTarget1,TTarget2, TTarget3> : AllowableActivityBase<TActivity>
      where TActivity : ActivityType
      where TTarget1 : Service.Nodes.INode
      where TTarget2 : Service.Nodes.INode
      where TTarget3 : Service.Nodes.INode
   {
      /// <summary>
      /// Here the list holds three entries, in the order TTarget1, TTarget2, TTarget3.
      /// </summary>
      public override IList<Type> Targets { get; } = _targetList;

      internal AllowableActivity()
      {
      }

      private static readonly IList<Type> _targetList = new List<Type> { typeof(TTarget1), typeof(TTarget2), typeof(TTarget3) };
   }
}
