/*
 * Checks the Mediator's key-based messaging from the outside, with a fresh mediator from
 * NewMediator per test and Listener callbacks recording what arrives. The tests cover routing by
 * enum key, unregistering, synchronous delivery, replay of missed notifications, registrations
 * that let colleagues be collected, and a view model whose finalizer must stay away from the IoC
 * container.
 */
using System;
using System.Collections.Generic;
using System.Threading;
using System.Threading.Tasks;
using Cannoli.v5_0.Helpers;
using Cannoli.v5_0.Interfaces;
using Cannoli.v5_0.Logging;
using Cannoli.v5_0.Messaging;
using Xunit;

public class MediatorTests
{
    /// <summary>
    /// Both enums have a member Saved with value 0, so the first test expects keys to be told apart
    /// by enum type, not by value alone.
    /// </summary>
    private enum Messages { Saved, Closed }
    private enum OtherMessages { Saved }

    private class Listener
    {
        public readonly List<object> Received = new List<object>();
        public void OnMessage(object i_Args) => Received.Add(i_Args);
    }

    private static Mediator NewMediator()
    {
        // A static flag set before the DispatcherHelper is made; it stays set for every later test
        // in the process.
        DispatcherHelper.IsInUnitTest = true;
        var logger = new DummyLogger();
        return new Mediator(logger, new DispatcherHelper(logger));
    }

    [Fact]
    public async Task NotifyReachesOnlyTheColleaguesOfThatKey()
    {
        var mediator = NewMediator();
        var listener = new Listener();
        var other = new Listener();
        mediator.Register(Messages.Saved, listener.OnMessage);
        mediator.Register(OtherMessages.Saved, other.OnMessage);

        await mediator.NotifyColleagues(Messages.Saved, "file.xml");
        await mediator.NotifyColleagues(Messages.Closed, "ignored");

        Assert.Equal(new object[] { "file.xml" }, listener.Received);
        Assert.Empty(other.Received);

        // Removes by the same method group, so it must match the delegate registered above; the
        // count then stays at 1.
        mediator.UnRegister(listener.OnMessage);
        await mediator.NotifyColleagues(Messages.Saved, "again");
        Assert.Single(listener.Received);
    }

    [Fact]
    public void SynchronousColleaguesRunBeforeNotifyReturnsAndMissedMessagesAreReplayed()
    {
        var mediator = NewMediator();
        var listener = new Listener();
        mediator.Register(Messages.Saved, listener.OnMessage, Options.Synchronous);

        // Not awaited: with Options.Synchronous the callback must have run before this call
        // returns, so the next line asserts at once.
        mediator.NotifyColleagues(Messages.Saved, 1);
        Assert.Equal(new object[] { 1 }, listener.Received);

        mediator.NotifyColleagues(Messages.Closed, "while nobody listened");
        // keepIfMissed: false drops this one, so only the first missed message is replayed below.
        mediator.NotifyColleagues(Messages.Closed, "not kept", keepIfMissed: false);
        var late = new Listener();
        mediator.Register(Messages.Closed, late.OnMessage, Options.RecieveMissedNotifies);
        // Replay may come on another thread, so wait up to 2000 ms rather than assert at once.
        SpinWait.SpinUntil(() => late.Received.Count > 0, 2000);
        Assert.Equal(new object[] { "while nobody listened" }, late.Received);
    }

    [Fact]
    public void RegistrationsDoNotKeepTheirColleaguesAlive()
    {
        var mediator = NewMediator();
        var kept = new Listener();
        mediator.Register(Messages.Saved, kept.OnMessage);
        // Made and registered on another thread so no reference stays on this method's stack; only
        // the mediator's registration points to it.
        var thread = new Thread(() => mediator.Register(Messages.Closed, new Listener().OnMessage));
        thread.Start();
        thread.Join();

        // Collect, run finalizers, collect again, so nothing still alive through a finalizer skews
        // IsKeyRegistered.
        GC.Collect();
        GC.WaitForPendingFinalizers();
        GC.Collect();

        Assert.False(mediator.IsKeyRegistered(Messages.Closed));
        Assert.True(mediator.IsKeyRegistered(Messages.Saved));
        mediator.UnRegisterInstance(kept);
        Assert.False(mediator.IsKeyRegistered(Messages.Saved));
    }

    /// <summary>
    /// Each Container access returns a new Locator; resolving IMediator raises Resolved through
    /// Interlocked, since the finalizer thread may also get there.
    /// </summary>
    private class CountingIoC : Cannoli.IoC
    {
        public int Resolved;
        private class Locator : CommonServiceLocator.ServiceLocatorImplBase
        {
            public CountingIoC Owner;
            protected override object DoGetInstance(Type i_Type, string i_Key) { if (i_Type == typeof(IMediator)) Interlocked.Increment(ref Owner.Resolved); return new Mediator(); }
            protected override IEnumerable<object> DoGetAllInstances(Type i_Type) => new object[0];
        }
        public override CommonServiceLocator.IServiceLocator Container => new Locator { Owner = this };
        public override void Reset() { }
        public override object EnsureGetInstance(Type i_Type, string i_Name) => Container.GetInstance(i_Type, i_Name);
    }

    private class StatusModel : Cannoli.v5_0.Base.ViewModels.Raw.NotifyPropertyStatusViewModel
    {
        public override void Load() { }
        public override void UnLoad() { }
    }

    [Fact]
    public void AModelLeftToTheCollectorDoesNotReachTheContainerFromTheFinalizer()
    {
        // IoC.Current is static, so it is swapped and restored in finally even when an assertion
        // fails.
        var previous = Cannoli.IoC.Current;
        var ioc = new CountingIoC();
        Cannoli.IoC.Current = ioc;
        try
        {
            // Made on a thread of its own, so no stack keeps it.
            var thread = new Thread(() => new StatusModel());
            thread.Start();
            thread.Join();
            GC.Collect();
            GC.WaitForPendingFinalizers();

            // The collected model's finalizer must not resolve IMediator, while an explicit
            // Dispose must, taking Resolved from 0 to 1.
            Assert.Equal(0, ioc.Resolved);
            new StatusModel().Dispose();
            Assert.Equal(1, ioc.Resolved);
        }
        finally
        {
            Cannoli.IoC.Current = previous;
        }
    }
}
