// Short example of CalbefenLibraryRds: builds a message with payloads and a file, turns it into each
// of its three formats and back, and prints what comes back.
using System;
using System.IO;
using System.Text;
using Calbefen.Library.Rds;

public static class Program
{
    public static void Main()
    {
        var message = new RdsMessage { Channel = RdsChannels.SimpleMessage, Function = "Notify" };
        message.AddPayload("1", "EmpCode", "ANN");
        message.AddPayload("1", "Subject", "Site visit");
        message.AddPayload("2", "JobNum", "J100");
        message.AddFile("notes.txt", Encoding.ASCII.GetBytes("Bring the plans."));
        Console.WriteLine("Built:\n" + message.ToFriendlyString());

        var xml = message.ToStringObject();
        Console.WriteLine("XML string (" + xml.Length + " chars) back:\n" + RdsMessage.CreateMessageFromStringObject(xml).ToFriendlyString());

        var gzip = message.ToStreamBytes();
        Console.WriteLine("Gzip stream (" + gzip.Length + " bytes) back:\n" + RdsMessage.CreateMessageFromStream(new MemoryStream(gzip)).ToFriendlyString());

        var text = message.ToStringAccessCompat();
        var back = RdsMessage.CreateMessageFromStringAccessCompat(text);
        Console.WriteLine("Access-compatible text:\n" + text + "\nback:\n" + back.ToFriendlyString());
        Console.WriteLine("notes.txt: " + Encoding.ASCII.GetString(back.Files[0].Contents));
    }
}
