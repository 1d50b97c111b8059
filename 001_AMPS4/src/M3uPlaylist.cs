using System.Globalization;
using System.Text;
using System.Text.RegularExpressions;

namespace AMPS4
{
	/// <summary>
	/// A playlist file's entries as the library matches them (by path, dance keys, song ID, or
	/// title and artist), and the text rules that the matching compares with.
	/// </summary>
	public static class M3uPlaylist
	{
		/// <summary>One line of a playlist: the file and what is known of its song.</summary>
		public class Entry
		{
			/// <summary>The line as read.</summary>
			public string Raw = "";
			public string Path = "";
			public string Title = "";
			public string Artist = "";
			/// <summary>"ENG" or "HEB" when the title and artist came from the library.</summary>
			public string Language = "";
			public string SongID = "";
			public long IdDk;
			public long IdVk;
			/// <summary>A stop marker between songs rather than a song.</summary>
			public bool IsStop;
		}

		/// <summary>Lower case, accents and punctuation dropped, single spaces: "Hora  Medura!" gives "hora medura".</summary>
		public static string NormalizeText(string text)
		{
			if (string.IsNullOrEmpty(text))
				return "";
			var sb = new StringBuilder();
			foreach (char c in RepairHebrewMojibake(text).Normalize(NormalizationForm.FormD))
			{
				UnicodeCategory cat = CharUnicodeInfo.GetUnicodeCategory(c);
				if (cat == UnicodeCategory.NonSpacingMark)
					continue;
				sb.Append(char.IsLetterOrDigit(c) ? char.ToLowerInvariant(c) : ' ');
			}
			return Regex.Replace(sb.ToString(), @"\s+", " ").Trim();
		}

		/// <summary>The name without bracketed parts and track numbers: "01 - Hora (Remix) [Live]" gives "hora".</summary>
		public static string StripName(string text)
		{
			if (string.IsNullOrEmpty(text))
				return "";
			string s = Regex.Replace(text, @"\([^)]*\)|\[[^\]]*\]|\{[^}]*\}", " ");
			s = Regex.Replace(s, @"^\s*\d+\s*[-._)]\s*", "");
			return NormalizeText(s);
		}

		/// <summary>
		/// Hebrew that was stored as UTF-8 and read back as Windows-1252 ("×©×œ×•×" for "שלום") is
		/// read again as UTF-8; any other text is given back as it is.
		/// </summary>
		public static string RepairHebrewMojibake(string text)
		{
			if (string.IsNullOrEmpty(text) || text.IndexOf('×') < 0)
				return text ?? "";
			try
			{
				byte[] bytes = Encoding.GetEncoding(1252, EncoderFallback.ExceptionFallback, DecoderFallback.ExceptionFallback).GetBytes(text);
				string repaired = new UTF8Encoding(false, true).GetString(bytes);
				return Regex.IsMatch(repaired, @"[\u0590-\u05FF]") ? repaired : text;
			}
			catch (System.Exception)
			{
				return text;
			}
		}
	}
}
