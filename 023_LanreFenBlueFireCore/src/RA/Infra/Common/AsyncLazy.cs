using System;
using System.Runtime.CompilerServices;
using System.Threading.Tasks;

namespace LanreFen.RA.Infra.Common
{
    /// <summary>
    /// A value made by an asynchronous factory on first use; every later await gets the same task.
    /// (Missing from the code base; written from CollisionStructuresStorageClient.)
    /// </summary>
    public class AsyncLazy<T> : Lazy<Task<T>>
    {
        public AsyncLazy(Func<Task<T>> factory)
            : base(() => Task.Run(factory))
        {
        }

        public TaskAwaiter<T> GetAwaiter() => Value.GetAwaiter();
    }
}
