// Stand-in for WMI (System.Management): Mono's System.Management throws NotImplementedException on
// every query. Holds the classes and members that welrivel's MachineID calls, answering the four
// WMI classes it asks for from what Linux tells: Win32_Processor (ProcessorId from /proc/cpuinfo),
// Win32_BaseBoard (SerialNumber from DMI), Win32_NetworkAdapterConfiguration (IPEnabled,
// MACAddress from the network interfaces) and Win32_LogicalDisk (VolumeSerialNumber: the id of the
// file system that holds the drive's root, through statvfs, which the Windows-paths library maps).
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net.NetworkInformation;
using System.Runtime.InteropServices;
using System.Text.RegularExpressions;

namespace System.Management
{
    public class SelectQuery
    {
        public SelectQuery(string className) { ClassName = className; }
        public string ClassName { get; }
    }

    public class ManagementObjectSearcher
    {
        private readonly SelectQuery query;
        public ManagementObjectSearcher(SelectQuery query) { this.query = query; }
        public ManagementObjectCollection Get() { return new ManagementObjectCollection(Wmi.Instances(query.ClassName)); }
    }

    public class ManagementClass
    {
        private readonly string path;
        public ManagementClass(string path) { this.path = path; }
        public ManagementObjectCollection GetInstances() { return new ManagementObjectCollection(Wmi.Instances(path)); }
    }

    public class ManagementObjectCollection : IEnumerable
    {
        private readonly List<ManagementObject> items;
        internal ManagementObjectCollection(List<ManagementObject> items) { this.items = items; }
        public IEnumerator GetEnumerator() { return items.GetEnumerator(); }
    }

    public class ManagementObject : IDisposable
    {
        private readonly string path;
        private Dictionary<string, object> props;

        internal ManagementObject(Dictionary<string, object> props) { this.props = props; }

        /// <summary>An object path such as <c>win32_logicaldisk.deviceid="C:"</c>; Get binds it.</summary>
        public ManagementObject(string path) { this.path = path; }

        public void Get()
        {
            Match m = Regex.Match(path ?? "", "^(\\w+)\\.(\\w+)=\"([^\"]*)\"$");
            if (!m.Success)
                throw new ArgumentException("Invalid object path " + path);
            props = Wmi.Instances(m.Groups[1].Value).Select(o => o.props)
                .FirstOrDefault(p => string.Equals(Convert.ToString(p.TryGetValue(m.Groups[2].Value, out object v) ? v : null), m.Groups[3].Value, StringComparison.OrdinalIgnoreCase));
            if (props == null)
                throw new InvalidOperationException("Not found");
        }

        public object this[string propertyName]
        {
            get
            {
                if (props == null)
                    Get();
                if (!props.TryGetValue(propertyName, out object v))
                    throw new ArgumentException("Not found: " + propertyName);
                return v;
            }
        }

        public void Dispose() { }
    }

    internal static class Wmi
    {
        internal static List<ManagementObject> Instances(string className)
        {
            var list = new List<ManagementObject>();
            switch (className.ToLowerInvariant())
            {
                case "win32_processor":
                    if (File.Exists("/proc/cpuinfo"))
                        foreach (string id in Processors())
                            list.Add(Make("ProcessorId", id));
                    break;
                case "win32_baseboard":
                    if (Directory.Exists("/sys/class/dmi/id"))
                        list.Add(Make("SerialNumber", ReadLine("/sys/class/dmi/id/board_serial")));
                    break;
                case "win32_networkadapterconfiguration":
                    foreach (NetworkInterface n in NetworkInterface.GetAllNetworkInterfaces())
                    {
                        if (n.NetworkInterfaceType == NetworkInterfaceType.Loopback)
                            continue;
                        byte[] mac = n.GetPhysicalAddress().GetAddressBytes();
                        bool ip = n.OperationalStatus == OperationalStatus.Up && n.GetIPProperties().UnicastAddresses.Count > 0;
                        list.Add(Make("IPEnabled", ip, "MACAddress", mac.Length == 0 ? null : string.Join(":", mac.Select(b => b.ToString("X2")))));
                    }
                    break;
                case "win32_logicaldisk":
                    for (char d = 'A'; d <= 'Z'; d++)
                    {
                        byte[] buf = new byte[256];
                        if (statvfs(d + ":\\", buf) == 0)
                            list.Add(Make("DeviceID", d + ":", "VolumeSerialNumber", ((uint)BitConverter.ToInt64(buf, FsidOffset)).ToString("X8")));
                    }
                    break;
                default:
                    throw new ArgumentException("Invalid class " + className);
            }
            return list;
        }

        private static ManagementObject Make(params object[] pairs)
        {
            var props = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
            for (int i = 0; i < pairs.Length; i += 2)
                props[(string)pairs[i]] = pairs[i + 1];
            return new ManagementObject(props);
        }

        private static string ReadLine(string file)
        {
            try { return File.ReadAllText(file).Trim(); }
            catch (Exception) { return null; }
        }

        // CPUID leaf 1 EDX feature bits in the order /proc/cpuinfo names them (null: reserved).
        private static readonly string[] EdxFlags = {
            "fpu", "vme", "de", "pse", "tsc", "msr", "pae", "mce", "cx8", "apic", null, "sep", "mtrr", "pge", "mca", "cmov",
            "pat", "pse36", "pn", "clflush", null, "dts", "acpi", "mmx", "fxsr", "sse", "sse2", "ss", "ht", "tm", "ia64", "pbe" };

        /// <summary>One id per physical package, as Windows forms it: CPUID(1) EDX then EAX, in hex.</summary>
        private static IEnumerable<string> Processors()
        {
            var ids = new Dictionary<string, string>();
            foreach (string block in File.ReadAllText("/proc/cpuinfo").Split(new[] { "\n\n" }, StringSplitOptions.RemoveEmptyEntries))
            {
                var f = block.Split('\n').Select(l => l.Split(new[] { ':' }, 2)).Where(p => p.Length == 2)
                    .GroupBy(p => p[0].Trim()).ToDictionary(g => g.Key, g => g.First()[1].Trim());
                if (!f.TryGetValue("cpu family", out string fam) || !f.TryGetValue("model", out string mod))
                    continue;
                int family = int.Parse(fam), model = int.Parse(mod);
                int stepping = f.TryGetValue("stepping", out string st) && int.TryParse(st, out int s) ? s : 0;
                int baseFamily = Math.Min(family, 15);
                uint eax = (uint)(stepping | (model & 0xF) << 4 | baseFamily << 8 | (model >> 4) << 16 | (family - baseFamily) << 20);
                var flags = new HashSet<string>((f.TryGetValue("flags", out string fl) ? fl : "").Split(' '));
                uint edx = 0;
                for (int bit = 0; bit < 32; bit++)
                    if (EdxFlags[bit] != null && flags.Contains(EdxFlags[bit]))
                        edx |= 1u << bit;
                string package = f.TryGetValue("physical id", out string pid) ? pid : "0";
                if (!ids.ContainsKey(package))
                    ids[package] = edx.ToString("X8") + eax.ToString("X8");
            }
            return ids.Values;
        }

        // struct statvfs (64-bit Linux): eight unsigned longs, then f_fsid.
        private const int FsidOffset = 64;

        // "__Internal" resolves through the process's global scope, so the preloaded Windows-paths
        // library maps the drive as it does for every file call.
        [DllImport("__Internal")]
        private static extern int statvfs(string path, byte[] buf);
    }
}
