/*
 * Adds two Unity build hooks. The strategy answers a request for IEnumerable<T> or
 * IEnumerable<Lazy<T>> with an array holding one element per named registration of T, each
 * resolved through the container by its name. The policy builds a Lazy<T> that resolves T only
 * when its Value is first read.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using Microsoft.Practices.ObjectBuilder2;
using Microsoft.Practices.Unity;

namespace Honeycomb.Core.UnityLazy
{
    /// <summary>
    /// Resolves IEnumerable&lt;T&gt; as every named registration of T; for IEnumerable&lt;Lazy&lt;T&gt;&gt;
    /// one Lazy per named registration of T, so nothing is built until a Value is read.
    /// </summary>
    public class EnumerableResolutionStrategy : BuilderStrategy
    {
        public override void PreBuildUp(IBuilderContext context)
        {
            var type = context.BuildKey.Type;
            if (!type.IsGenericType || type.GetGenericTypeDefinition() != typeof(IEnumerable<>)) return;

            var itemType = type.GetGenericArguments()[0];
            // For IEnumerable<Lazy<Foo>>, registrations are matched against Foo, but each element
            // is resolved as Lazy<Foo>.
            var registeredType = itemType.IsGenericType && itemType.GetGenericTypeDefinition() == typeof(Lazy<>)
                ? itemType.GetGenericArguments()[0]
                : itemType;
            // Unnamed default registrations are skipped. With no named ones, the result is an
            // empty array, not null.
            var names = context.Container.Registrations
                .Where(i_R => i_R.RegisteredType == registeredType && !string.IsNullOrEmpty(i_R.Name))
                .Select(i_R => i_R.Name)
                .ToList();

            var items = Array.CreateInstance(itemType, names.Count);
            for (var i = 0; i < names.Count; i++)
            {
                items.SetValue(context.Container.Resolve(itemType, names[i]), i);
            }

            context.Existing = items;
            // Setting BuildComplete stops later strategies from trying to construct the
            // IEnumerable itself.
            context.BuildComplete = true;
        }
    }

    /// <summary>
    /// Builds Lazy&lt;T&gt; whose Value resolves T, under the same name, on first use.
    /// </summary>
    public class LazyResolveBuildPlanPolicy : IBuildPlanPolicy
    {
        private static readonly MethodInfo CreateLazyMethod = typeof(LazyResolveBuildPlanPolicy).GetMethod(nameof(CreateLazy), BindingFlags.NonPublic | BindingFlags.Static);

        public void BuildUp(IBuilderContext context)
        {
            // An instance that is already supplied is left as it is.
            if (context.Existing != null) return;
            var valueType = context.BuildKey.Type.GetGenericArguments()[0];
            // CreateLazy is called through reflection because T is known only at run time.
            context.Existing = CreateLazyMethod.MakeGenericMethod(valueType).Invoke(null, new object[] { context.Container, context.BuildKey.Name });
        }

        private static Lazy<T> CreateLazy<T>(IUnityContainer i_Container, string i_Name)
        {
            // The container and name are captured, so resolution waits until Value is first read.
            return new Lazy<T>(() => (T)i_Container.Resolve(typeof(T), i_Name));
        }
    }
}
