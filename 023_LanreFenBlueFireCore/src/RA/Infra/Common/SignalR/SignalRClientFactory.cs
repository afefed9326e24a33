using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Threading.Tasks;
using Microsoft.AspNetCore.SignalR.Client;

namespace LanreFen.RA.Infra.Common.SignalR
{
    /// <summary>
    /// Makes a typed client of a SignalR hub: each interface method calls the hub method of the same name.
    /// (Missing from the code base; written from CollisionStructuresStorageClient.)
    /// </summary>
    public interface ISignalRClientFactory
    {
        Task<T> CreateProxy<T>() where T : class;
    }

    /// <summary>
    /// Connects to the hub at the address given by the host's settings (one connection per proxy).
    /// </summary>
    public class SignalRClientFactory : ISignalRClientFactory
    {
        private readonly Uri _hubAddress;

        public SignalRClientFactory(Uri hubAddress)
        {
            _hubAddress = hubAddress;
        }

        public async Task<T> CreateProxy<T>() where T : class
        {
            var connection = new HubConnectionBuilder().WithUrl(_hubAddress).WithAutomaticReconnect().Build();
            await connection.StartAsync().ConfigureAwait(false);
            var proxy = DispatchProxy.Create<T, HubProxy>();
            ((HubProxy)(object)proxy).Connection = connection;
            return proxy;
        }

        /// <summary>
        /// Task -> invoke; Task&lt;R&gt; -> invoke with result; IAsyncEnumerable&lt;R&gt; -> server stream.
        /// </summary>
        public class HubProxy : DispatchProxy
        {
            internal HubConnection Connection;

            protected override object Invoke(MethodInfo targetMethod, object[] args)
            {
                var hubArgs = args.Where(a => !(a is CancellationToken)).ToArray();
                var type = targetMethod.ReturnType;
                if (type == typeof(Task))
                    return Connection.InvokeCoreAsync(targetMethod.Name, hubArgs);
                if (type.IsGenericType && type.GetGenericTypeDefinition() == typeof(Task<>))
                    return Call(nameof(InvokeTyped), type, targetMethod.Name, hubArgs);
                if (type.IsGenericType && type.GetGenericTypeDefinition() == typeof(IAsyncEnumerable<>))
                    return Call(nameof(StreamTyped), type, targetMethod.Name, hubArgs);
                throw new NotSupportedException($"{targetMethod.Name}: a hub method returns Task, Task<T> or IAsyncEnumerable<T>.");
            }

            private object Call(string helper, Type returnType, string name, object[] hubArgs) =>
                typeof(HubProxy).GetMethod(helper, BindingFlags.NonPublic | BindingFlags.Instance)
                    .MakeGenericMethod(returnType.GetGenericArguments()[0])
                    .Invoke(this, new object[] { name, hubArgs });

            private Task<R> InvokeTyped<R>(string name, object[] hubArgs) =>
                Connection.InvokeCoreAsync<R>(name, hubArgs);

            private IAsyncEnumerable<R> StreamTyped<R>(string name, object[] hubArgs) =>
                Connection.StreamAsyncCore<R>(name, hubArgs);
        }
    }
}
