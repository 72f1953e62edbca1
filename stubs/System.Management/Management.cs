// Stand-in for System.Management (WMI), whose Mono build throws NotImplementedException. Put first
// on MONO_PATH, it answers "SELECT * FROM <class>" for the classes the programs ask, computed
// from /proc and /etc/os-release.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Text.RegularExpressions;

namespace System.Management
{
	public class ManagementBaseObject
	{
		internal readonly Dictionary<string, object> props = new Dictionary<string, object>();

		public object this[string propertyName]
		{
			// A property the object does not hold gives null in this stub, unlike
			// System.Management, which throws ManagementException ("Not found").
			get { return props.ContainsKey(propertyName) ? props[propertyName] : null; }
		}
	}

	public class ManagementObject : ManagementBaseObject
	{
	}

	public class ManagementObjectCollection : IEnumerable
	{
		internal readonly List<ManagementObject> items = new List<ManagementObject>();

		public int Count
		{
			get { return items.Count; }
		}

		public ManagementObjectEnumerator GetEnumerator()
		{
			return new ManagementObjectEnumerator(items);
		}

		IEnumerator IEnumerable.GetEnumerator()
		{
			return GetEnumerator();
		}

		public class ManagementObjectEnumerator : IEnumerator, IDisposable
		{
			private readonly List<ManagementObject> items;
			private int at = -1;

			internal ManagementObjectEnumerator(List<ManagementObject> list)
			{
				items = list;
			}

			public ManagementBaseObject Current
			{
				get { return items[at]; }
			}

			object IEnumerator.Current
			{
				get { return Current; }
			}

			public bool MoveNext()
			{
				return ++at < items.Count;
			}

			public void Reset()
			{
				at = -1;
			}

			public void Dispose()
			{
			}
		}
	}

	public class ManagementObjectSearcher : IDisposable
	{
		private readonly string wmiclass;

		public ManagementObjectSearcher(string queryString)
		{
			// This stub accepts only "SELECT * FROM" one class and throws while constructing.
			// System.Management keeps any query string here and reports a bad query only when the
			// query runs.
			Match m = Regex.Match(queryString, @"^\s*SELECT\s+\*\s+FROM\s+(\w+)\s*$", RegexOptions.IgnoreCase);
			if (!m.Success)
				throw new ManagementException("Unsupported query: " + queryString);
			wmiclass = m.Groups[1].Value;
		}

		public ManagementObjectCollection Get()
		{
			ManagementObjectCollection result = new ManagementObjectCollection();
			switch (wmiclass.ToLowerInvariant())
			{
				case "win32_processor":
					// One instance a processor, as WMI lists them, with its CPUID signature.
					foreach (string cpu in Regex.Split(File.ReadAllText("/proc/cpuinfo"), @"\n\s*\n"))
					{
						Dictionary<string, string> f = Fields(cpu, ':');
						if (!f.ContainsKey("processor"))
							continue;
						ManagementObject mo = new ManagementObject();
						int family = Int(f, "cpu family"), model = Int(f, "model"), stepping = Int(f, "stepping");
						int signature = ((family > 15 ? family - 15 : 0) << 20) | ((model >> 4) << 16) | (Math.Min(family, 15) << 8) | ((model & 15) << 4) | stepping;
						// The feature flags that CPUID reports in EDX, bit by bit, then the signature.
						string[] edxflags = { "fpu", "vme", "de", "pse", "tsc", "msr", "pae", "mce", "cx8", "apic", "", "sep", "mtrr", "pge", "mca", "cmov", "pat", "pse36", "pn", "clflush", "", "dts", "acpi", "mmx", "fxsr", "sse", "sse2", "ss", "ht", "tm", "ia64", "pbe" };
						List<string> has = new List<string>((f.ContainsKey("flags") ? f["flags"] : "").Split(' '));
						uint edx = 0;
						for (int bit = 0; bit < 32; bit++)
							if (edxflags[bit] != "" && has.Contains(edxflags[bit]))
								edx |= 1u << bit;
						mo.props["ProcessorId"] = edx.ToString("X8") + signature.ToString("X8");
						mo.props["Name"] = f.ContainsKey("model name") ? f["model name"] : "";
						result.items.Add(mo);
					}
					break;
				case "win32_operatingsystem":
					Dictionary<string, string> os = Fields(File.ReadAllText("/etc/os-release"), '=');
					ManagementObject o = new ManagementObject();
					o.props["Caption"] = os.ContainsKey("PRETTY_NAME") ? os["PRETTY_NAME"].Trim('"') : "Linux";
					o.props["Version"] = File.ReadAllText("/proc/sys/kernel/osrelease").Trim();
					result.items.Add(o);
					break;
				case "win32_computersystem":
					Dictionary<string, string> mem = Fields(File.ReadAllText("/proc/meminfo"), ':');
					ManagementObject c = new ManagementObject();
					c.props["TotalPhysicalMemory"] = ulong.Parse(mem["MemTotal"].Split(' ')[0]) * 1024;
					result.items.Add(c);
					break;
				default:
					throw new ManagementException("Invalid class " + wmiclass);
			}
			return result;
		}

		private static Dictionary<string, string> Fields(string text, char sep)
		{
			Dictionary<string, string> f = new Dictionary<string, string>();
			foreach (string line in text.Split('\n'))
			{
				int i = line.IndexOf(sep);
				if (i > 0 && !f.ContainsKey(line.Substring(0, i).Trim()))
					f[line.Substring(0, i).Trim()] = line.Substring(i + 1).Trim();
			}
			return f;
		}

		private static int Int(Dictionary<string, string> f, string key)
		{
			int v;
			return f.ContainsKey(key) && int.TryParse(f[key], out v) ? v : 0;
		}

		public void Dispose()
		{
		}
	}

	public class ManagementException : SystemException
	{
		public ManagementException(string message) : base(message)
		{
		}
	}
}
