/*
 * Checks that setting Update to true queues a snapshot of the provider's service, that
 * ServiceUpdate hands out snapshots oldest first, and that a list of providers sorts by service
 * Id.
 */
using System.Collections.Generic;
using UserService;
using UserServices.ServiceObjects;
using Xunit;

public class UserServiceProviderTests
{
    [Fact]
    public void EachUpdateQueuesASnapshotThatObserversTakeInOrder()
    {
        var counter = new UserServiceCounter { Counter = 1 };
        var provider = new UserServiceProvider(counter);
        // This snapshot is taken while Counter is 1, and the later edits to counter must not reach
        // it.
        provider.Update = true;
        counter.Counter = 2;
        provider.Update = true;
        counter.Counter = 3;

        Assert.True(provider.Update);
        Assert.Equal(1, ((UserServiceCounter)provider.ServiceUpdate).Counter);
        Assert.Equal(2, ((UserServiceCounter)provider.ServiceUpdate).Counter);
        // Once both snapshots have been taken, Update reads false and ServiceUpdate falls back to
        // the live counter object itself.
        Assert.False(provider.Update);
        Assert.Same(counter, provider.ServiceUpdate);
    }

    [Fact]
    public void FalseUpdateKeepsTheQueueAndProvidersSortById()
    {
        var provider = new UserServiceProvider(new UserServiceCounter());
        provider.Update = true;
        // Assigning false leaves the queued snapshot in place.
        provider.Update = false;
        Assert.True(provider.Update);

        var providers = new List<UserServiceProvider> { provider, new UserServiceProvider(new UserServiceAccessGroup()) };
        providers.Sort();
        Assert.Equal(new[] { "IUserServiceAccessGroup", "IUserServiceCounter" }, providers.ConvertAll(p => p.Service.Id));
    }
}
