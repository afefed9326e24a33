/*
 * Runs SendData against an in-process WCF loopback service hosted over BasicHttpBinding on a
 * random local port. xUnit makes a new class instance per test, so each test opens its own
 * ServiceHost in the constructor and closes it in Dispose. Send is checked through the Processed
 * event and the string the service recorded. GetXml is checked through the element tree the
 * service returns, and a call to an address with no listener through the Error flag.
 */
using System;
using System.ServiceModel;
using System.Threading;
using System.Xml.Linq;
using CytaVik.PCDMISClientLibrary;
using CytaVik.PCDMISClientLibrary.PCDMISQService;
using Xunit;

// The queue service is outside the code base: this loopback service answers the client's calls.
[ServiceBehavior(InstanceContextMode = InstanceContextMode.Single)]
public class LoopbackQService : IQService
{
    /// <summary>
    /// Last string passed to RecieveString, read after Processed fires.
    /// </summary>
    public string Received;
    /// <summary>
    /// Result that RecieveString hands back to the client.
    /// </summary>
    public bool Answer = true;
    public bool RecieveString(string TestString) { Received = TestString; return Answer; }
    public IAsyncResult BeginRecieveString(string TestString, AsyncCallback callback, object asyncState) => throw new NotSupportedException();
    public bool EndRecieveString(IAsyncResult result) => throw new NotSupportedException();
    public bool PushStateVariables(XElement i_StateVariables) => true;
    public IAsyncResult BeginPushStateVariables(XElement i_StateVariables, AsyncCallback callback, object asyncState) => throw new NotSupportedException();
    public bool EndPushStateVariables(IAsyncResult result) => throw new NotSupportedException();
    public bool PushObjectData(XElement i_StateVariables) => true;
    public IAsyncResult BeginPushObjectData(XElement i_StateVariables, AsyncCallback callback, object asyncState) => throw new NotSupportedException();
    public bool EndPushObjectData(IAsyncResult result) => throw new NotSupportedException();
    /// <summary>
    /// Fixed reply: an Elements root holding one Circle whose Id is CIR1.
    /// </summary>
    public XElement PullElementData() => new XElement("Elements", new XElement("Circle", new XAttribute("Id", "CIR1")));
    public IAsyncResult BeginPullElementData(AsyncCallback callback, object asyncState) => throw new NotSupportedException();
    public XElement EndPullElementData(IAsyncResult result) => throw new NotSupportedException();
}

public class SendDataTests : IDisposable
{
    private readonly LoopbackQService service = new LoopbackQService();
    private readonly ServiceHost host;
    /// <summary>
    /// Random port from 20000 to 39999 (Next's upper bound is exclusive). A port already in use
    /// would make Open throw.
    /// </summary>
    private readonly string address = "http://127.0.0.1:" + new Random().Next(20000, 40000) + "/QService";

    public SendDataTests()
    {
        // Passing an existing object to ServiceHost needs InstanceContextMode.Single, and it lets
        // the test read that same object's fields.
        host = new ServiceHost(service);
        host.AddServiceEndpoint(typeof(IQService), new BasicHttpBinding(), address);
        host.Open();
    }

    public void Dispose() => host.Close();

    private SendData NewSender() => new SendData(new QServiceClient(new BasicHttpBinding(), new EndpointAddress(address)));

    [Fact]
    public void SendDeliversTheStringAndRaisesProcessed()
    {
        var sender = NewSender();
        var processed = new ManualResetEventSlim();
        sender.Processed += (s, e) => processed.Set();

        sender.Send("STATE=RUN");

        // Processed may arrive on another thread, so the test waits up to 20 seconds before
        // checking the recorded string.
        Assert.True(processed.Wait(TimeSpan.FromSeconds(20)));
        Assert.Equal("STATE=RUN", service.Received);
        Assert.False(sender.Error);
    }

    [Fact]
    public void GetXmlReturnsTheServiceElements()
    {
        XElement xml = NewSender().GetXml();
        Assert.Equal("CIR1", (string)xml.Element("Circle").Attribute("Id"));
    }

    [Fact]
    public void FaultedCallSetsError()
    {
        // Port 1 on loopback is expected to have no listener, so the call faults.
        var sender = new SendData(new QServiceClient(new BasicHttpBinding(), new EndpointAddress("http://127.0.0.1:1/None")));
        sender.Send("x");
        // Polls up to 200 times at 100 ms, about 20 seconds, because Error is set only after the
        // failed call completes.
        for (int i = 0; i < 200 && !sender.Error; i++) Thread.Sleep(100);
        Assert.True(sender.Error);
    }
}
