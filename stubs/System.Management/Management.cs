// Stand-in for System.Management (WMI): Mono throws NotImplementedException for every query.
// It answers the WMI classes the programs ask for from this machine (/proc, /sys, /etc,
// the disk, the package database), and lists as Win32_PNPEntity the machine's own USB devices
// and the stand-in devices that are plugged in: the sensor board while its state file
// (SENSOR_BOARD_STATE) exists, the rack camera and the 1D reader while their picture variables
// (RACK_CAMERA_IMAGE, READER_1D_IMAGE) are set. Only the members the programs call.
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;

namespace System.Management
{
    public class ManagementObject
    {
        private readonly Dictionary<string, object> properties;

        internal ManagementObject(Dictionary<string, object> properties)
        {
            this.properties = properties;
        }

        /// <summary>A property of the object's class; one the class does not have throws, as WMI does.</summary>
        public object this[string propertyName]
        {
            get
            {
                object value;
                if (!properties.TryGetValue(propertyName, out value))
                    throw new ManagementException("Not found");
                return value;
            }
        }
    }

    public class ManagementException : SystemException
    {
        public ManagementException(string message) : base(message) { }
    }

    public class ManagementObjectCollection : IEnumerable
    {
        private readonly List<ManagementObject> objects;

        internal ManagementObjectCollection(List<ManagementObject> objects)
        {
            this.objects = objects;
        }

        public int Count
        {
            get { return objects.Count; }
        }

        public IEnumerator GetEnumerator()
        {
            return objects.GetEnumerator();
        }
    }

    public class ManagementObjectSearcher
    {
        private readonly string queryString;

        public ManagementObjectSearcher(string queryString)
        {
            this.queryString = queryString;
        }

        public ManagementObjectCollection Get()
        {
            Match m = Regex.Match(queryString, @"^\s*select\s+\*\s+from\s+(\w+)\s*$", RegexOptions.IgnoreCase);
            if (!m.Success)
                throw new ManagementException("Invalid query");
            Func<IEnumerable<Dictionary<string, object>>> answer;
            if (!Classes.TryGetValue(m.Groups[1].Value, out answer))
                throw new ManagementException("Invalid class");
            return new ManagementObjectCollection(answer().Select(p => new ManagementObject(p)).ToList());
        }

        private static readonly Dictionary<string, Func<IEnumerable<Dictionary<string, object>>>> Classes =
            new Dictionary<string, Func<IEnumerable<Dictionary<string, object>>>>(StringComparer.OrdinalIgnoreCase)
            {
                { "Win32_PNPEntity", PnpEntities },
                { "Win32_LogicalMemoryConfiguration", () => One("TotalPhysicalMemory", MemInfo("MemTotal")) },
                { "Win32_Processor", () => One("Name", CpuName()) },
                { "Win32_ComputerSystem", () => One("Manufacturer", ReadLine("/sys/class/dmi/id/sys_vendor"), "Model", ReadLine("/sys/class/dmi/id/product_name")) },
                { "Win32_OperatingSystem", () => One(
                    "Caption", OsRelease("PRETTY_NAME"), "CSDVersion", null, "Version", ReadLine("/proc/sys/kernel/osrelease"),
                    "WindowsDirectory", "/", "SystemDirectory", "/usr/lib", "FreePhysicalMemory", MemInfo("MemAvailable")) },
                { "Win32_LogicalDisk", () => One("FreeSpace", new DriveInfo("/").AvailableFreeSpace.ToString()) },
                { "Win32_Product", Products },
            };

        private static IEnumerable<Dictionary<string, object>> One(params object[] namesAndValues)
        {
            var properties = new Dictionary<string, object>();
            for (int i = 0; i < namesAndValues.Length; i += 2)
                properties[(string)namesAndValues[i]] = namesAndValues[i + 1];
            return new[] { properties };
        }

        private static IEnumerable<Dictionary<string, object>> PnpEntities()
        {
            var names = new List<string>();
            if (Directory.Exists("/sys/bus/usb/devices"))
                names.AddRange(Directory.GetDirectories("/sys/bus/usb/devices").Select(d => ReadLine(Path.Combine(d, "product"))).Where(n => n != null));
            string sensor = Environment.GetEnvironmentVariable("SENSOR_BOARD_STATE");
            if (!string.IsNullOrEmpty(sensor) && File.Exists(sensor))
                names.Add("USB Serial Converter");
            if (!string.IsNullOrEmpty(Environment.GetEnvironmentVariable("RACK_CAMERA_IMAGE")))
                names.Add("ABS USB Camera Device (UK1000)");
            if (!string.IsNullOrEmpty(Environment.GetEnvironmentVariable("READER_1D_IMAGE")))
                names.Add("USB Video Device");
            return names.Select(n => One("Name", n, "Caption", n, "Status", "OK").Single());
        }

        private static IEnumerable<Dictionary<string, object>> Products()
        {
            string package = null;
            foreach (string line in ReadLines("/var/lib/dpkg/status"))
            {
                if (line.StartsWith("Package: "))
                    package = line.Substring(9);
                else if (line.StartsWith("Version: ") && package != null)
                    yield return One("Caption", package, "Version", line.Substring(9)).Single();
            }
        }

        private static IEnumerable<string> ReadLines(string path)
        {
            try { return File.ReadAllLines(path); }
            catch (Exception) { return new string[0]; }
        }

        private static string ReadLine(string path)
        {
            return ReadLines(path).Select(l => l.Trim()).FirstOrDefault();
        }

        /// <summary>A /proc/meminfo entry in kilobytes, as WMI gives memory sizes.</summary>
        private static string MemInfo(string key)
        {
            return ReadLines("/proc/meminfo").Where(l => l.StartsWith(key + ":")).Select(l => Regex.Match(l, @"\d+").Value).FirstOrDefault();
        }

        private static string CpuName()
        {
            return ReadLines("/proc/cpuinfo").Where(l => l.StartsWith("model name")).Select(l => l.Substring(l.IndexOf(':') + 1).Trim()).FirstOrDefault();
        }

        private static string OsRelease(string key)
        {
            return ReadLines("/etc/os-release").Where(l => l.StartsWith(key + "=")).Select(l => l.Substring(key.Length + 1).Trim('"')).FirstOrDefault();
        }
    }
}
