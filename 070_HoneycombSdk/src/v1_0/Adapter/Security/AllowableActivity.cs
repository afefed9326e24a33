/*
 * Permission types whose identity lies entirely in their generic arguments: an activity permission
 * pairs an activity type with the node types it targets, and a view permission names a view scope.
 * Equality compares only those types, and the internal constructors keep creation inside this
 * assembly.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Honeycomb.Sdk.v1_0.Adapter.Security;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using Honeycomb.Sdk.v1_0.Adapter.View.Security;

namespace Honeycomb.Sdk.v1_0.Adapter.Security
{
    public class AllowableActivity<TActivity, TTarget> : AllowableActivityBase<TActivity>
    where TActivity : ActivityType
        where TTarget : INode
    {
        public override IList<Type> Targets
        {
            get { return _targetList; }
        }

        /// <summary>
        /// Static, so every instance of the same closed type shares this one-element list.
        /// </summary>
        private static readonly IList<Type> _targetList = new List<Type>{typeof(TTarget)};

        internal AllowableActivity()
        {
        }
    }

    public abstract class AllowableActivityBase<TActivity> : IPermission
    {
        public abstract IList<Type> Targets { get; }

        /// <summary>
        /// A permission built on another TActivity fails the cast and compares unequal; with the
        /// same TActivity, the target lists must match element by element in order.
        /// </summary>
        public bool Equals(IPermission i_Other)
        {
            AllowableActivityBase<TActivity> r_AllowableActivity = i_Other as AllowableActivityBase<TActivity>;

            return r_AllowableActivity != null && Targets.Count == r_AllowableActivity.Targets.Count
                && r_AllowableActivity.Targets.SequenceEqual(Targets);
        }
    }

    public class AllowableView<T> : IPermission where T : IViewScope
    {
        internal AllowableView()
        {
        }

        public bool Equals(IPermission i_Other)
        {
            var r_AllowableActivity = i_Other as AllowableView<T>;

            return r_AllowableActivity != null;
        }
    }
}
