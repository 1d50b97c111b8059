// Stand-in for LiveAgent.exe, the program that links AMPS4 to the AudioBox.Live service (another
// program; the service cannot be reached). It speaks the protocol AMPS4's main window reads:
// - two one-message slots (MmfChannel: a file "<name>.mmf" in the temp folder, an Int32 length at 0,
//   0 = empty, then the message in UTF-8): AMPS4_To_LiveAgent_MMF from the player,
//   LiveAgent_To_AMPS4_MMF to it;
// - "Wake up!" is answered "I am awake"; "CONFIG:{...}" sets the session and roles; "shutdown" ends
//   it; "JSON:{...}" is a play of this player;
// - an event for the player is written to C:\ProgramData\Audio Box\LiveAgent\Events\<session>\<id>.json
//   and announced as "Event: <id>".
// The service is a folder: C:\ProgramData\Audio Box\LiveAgent\Relay\<session>-<magic>\ (LAN\ for
// the local network). A published play is put there as <trackingId>.json; every play that arrives
// there after the agent joined (another player's, or this player's own, which confirms it) becomes
// an event for the player.
using System;
using System.Collections.Generic;
using System.IO;
using System.IO.MemoryMappedFiles;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;

internal static class LiveAgent
{
    const int Capacity = 65536;
    const string Root = @"C:\ProgramData\Audio Box\LiveAgent";

    static MemoryMappedViewAccessor Open(string name)
    {
        var stream = new FileStream(Path.Combine(Path.GetTempPath(), name + ".mmf"), FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.ReadWrite);
        return MemoryMappedFile.CreateFromFile(stream, null, Capacity, MemoryMappedFileAccess.ReadWrite, HandleInheritability.None, false).CreateViewAccessor(0, Capacity);
    }

    static readonly MemoryMappedViewAccessor FromPlayer = Open("AMPS4_To_LiveAgent_MMF");
    static readonly MemoryMappedViewAccessor ToPlayer = Open("LiveAgent_To_AMPS4_MMF");
    static string config = "";
    static readonly HashSet<string> seen = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
    static string joined = "";

    static bool Flag(string key) => Regex.IsMatch(config, "\"" + key + "\":true");
    static string Value(string key) => Regex.Match(config, "\"" + key + "\":\"?([^\",}]*)").Groups[1].Value;

    static string Receive()
    {
        int length = FromPlayer.ReadInt32(0);
        if (length <= 0 || length > Capacity - 4)
            return null;
        var bytes = new byte[length];
        FromPlayer.ReadArray(4, bytes, 0, length);
        FromPlayer.Write(0, 0);
        return Encoding.UTF8.GetString(bytes);
    }

    static void Send(string message)
    {
        for (int i = 0; i < 200 && ToPlayer.ReadInt32(0) != 0; i++)
            Thread.Sleep(10);
        byte[] bytes = Encoding.UTF8.GetBytes(message);
        ToPlayer.WriteArray(4, bytes, 0, bytes.Length);
        Thread.MemoryBarrier();
        ToPlayer.Write(0, bytes.Length);
    }

    /// <summary>The relay folder of the session joined ("" when none): the session's when online, the LAN's when broadcasting.</summary>
    static string Relay()
    {
        if (Flag("online") && Value("session") != "0")
            return Path.Combine(Root, "Relay", Value("session") + "-" + Value("magic"));
        if (Flag("broadcast") || Flag("publisherLAN") || Flag("subscriberLAN"))
            return Path.Combine(Root, "Relay", "LAN");
        return "";
    }

    static void Join()
    {
        string relay = Relay();
        if (relay == joined)
            return;
        joined = relay;
        seen.Clear();
        if (relay.Length == 0)
            return;
        Directory.CreateDirectory(relay);
        // Plays that were there before joining are not news.
        foreach (string file in Directory.GetFiles(relay, "*.json"))
            seen.Add(Path.GetFileName(file));
    }

    static void Publish(string json)
    {
        string id = Regex.Match(json, "\"trackingId\":\"([^\"]+)\"").Groups[1].Value;
        if (joined.Length == 0 || id.Length == 0 || !(Flag("publisher") || Flag("publisherLAN") || Flag("broadcast")))
            return;
        File.WriteAllText(Path.Combine(joined, id + ".json"), json);
    }

    /// <summary>New plays of the relay folder become events for the player.</summary>
    static void Deliver()
    {
        if (joined.Length == 0 || !Directory.Exists(joined))
            return;
        foreach (string file in Directory.GetFiles(joined, "*.json"))
        {
            string name = Path.GetFileName(file);
            if (!seen.Add(name))
                continue;
            string events = Path.Combine(Root, "Events", Value("session"));
            Directory.CreateDirectory(events);
            string id = Path.GetFileNameWithoutExtension(name);
            File.Copy(file, Path.Combine(events, id + ".json"), true);
            Send("Event: " + id);
        }
    }

    static void Main()
    {
        Console.WriteLine("LiveAgent stand-in: waiting for the player");
        for (int tick = 0; ; tick++)
        {
            string message = Receive();
            if (message == "Wake up!")
                Send("I am awake");
            else if (message == "shutdown")
                return;
            else if (message != null && message.StartsWith("CONFIG:"))
            {
                config = message.Substring(7);
                Join();
            }
            else if (message != null && message.StartsWith("JSON:"))
                Publish(message.Substring(5));
            if (message == null)
            {
                if (tick % 25 == 0)
                    Deliver();
                Thread.Sleep(20);
            }
        }
    }
}
