/*
 * Tests that an RdsMessage comes back unchanged from its XML string, gzip stream and
 * Access-compatible text forms. Sample supplies a shared message with tricky payload values,
 * grouped indexes and an empty file. AssertSame compares two messages by their friendly strings
 * and by each file's contents read as ASCII.
 */
using System.IO;
using System.Linq;
using System.Text;
using Calbefen.Library.Rds;
using Xunit;

public class RdsMessageTests
{
    private static RdsMessage Sample()
    {
        var m = new RdsMessage { Channel = RdsChannels.SimpleMessage, Function = "Notify" };
        // The value holds an "=", so a round trip must keep everything after the first "=" as the
        // value.
        m.AddPayload("7", "Name", "Ann=Lee");
        m.AddPayload("9", "Job", "J100");
        // Index 7 again, after index 9: this entry must join the first payload rather than start a
        // third.
        m.AddPayload("7", "Age", "41");
        m.AddFile("notes.txt", Encoding.ASCII.GetBytes("hello"));
        // A zero-length file checks that empty contents survive every format.
        m.AddFile("empty.bin", new byte[0]);
        return m;
    }

    private static void AssertSame(RdsMessage expected, RdsMessage actual)
    {
        Assert.Equal(expected.ToFriendlyString(), actual.ToFriendlyString());
        // Contents are compared separately, by file order.
        Assert.Equal(expected.Files.Select(f => Encoding.ASCII.GetString(f.Contents)), actual.Files.Select(f => Encoding.ASCII.GetString(f.Contents)));
    }

    [Fact]
    public void AddPayload_CollectsEntriesOfOneIndexInOrder()
    {
        var m = Sample();
        Assert.Equal(new[] { "7", "9" }, m.Payloads.Select(p => p.Index));
        Assert.Equal("Name=Ann=Lee;Age=41;", m.Payloads[0].ToString());
    }

    [Fact]
    public void XmlString_RoundTrip()
    {
        var m = Sample();
        AssertSame(m, RdsMessage.CreateMessageFromStringObject(m.ToStringObject()));
    }

    [Fact]
    public void GzipStream_RoundTrip()
    {
        var m = Sample();
        var bytes = m.ToStreamBytes();
        // 0x1f 0x8b is the standard gzip header, proving the stream is compressed.
        Assert.Equal(new byte[] { 0x1f, 0x8b }, bytes.Take(2));
        AssertSame(m, RdsMessage.CreateMessageFromStream(new MemoryStream(bytes)));
    }

    [Fact]
    public void AccessCompatText_RoundTrip_RenumbersPayloadsAndKeepsKeys()
    {
        var text = Sample().ToStringAccessCompat();
        var back = RdsMessage.CreateMessageFromStringAccessCompat(text);

        Assert.Equal(RdsChannels.SimpleMessage, back.Channel);
        Assert.Equal("Notify", back.Function);
        // Indexes 7 and 9 come back as 1 and 2, numbered in payload order.
        Assert.Equal(new[] { "1", "2" }, back.Payloads.Select(p => p.Index));
        Assert.Equal("Name=Ann=Lee;Age=41;", back.Payloads[0].ToString());
        Assert.Equal("Job=J100;", back.Payloads[1].ToString());
        Assert.Equal(new[] { "notes.txt", "empty.bin" }, back.Files.Select(f => f.FilePath));
        Assert.Equal("hello", Encoding.ASCII.GetString(back.Files[0].Contents));
        Assert.Empty(back.Files[1].Contents);
    }

    [Fact]
    public void AccessCompatText_RoundTrip_KeepsSemicolonsInValuesAndCommasInPaths()
    {
        var m = new RdsMessage();
        // The semicolon matches the entry terminator seen in payload strings, so the value must
        // not be split at it.
        m.AddPayload("1", "Note", "bring plans; call first");
        m.AddFile("plans, v2.txt", Encoding.ASCII.GetBytes("hello"));
        var back = RdsMessage.CreateMessageFromStringAccessCompat(m.ToStringAccessCompat());

        Assert.Equal("Note=bring plans; call first;", back.Payloads[0].ToString());
        Assert.Equal("plans, v2.txt", back.Files[0].FilePath);
        Assert.Equal("hello", Encoding.ASCII.GetString(back.Files[0].Contents));
    }
}
