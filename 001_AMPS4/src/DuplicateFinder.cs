using System;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;

namespace AMPS4
{
	//The duplicates logic. Direct twins (same file path, same normalized
	//title) always pair; same file name and "near title" (within an edit or
	//two) are optional criteria on top. Titles with different numbers and
	//keyed-apart entries (different DK/VK) are never paired by title,
	//however alike the titles.
	public class DupEntry
	{
		public int ID;
		public Song Song;
		public int Length;
		public long DK;
		public long VK;
		public string Title = "";
		public string TitleHeb = "";
		//normalized title forms the entry carries
		public List<string> TitleForms = new List<string>();
		//file-name key, pathname key, chorus text for the keyed-apart rule
		public string FileKey = "";
		public string PathKey = "";
		public string ChorEng = "";
		public string ChorHeb = "";
	}

	public class DuplicateFinder
	{
		//Groups sharing a title or file name in more than this many entries
		//are too generic to pair.
		private const int MaxGroup = 40;
		//Near-title candidate buckets above this size are too common to pair
		//against.
		private const int MaxBucket = 500;
		//Entries matched by file name are the same song only while both
		//lengths are known and agree within this many units.
		private const int LengthTolerance = 2;

		//Titles are compared with their punctuation removed and case folded:
		//quotes, ! and * are dropped; brackets, dashes, underscores, dots and
		//commas become spaces; runs of spaces collapse to one.
		public static string NormalizeTitle(string text)
		{
			if (string.IsNullOrEmpty(text)) return "";
			string s = text
				.Replace("\"", "").Replace("'", "")
				.Replace("!", "").Replace("*", "")
				.Replace("(", " ").Replace(")", " ").Replace("[", " ").Replace("]", " ")
				.Replace("״", "").Replace("׳", "").Replace("‘", "").Replace("’", "")
				.Replace("“", "").Replace("”", "")
				.Replace("–", " ").Replace("—", " ").Replace("-", " ")
				.Replace("_", " ").Replace(".", " ").Replace(",", " ");
			s = s.Trim().ToLowerInvariant();
			// A single Replace pass can leave pairs behind from three or more spaces, so it
			// repeats until none remain.
			while (s.Contains("  "))
				s = s.Replace("  ", " ");
			return s;
		}

		//A file name reduced to its song identity: ' - Copy' / ' Copy' tail,
		//' (1)'..' (99)' copy suffix, normalized. Track numbers stay, so
		//'Demo 3' and 'Demo 30' never match.
		public static string FileKeyOf(string fileName)
		{
			if (string.IsNullOrEmpty(fileName)) return "";
			string s = fileName.Trim();
			string low = s.ToLowerInvariant();
			// The " - copy" tail is tried before " copy", so "Song - Copy" loses the dash too;
			// once one tail is cut the other can still match the shortened name.
			foreach (string tail in new[] { " - copy", " copy" })
			{
				if (low.EndsWith(tail))
				{
					s = s.Substring(0, s.Length - tail.Length);
					low = s.ToLowerInvariant();
				}
			}
			// A trailing "(n)" with one or two digits is cut after the copy tail, so "Song (2) -
			// Copy" reduces to "Song"; "Song (123)" keeps its suffix.
			Match m = Regex.Match(s, @"\s*\(\d{1,2}\)$");
			if (m.Success)
				s = s.Substring(0, m.Index);
			return NormalizeTitle(s);
		}

		private static string DigitsOf(string s)
		{
			return new string(s.Where(c => char.IsDigit(c)).ToArray());
		}

		//Two entries with different DK are different songs; same DK with
		//different VK as well. Chorus text, when both entries carry it,
		//stands in for the key: agreeing or nearly agreeing text means the
		//entries are not apart, differing text means they are.
		private static bool KeyedApart(DupEntry a, DupEntry b)
		{
			if (a.DK > 0 && b.DK > 0)
			{
				if (a.DK != b.DK)
					return true;
				// A VK of zero means unknown and never separates two entries.
				if (a.VK != 0 && b.VK != 0 && a.VK != b.VK)
					return true;
			}
			bool bothCarry = false;
			string[,] pairs = { { a.ChorEng, b.ChorEng }, { a.ChorHeb, b.ChorHeb } };
			for (int i = 0; i < 2; i++)
			{
				string x = pairs[i, 0];
				string y = pairs[i, 1];
				if (string.IsNullOrEmpty(x) || string.IsNullOrEmpty(y)) continue;
				bothCarry = true;
				// Containment counts as agreement, so a chorus that is a fragment of the other's
				// keeps the entries together.
				if ((x ?? "") == (y ?? "") || x.Contains(y) || y.Contains(x) ||
					(x.Length >= 8 && y.Length >= 8 && Distance(x, y, LengthTolerance) <= LengthTolerance))
					return false;
			}
			// False when neither chorus pair is carried by both entries, so entries with no keys
			// and no chorus text are never apart.
			return bothCarry;
		}

		//Bounded edit distance: returns max + 1 as soon as the distance is
		//certain to exceed max.
		public static int Distance(string a, string b, int max)
		{
			// A length gap bigger than max already needs more than max edits, so the table is
			// skipped.
			if (Math.Abs(a.Length - b.Length) > max)
				return max + 1;
			int[] prev = new int[b.Length + 1];
			int[] curr = new int[b.Length + 1];
			for (int j = 0; j <= b.Length; j++)
				prev[j] = j;
			for (int i = 1; i <= a.Length; i++)
			{
				curr[0] = i;
				int rowMin = curr[0];
				for (int j = 1; j <= b.Length; j++)
				{
					int cost = a[i - 1] == b[j - 1] ? 0 : 1;
					curr[j] = Math.Min(Math.Min(prev[j] + 1, curr[j - 1] + 1), prev[j - 1] + cost);
					if (curr[j] < rowMin)
						rowMin = curr[j];
				}
				// Row minima never decrease from one row to the next, so once a whole row exceeds
				// max the final value will too.
				if (rowMin > max)
					return max + 1;
				// The rows are swapped rather than reallocated; after the last swap the answer
				// sits in prev.
				int[] tmp = prev;
				prev = curr;
				curr = tmp;
			}
			return prev[b.Length];
		}

		//How close two titles must be: two edits for a long title, one for
		//a medium one, none for a short one.
		private static int NearLimit(int len)
		{
			if (len >= 10) return 2;
			if (len >= 5) return 1;
			return 0;
		}

		//Marks every pair of entries that is really the same song:
		//  same file path;
		//  same normalized title, bucketed first so the scan is not across a
		//      whole catalogue;
		//  optionally the same file name, of about the same length;
		//  optionally a near title.
		public static Dictionary<int, Dictionary<int, DupReason>> Find(
			List<DupEntry> entries,
			bool nearTitles,
			bool fileNames,
			Action<int> progress = null)
		{
			var result = new Dictionary<int, Dictionary<int, DupReason>>();

			//records each pair both ways; keyed-apart entries are never
			//paired, except by the same file path
			Action<DupEntry, DupEntry, DupReason> addPair = (a, b, why) =>
			{
				if (a.ID == b.ID) return;
				// The same file path pairs even keyed-apart entries, since it is physically one
				// file.
				if (why != DupReason.SameFile && KeyedApart(a, b)) return;
				foreach (var pair in new[] { Tuple.Create(a, b), Tuple.Create(b, a) })
				{
					Dictionary<int, DupReason> sub = null;
					if (!result.TryGetValue(pair.Item1.ID, out sub))
					{
						sub = new Dictionary<int, DupReason>();
						result[pair.Item1.ID] = sub;
					}
					DupReason cur;
					sub.TryGetValue(pair.Item2.ID, out cur);
					// Reasons accumulate as flags, so a pair found by title and by file path
					// carries both.
					sub[pair.Item2.ID] = cur | why;
				}
			};

			//Pairs within a bucket of entries already known to match.
			Action<List<DupEntry>, DupReason, bool> markGroup = (group, why, checkLength) =>
			{
				if (group.Count < 2 || group.Count > MaxGroup) return;
				for (int a = 0; a <= group.Count - 2; a++)
					for (int b = a + 1; b <= group.Count - 1; b++)
						if (!checkLength || (group[a].Length > 0 && group[b].Length > 0 &&
							Math.Abs(group[a].Length - group[b].Length) <= LengthTolerance))
							addPair(group[a], group[b], why);
			};

			//same file path
			var byPath = from e in entries
						 where !string.IsNullOrEmpty(e.PathKey)
						 group e by e.PathKey into g
						 select g.ToList();
			foreach (var g in byPath)
			{
				var list = g.ToList();
				for (int a = 0; a <= list.Count - 2; a++)
					for (int b = a + 1; b <= list.Count - 1; b++)
						addPair(list[a], list[b], DupReason.SameFile);
			}
			if (progress != null) progress(10);

			//same normalized title, over every title form an entry carries
			var byTitle = new Dictionary<string, List<DupEntry>>();
			foreach (var e in entries)
				foreach (string t in e.TitleForms)
				{
					// Titles under 3 characters are too generic to bucket.
					if (t.Length < 3) continue;
					List<DupEntry> l;
					if (!byTitle.TryGetValue(t, out l)) { l = new List<DupEntry>(); byTitle[t] = l; }
					// An entry whose title forms normalize alike is listed once, keeping it from
					// pairing with itself and from inflating the group count.
					if (!l.Contains(e)) l.Add(e);
				}
			foreach (var b in byTitle)
				markGroup(b.Value, DupReason.SameTitle, false);
			if (progress != null) progress(30);

			//same file name without the folder, about the same length
			if (fileNames)
			{
				var byFile = from e in entries
							 where e.FileKey.Length >= 3
							 group e by e.FileKey into g
							 select g.ToList();
				foreach (var g in byFile)
					markGroup(g.ToList(), DupReason.SameFileNameLength, true);
			}
			if (progress != null) progress(45);

			//near titles: within NearLimit edits of each other and carrying
			//the same digits
			if (nearTitles)
			{
				// Titles under 5 characters allow no edits, so they never take part in near
				// matching.
				var titles = byTitle.Keys.Where(t => NearLimit(t.Length) > 0).ToList();
				//title pairs already compared
				var checkedPairs = new HashSet<string>();
				Action<string, string> markNear = (t1, t2) =>
				{
					if ((t1 ?? "") == (t2 ?? "")) return;
					string pk = string.CompareOrdinal(t1, t2) < 0 ? t1 + "\u0001" + t2 : t2 + "\u0001" + t1;
					if (!checkedPairs.Add(pk)) return;
					int lim = Math.Min(NearLimit(t1.Length), NearLimit(t2.Length));
					// Titles with different digits, such as "part 1" and "part 2", never count as
					// near.
					if (lim == 0 || (DigitsOf(t1) ?? "") != (DigitsOf(t2) ?? "")) return;
					if (Distance(t1, t2, lim) > lim) return;
					List<DupEntry> gA = byTitle[t1];
					List<DupEntry> gB = byTitle[t2];
					if (gA.Count > MaxGroup || gB.Count > MaxGroup) return;
					foreach (var a in gA)
						foreach (var b in gB)
							addPair(a, b, DupReason.NearTitle);
				};
				//one bucket per title and per single-character deletion of
				//it, so titles a deletion or substitution apart share a
				//bucket; buckets above MaxBucket are skipped
				var codes = new Dictionary<string, List<string>>();
				foreach (var t in titles)
				{
					// dropAt -1 files the title itself; "abcd" goes into "abcd", "bcd", "acd",
					// "abd", "abc", so a title one deletion or substitution away shares a bucket.
					for (int dropAt = -1; dropAt <= t.Length - 1; dropAt++)
					{
						string u = dropAt < 0 ? t : t.Remove(dropAt, 1);
						List<string> bucket;
						if (!codes.TryGetValue(u, out bucket))
						{
							bucket = new List<string>();
							codes[u] = bucket;
						}
						// A title can produce the same deletion twice ("aab" drops to "ab" twice);
						// adjacent checks keep it once, since all of its entries are added
						// together.
						if (bucket.Count == 0 || (bucket[bucket.Count - 1] ?? "") != (t ?? ""))
							bucket.Add(t);
					}
				}
				foreach (var bucket in codes.Values)
					if (bucket.Count >= 2 && bucket.Count <= MaxBucket)
						for (int a = 0; a <= bucket.Count - 2; a++)
							for (int b = a + 1; b <= bucket.Count - 1; b++)
								markNear(bucket[a], bucket[b]);
				progress?.Invoke(70);
				//long titles are also banded by their first and by their
				//last four characters, for edits two apart
				var longOnes = titles.Where(t => t.Length >= 10).ToList();
				foreach (Func<string, string> band in new Func<string, string>[]
					{ (t => t.Substring(0, 4)), (t => t.Substring(t.Length - 4)) })
				{
					foreach (var gB in longOnes.GroupBy(band))
					{
						var b = gB.ToList();
						if (b.Count >= 2 && b.Count <= MaxBucket)
							for (int a = 0; a <= b.Count - 2; a++)
								for (int c = a + 1; c <= b.Count - 1; c++)
									markNear(b[a], b[c]);
					}
				}
			}
			if (progress != null) progress(100);
			return result;
		}
	}
}
