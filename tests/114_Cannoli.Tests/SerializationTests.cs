/*
 * Round-trips one Probe through the XML, binary and JSON helpers and the Infrastructure binary
 * helper, expecting Name and Diameter back unchanged.
 */
using System;
using System.IO;
using System.Runtime.Serialization;
using Cannoli.v5_0.Helpers;
using Xunit;

[Serializable, DataContract]
public class Probe
{
    [DataMember] public string Name { get; set; }
    [DataMember] public double Diameter { get; set; }
}

public class SerializationTests
{
    [Fact]
    public void XmlBinaryAndJsonHelpersRoundTrip()
    {
        var probe = new Probe { Name = "T1A0B0", Diameter = 2.5 };

        var xml = XmlSerializationHelper.Serialize(probe);
        var fromXml = XmlSerializationHelper.Deserialize<Probe>(new StringReader(xml));
        // Deserialize is called on the serialized result as an extension method.
        var fromBinary = BinarySerializationHelper.Serialize(probe).Deserialize<Probe>();
        var fromJson = probe.ToJson().FromJson<Probe>();

        foreach (var copy in new[] { fromXml, fromBinary, fromJson })
        {
            Assert.Equal("T1A0B0", copy.Name);
            Assert.Equal(2.5, copy.Diameter);
        }
        // Malformed JSON is expected to give null instead of throwing, with exception logging
        // turned off.
        Assert.Null("{ not json".FromJson<Probe>(i_LogException: false));
    }

    [Fact]
    public void ObsoleteBinaryHelperReadsWhatItWrites()
    {
        var bytes = Cannoli.Infrastructure.BinarySerializationHelper.Serialize(new Probe { Name = "T1A0B0" });

        Assert.Equal("T1A0B0", Cannoli.Infrastructure.BinarySerializationHelper.Deserialize<Probe>(bytes).Name);
    }
}
