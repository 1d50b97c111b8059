/*
 * Supplies scaled pictures for source image files through two cache layers. The first is an
 * in-memory dictionary that lasts for the session. The second is a set of PNG files on disk, each
 * named by a hash of the source's identity and the requested size. GetTrackPicture checks memory
 * first, and LoadTrackPicture then tries the disk copy before scaling the source through
 * modCommon.LoadImageCopy and saving the result. PrepareCacheFolder deletes PNGs whose write time
 * is older than 180 days, and each disk hit refreshes that time, so only unused pictures expire.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Security.Cryptography;
using System.Text;

namespace BELVEDOR
{
	internal static class PictureCache
	{
		// Self-cleaning by access date (file LastWriteTime refreshed on each
		// cache hit).
		public const string CacheFolder = @"C:\ProgramData\AlteNor\FX\cache\";
		private const int CacheDays = 180;

		public static void PrepareCacheFolder()
		{
			try
			{
				Directory.CreateDirectory(CacheFolder);
				DateTime stale = DateTime.UtcNow.AddDays(-CacheDays);
				foreach (FileInfo file in new DirectoryInfo(CacheFolder).GetFiles("*.png"))
				{
					// A delete that fails, for example on a file in use, is ignored so one locked
					// file does not stop the sweep.
					if (file.LastWriteTimeUtc < stale)
					{
						try { file.Delete(); } catch { }
					}
				}
			}
			catch (Exception ex)
			{
				Logger.Log("Picture cache folder unavailable: " + CacheFolder + ": " + ex.Message, Logger.LogLevels.Severe);
			}
		}

		/// <summary>
		/// Returns the picture for a source file and size, kept in memory per
		/// session; otherwise loaded from the disk cache or the source file.
		/// </summary>
		public static Image GetTrackPicture(string path, int maxSide)
		{
			if (string.IsNullOrEmpty(path)) return null;

			// The size is part of the key, so "C:\a.jpg|200" and "C:\a.jpg|64" are separate
			// entries; the dictionary ignores case.
			string key = path + "|" + maxSide;
			Image cached;

			// Null results are stored too, so a missing or unreadable source returns null from
			// memory until ClearPictureMemory runs.
			if (memCache.TryGetValue(key, out cached)) return cached;

			Image image = LoadTrackPicture(path, maxSide);
			memCache[key] = image;
			return image;
		}

		public static void ClearPictureMemory()
		{
			memCache.Clear();
		}

		private static Image LoadTrackPicture(string path, int maxSide)
		{
			try
			{
				FileInfo source = new FileInfo(path);
				if (!source.Exists) return null;

				string cached = CacheFolder + CacheName(source, maxSide);
				if (File.Exists(cached))
				{
					try
					{
						Image hit = modCommon.LoadImageCopy(cached);
						// Refreshing the write time marks the file as recently used for the age
						// sweep in PrepareCacheFolder.
						try { File.SetLastWriteTimeUtc(cached, DateTime.UtcNow); } catch { }
						return hit;
					}
					catch { }   // bad cache file - fall through, rebuild
				}

				Image image = modCommon.LoadImageCopy(path, maxSide);
				// If saving fails, the picture is still returned and is only kept in memory, so a
				// later session rebuilds it.
				try { image.Save(cached, System.Drawing.Imaging.ImageFormat.Png); } catch { }
				return image;
			}
			catch (Exception)
			{
				return null;
			}
		}

		private static string CacheName(FileInfo fi, int maxSide)
		{
			// The source's modification time and length are in the hash, so editing the source
			// produces a new cache name and the old file ages out.
			string identity = fi.FullName.ToLowerInvariant() + "|" + fi.LastWriteTimeUtc.Ticks + "|" + fi.Length + "|" + maxSide;
			using (SHA1 sha = SHA1.Create())
			{
				byte[] hash = sha.ComputeHash(Encoding.UTF8.GetBytes(identity));
				return BitConverter.ToString(hash).Replace("-", "").ToLowerInvariant() + ".png";
			}
		}

		private static readonly Dictionary<string, Image> memCache =
			new Dictionary<string, Image>(StringComparer.OrdinalIgnoreCase);
	}
}
