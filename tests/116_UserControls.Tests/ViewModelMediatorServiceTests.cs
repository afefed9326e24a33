using System.Collections.Generic;
using System.Threading.Tasks;
using UserControls.Services;
using Xunit;

public class ViewModelMediatorServiceTests
{
    [Fact]
    public async Task ServiceMessagesReachTheirRegisteredCallbacks()
    {
        var received = new List<object>();
        void OnConnected(object i_Args) => received.Add(i_Args);
        var service = ViewModelMediatorService.Current;
        service.Register(ViewModelMediatorService.ServiceId.StatusChangedtoConnected, OnConnected);

        await service.NotifyColleagues(ViewModelMediatorService.ServiceId.StatusChangedtoConnected, "controller 1");
        await service.NotifyColleagues(ViewModelMediatorService.ServiceId.StatusChangedtoOffline, "ignored");
        service.UnRegister(OnConnected);
        await service.NotifyColleagues(ViewModelMediatorService.ServiceId.StatusChangedtoConnected, "after unregister");

        Assert.Equal(new object[] { "controller 1" }, received);
        Assert.Same(service, ViewModelMediatorService.Current);
        Assert.Null(service.NotifyColleagues("unknown mediator", "channel", (object)null));
    }
}
