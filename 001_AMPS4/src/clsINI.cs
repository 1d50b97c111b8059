/*
 * Keeps the whole file in memory as a list of sections, each a list of key and value pairs, with
 * section and key names matched without regard to case. Load fills the list, and the read and
 * write methods find their section through Section. Nothing reaches the disk until Flush writes
 * everything back with CRLF line ends.
 */
using System.Collections.Generic;
using System.IO;
using System.Text;

namespace AMPS4
{
	/// <summary>
	/// An INI file ([Section] and Key=Value lines) read by Load, changed in memory and written by
	/// Flush, keeping the order of its sections and keys.
	/// </summary>
	internal class clsINI
	{
		private readonly string path;
		private readonly List<KeyValuePair<string, List<KeyValuePair<string, string>>>> sections = new List<KeyValuePair<string, List<KeyValuePair<string, string>>>>();

		public clsINI(string path)
		{
			this.path = path;
		}

		public void Load()
		{
			// An absent file leaves no sections, so every read then gives its default.
			sections.Clear();
			if (!File.Exists(path))
				return;
			// Lines before the first header go into the unnamed section. A repeated header adds to
			// the section already read, and lines that are neither a header nor hold "=" are
			// dropped.
			List<KeyValuePair<string, string>> current = Section("");
			foreach (string raw in File.ReadAllLines(path))
			{
				string line = raw.Trim();
				// The key is split at the first "=", so "a=b=c" gives key a and value b=c. A key
				// read twice is kept twice, and reads find the first.
				if (line.StartsWith("[") && line.EndsWith("]"))
					current = Section(line.Substring(1, line.Length - 2));
				else if (line.Contains("="))
					current.Add(new KeyValuePair<string, string>(line.Substring(0, line.IndexOf('=')).Trim(), line.Substring(line.IndexOf('=') + 1).Trim()));
			}
		}

		public void Flush()
		{
			var sb = new StringBuilder();
			foreach (var section in sections)
			{
				// The unnamed section is written without a header, and not at all when it is
				// empty.
				if (section.Key.Length == 0 && section.Value.Count == 0)
					continue;
				if (section.Key.Length > 0)
					sb.Append("[").Append(section.Key).Append("]\r\n");
				foreach (var item in section.Value)
					sb.Append(item.Key).Append("=").Append(item.Value).Append("\r\n");
			}
			Directory.CreateDirectory(path.Substring(0, System.Math.Max(0, path.LastIndexOfAny(new[] { '\\', '/' }))));
			File.WriteAllText(path, sb.ToString());
		}

		public void WriteString(string section, string key, string value)
		{
			List<KeyValuePair<string, string>> items = Section(section);
			// A key that exists keeps its place in the section. Only its text is replaced, in the
			// casing given here.
			int i = items.FindIndex(kv => string.Equals(kv.Key, key, System.StringComparison.OrdinalIgnoreCase));
			var item = new KeyValuePair<string, string>(key, value ?? "");
			if (i >= 0)
				items[i] = item;
			else
				items.Add(item);
		}

		public void WriteInteger(string section, string key, int value)
		{
			WriteString(section, key, value.ToString());
		}

		public void WriteBoolean(string section, string key, bool value)
		{
			WriteString(section, key, value ? "1" : "0");
		}

		public string ReadString(string section, string key, string defaultValue)
		{
			foreach (var item in Section(section))
				if (string.Equals(item.Key, key, System.StringComparison.OrdinalIgnoreCase))
					return item.Value;
			return defaultValue;
		}

		public int ReadInteger(string section, string key, int defaultValue)
		{
			int value;
			return int.TryParse(ReadString(section, key, ""), out value) ? value : defaultValue;
		}

		public bool ReadBoolean(string section, string key, bool defaultValue)
		{
			string value = ReadString(section, key, "");
			// Anything but "1" or "true" in any case, such as "yes", reads as false; an empty
			// value gives the default.
			return value.Length == 0 ? defaultValue : value == "1" || string.Equals(value, "true", System.StringComparison.OrdinalIgnoreCase);
		}

		/// <summary>
		/// A section not found is added at the end. Even a read of an absent section adds it, so
		/// Flush later writes its header.
		/// </summary>
		private List<KeyValuePair<string, string>> Section(string name)
		{
			foreach (var section in sections)
				if (string.Equals(section.Key, name, System.StringComparison.OrdinalIgnoreCase))
					return section.Value;
			var added = new KeyValuePair<string, List<KeyValuePair<string, string>>>(name, new List<KeyValuePair<string, string>>());
			sections.Add(added);
			return added.Value;
		}
	}
}
