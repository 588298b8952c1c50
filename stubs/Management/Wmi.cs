// Stand-in for Windows Management Instrumentation (System.Management), which Mono lacks: the WMI classes this machine answers, read from Linux.
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net.NetworkInformation;
using System.Security.Cryptography;
using System.Text;

namespace System.Management
{
    internal static class Wmi
    {
        static Dictionary<string, object> Row(params object[] kv)
        {
            var d = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
            for (int i = 0; i < kv.Length; i += 2) d[(string)kv[i]] = kv[i + 1];
            return d;
        }

        internal static object Value(IDictionary<string, object> props, string name)
        {
            if (!props.TryGetValue(name, out var v)) throw new ManagementException("Invalid query");
            return v;
        }

        internal static string KeyOf(string cls)
        {
            switch (cls.ToLowerInvariant())
            {
                case "win32_logicaldisk": case "win32_processor": return "DeviceID";
                case "win32_networkadapterconfiguration": return "Index";
                case "win32_operatingsystem": case "win32_computersystem": case "win32_service": case "win32_directory": return "Name";
                default: throw new ManagementException("Invalid class");
            }
        }

        internal static List<Dictionary<string, object>> Instances(string ns, string cls)
        {
            string n = (ns ?? "").Replace('/', '\\').Trim('\\');
            if (n != "" && !n.EndsWith("root\\cimv2", StringComparison.OrdinalIgnoreCase)) throw new ManagementException("Invalid namespace");
            KeyOf(cls);
            switch (cls.ToLowerInvariant())
            {
                // Every call gives the one disk "/", and its VolumeSerialNumber comes from the
                // machine hash rather than from any volume.
                case "win32_logicaldisk": return new List<Dictionary<string, object>> { Disk("/") };
                case "win32_processor": return Processors();
                case "win32_networkadapterconfiguration": return Adapters();
                // Name is the same as Caption here, unlike Windows, where Name also carries the
                // Windows folder and boot partition after '|' separators.
                case "win32_operatingsystem": var os = OsName(); return new List<Dictionary<string, object>> { Row("Name", os, "Caption", os) };
                // DomainRole is fixed at 0 here, whatever the machine's actual role.
                case "win32_computersystem": return new List<Dictionary<string, object>> { Row("Name", Environment.MachineName, "DomainRole", (ushort)0) };
                // The suite's services as the service-controller stand-in runs them: under mono-service as this machine's user.
                case "win32_service": return new[] { "MelranexFileServer", "MelranexOCRSB", "MelranexJobs", "MelranexAlerts", "MelranexEmailCapture", "MSSQL$MELRANEX" }
                    .Select(n => Row("Name", n, "StartName", ".\\" + Environment.UserName)).ToList();
                default: return new List<Dictionary<string, object>>();
            }
        }

        internal static Dictionary<string, object> Find(string ns, string cls, string key, string value)
        {
            var all = Instances(ns, cls);
            if (!string.Equals(key, KeyOf(cls), StringComparison.OrdinalIgnoreCase)) throw new ManagementException("Invalid object path");
            // Any DeviceID finds a disk here, each with the same serial, where WMI throws "Not
            // found" for a drive that does not exist.
            if (cls.Equals("win32_logicaldisk", StringComparison.OrdinalIgnoreCase)) return Disk(value);
            foreach (var r in all)
                if (string.Equals(Convert.ToString(r[key]), value, StringComparison.OrdinalIgnoreCase)) return r;
            throw new ManagementException("Not found");
        }

        internal static Dictionary<string, object> MethodParameters(string ns, string cls, string method)
        {
            Instances(ns, cls);
            // Only Win32_Service's Change has parameters here, all null; any other class or method
            // ends in "Not found", where WMI gives that method's in-parameters.
            if (!cls.Equals("win32_service", StringComparison.OrdinalIgnoreCase) || !method.Equals("Change", StringComparison.OrdinalIgnoreCase)) throw new ManagementException("Not found");
            return Row("DisplayName", null, "PathName", null, "ServiceType", null, "ErrorControl", null, "StartMode", null, "DesktopInteract", null,
                "StartName", null, "StartPassword", null, "LoadOrderGroup", null, "LoadOrderGroupDependencies", null, "ServiceDependencies", null);
        }

        static string MachineHash(int bytes)
        {
            string id = null;
            foreach (var f in new[] { "/etc/machine-id", "/var/lib/dbus/machine-id" })
                if (id == null && File.Exists(f)) id = File.ReadAllText(f).Trim();
            using (var md5 = MD5.Create())
                return string.Concat(md5.ComputeHash(Encoding.UTF8.GetBytes(string.IsNullOrEmpty(id) ? Environment.MachineName : id)).Take(bytes).Select(b => b.ToString("X2")));
        }

        static Dictionary<string, object> Disk(string deviceId) => Row("DeviceID", deviceId, "DriveType", 3u, "VolumeSerialNumber", MachineHash(4));

        static readonly string[] EdxFlags = "fpu vme de pse tsc msr pae mce cx8 apic - sep mtrr pge mca cmov pat pse36 pn clflush - dts acpi mmx fxsr sse sse2 ss ht tm ia64 pbe".Split(' ');

        static List<Dictionary<string, object>> Processors()
        {
            var cpus = new List<Dictionary<string, string>>();
            if (File.Exists("/proc/cpuinfo"))
                foreach (var block in File.ReadAllText("/proc/cpuinfo").Split(new[] { "\n\n" }, StringSplitOptions.RemoveEmptyEntries))
                    cpus.Add(block.Split('\n').Where(l => l.Contains(':')).GroupBy(l => l.Substring(0, l.IndexOf(':')).Trim())
                        .ToDictionary(g => g.Key, g => g.First().Substring(g.First().IndexOf(':') + 1).Trim()));
            var rows = new List<Dictionary<string, object>>();
            foreach (var cpu in cpus.Where(c => c.Count > 0).GroupBy(c => c.TryGetValue("physical id", out var p) ? p : "0").Select(g => g.First()))
            {
                string id = MachineHash(8);
                if (cpu.TryGetValue("cpu family", out var fs) && cpu.TryGetValue("model", out var ms) && cpu.TryGetValue("flags", out var flags))
                {
                    int fam = int.Parse(fs), model = int.Parse(ms), step = cpu.TryGetValue("stepping", out var ss) && int.TryParse(ss, out var st) ? st : 0;
                    // ProcessorId, which Windows reads from CPUID, is rebuilt from /proc/cpuinfo:
                    // family 6, model 158, stepping 10 gives EAX 10 | 14<<4 | 6<<8 | 9<<16 =
                    // 000906EA, and each listed flag sets its EDX bit.
                    uint eax = (uint)(step | (model & 0xF) << 4 | Math.Min(fam, 15) << 8 | (model >> 4) << 16 | Math.Max(fam - 15, 0) << 20), edx = 0;
                    var set = new HashSet<string>(flags.Split(' '));
                    for (int b = 0; b < 32; b++) if (set.Contains(EdxFlags[b])) edx |= 1u << b;
                    id = edx.ToString("X8") + eax.ToString("X8");
                }
                rows.Add(Row("DeviceID", "CPU" + rows.Count, "Name", cpu.TryGetValue("model name", out var name) ? name : null, "ProcessorId", id));
            }
            if (rows.Count == 0) rows.Add(Row("DeviceID", "CPU0", "Name", null, "ProcessorId", MachineHash(8)));
            return rows;
        }

        static List<Dictionary<string, object>> Adapters()
        {
            var rows = new List<Dictionary<string, object>>();
            foreach (var ni in NetworkInterface.GetAllNetworkInterfaces())
            {
                if (ni.NetworkInterfaceType == NetworkInterfaceType.Loopback) continue;
                var mac = ni.GetPhysicalAddress().GetAddressBytes();
                rows.Add(Row("Index", (uint)rows.Count, "Description", ni.Description, "IPEnabled", ni.GetIPProperties().UnicastAddresses.Count > 0,
                    "MacAddress", mac.Length == 0 ? null : string.Join(":", mac.Select(b => b.ToString("X2")))));
            }
            return rows;
        }

        static string OsName()
        {
            if (File.Exists("/etc/os-release"))
                foreach (var l in File.ReadAllLines("/etc/os-release"))
                    if (l.StartsWith("PRETTY_NAME=")) return l.Substring(12).Trim('"', '\'');
            return Environment.OSVersion.VersionString;
        }
    }
}
