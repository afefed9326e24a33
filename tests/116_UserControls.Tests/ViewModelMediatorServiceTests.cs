/*
 * Tests the view model mediator service and mediators shared between controls. The first test
 * sends messages through the singleton service and checks that they reach only the callback
 * registered for that id, and only while it is registered. The second test builds two view models
 * without their constructors and joins both to one named mediator. It then disposes them one at a
 * time and checks which channels remain.
 */
using System.Collections.Generic;
using System.Runtime.Serialization;
using System.Threading.Tasks;
using UserControls.ArchiveView;
using UserControls.BaseIf;
using UserControls.FileView;
using UserControls.Services;
using Xunit;

public class ViewModelMediatorServiceTests
{
    [Fact]
    public async Task ServiceMessagesReachTheirRegisteredCallbacks()
    {
        var received = new List<object>();
        void OnConnected(object i_Args) => received.Add(i_Args);
        // Current is one shared instance, as the Assert.Same below checks. Registrations made here
        // therefore outlive the test unless they are removed.
        var service = ViewModelMediatorService.Current;
        service.Register(ViewModelMediatorService.ServiceId.StatusChangedtoConnected, OnConnected);

        await service.NotifyColleagues(ViewModelMediatorService.ServiceId.StatusChangedtoConnected, "controller 1");
        // No callback from this test is registered for the offline id, so this message must not
        // reach received.
        await service.NotifyColleagues(ViewModelMediatorService.ServiceId.StatusChangedtoOffline, "ignored");
        // After UnRegister, the next connected message must not be delivered, which leaves exactly
        // one received item.
        service.UnRegister(OnConnected);
        await service.NotifyColleagues(ViewModelMediatorService.ServiceId.StatusChangedtoConnected, "after unregister");

        Assert.Equal(new object[] { "controller 1" }, received);
        Assert.Same(service, ViewModelMediatorService.Current);
        // A mediator name nobody registered yields null rather than a task.
        Assert.Null(service.NotifyColleagues("unknown mediator", "channel", (object)null));
    }

    // Built without their constructors, which ask WPF for design mode.
    [Fact]
    public void A_control_leaving_a_shared_mediator_leaves_it_to_the_control_still_holding_it()
    {
        // GetUninitializedObject skips both constructors, so no WPF design-mode check runs.
        var archive = (ArchiveViewControlViewModel)FormatterServices.GetUninitializedObject(typeof(ArchiveViewControlViewModel));
        var file = (FileViewControlViewModel)FormatterServices.GetUninitializedObject(typeof(FileViewControlViewModel));
        archive.CreateSharedMediator("archive and file");
        file.CreateSharedMediator("archive and file");
        IViewModelMediator shared = file.ViewModelMediator;

        // Disposing one member must remove only its own channels. The file control's channel stays
        // and the archive's folder channel is gone.
        archive.Dispose();

        Assert.Contains(FileViewControlViewModel.VMMChannel.IN_ContentChanged.ToString(), shared.Content.ChannelList.Keys);
        Assert.DoesNotContain(ArchiveViewControlViewModel.VMMChannel.IN_FolderChanged.ToString(), shared.Content.ChannelList.Keys);
        file.Dispose();
        // Once the last member disposes, the shared mediator's content is cleared.
        Assert.Null(shared.Content);
    }
}
