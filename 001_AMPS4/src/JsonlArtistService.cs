/*
 * Loads an artist catalog for one language as JSON Lines and keeps a local cache file whose lines
 * are a header followed by one artist each. Load chooses a path by the cache's age: a file written
 * under an hour ago is read as it is, and an older one is patched by a request that sends the
 * header's LastModified as startDate. A missing, damaged or unpatchable cache is replaced by a
 * full download. Every successful network path ends by rewriting the cache through WriteToFile,
 * and offline-only mode makes no request at all.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Text;
using System.Web.Script.Serialization;

namespace AMPS4
{
    public class JsonlArtistService
    {
        private const string BaseApiUrl = "https://fenrano.com/api/v2/artistcatalog";
        private const string CacheDir = "C:\\AMPS\\xml\\fenrano\\remote";
        /// <summary>
        /// A file last written 45 minutes ago counts as fresh, while one written 90 minutes ago
        /// goes through the incremental sync.
        /// </summary>
        private const int CacheFreshnessMinutes = 60;

        private readonly string _lang;
        private readonly string _cacheFilePath;

        public JsonlArtistService(string lang)
        {
            _lang = lang;
            // Any value other than "en" selects the Hebrew file name, while the request URL still
            // sends the language as given.
            string fileName = lang == "en" ? "enArtists.jsonl" : "heArtists.jsonl";
            _cacheFilePath = Path.Combine(CacheDir, fileName);
        }

        public string CacheFilePath => _cacheFilePath;

        /// <summary>
        /// Returns the records plus a status text, and onProgress, when given, receives a short
        /// message at each stage. Network, argument, invalid-operation and IO exceptions fall back
        /// to any cache on disk; other exception types propagate.
        /// </summary>
        public ArtistLoadResult Load(Action<string> onProgress = null)
        {
            if (!Directory.Exists(CacheDir))
                Directory.CreateDirectory(CacheDir);

            // Standalone: local cache only, never contact fenrano.com.
            if (JsonlCatalogService.OfflineOnly)
            {
                onProgress?.Invoke("Loading Artists - Local Copy");
                // ReadCache deletes a damaged file and returns null, so a missing cache and a
                // damaged one both end in the empty result.
                ArtistFileResult offlineCache = File.Exists(_cacheFilePath) ? ReadCache() : null;
                if (offlineCache == null)
                    return new ArtistLoadResult { Records = new List<ArtistRecord>(), Header = null, Status = "Artists Not Downloaded (Standalone)" };
                return new ArtistLoadResult { Records = offlineCache.Records, Header = offlineCache.Header, Status = "Artists Ready (Local Cache)" };
            }

            try
            {

                if (File.Exists(_cacheFilePath))
                {
                    var fi = new FileInfo(_cacheFilePath);
                    var age = DateTime.Now - fi.LastWriteTime;

                    if (age.TotalMinutes < CacheFreshnessMinutes)
                    {
                        onProgress?.Invoke("Loading Artists - Fresh Data");
                        var cached = ReadCache();
                        // Null here means the fresh file failed to parse and was deleted, so the
                        // catalog is fetched in full.
                        if (cached != null)
                            return new ArtistLoadResult { Records = cached.Records, Header = cached.Header, Status = "Artists Ready (Local Cache)" };

                        onProgress?.Invoke("Loading Artists - Full Download");
                        var fresh = FullDownload(onProgress);
                        return new ArtistLoadResult { Records = fresh.Records, Header = fresh.Header, Status = "Artists Ready (Fresh Download)" };
                    }
                    else
                    {
                        var cached = ReadCache();
                        // The incremental request needs the stored LastModified as its startDate;
                        // without a header or that value, the full download below runs instead.
                        if (cached != null && cached.Header != null && !string.IsNullOrEmpty(cached.Header.LastModified))
                        {
                            onProgress?.Invoke("Updating Artists");
                            // TryIncrementalSync changes cached.Records and cached.Header in
                            // place, so those same objects are written back and returned.
                            if (TryIncrementalSync(cached.Records, cached.Header, onProgress))
                            {
                                WriteToFile(_cacheFilePath, cached.Records, cached.Header);
                                return new ArtistLoadResult { Records = cached.Records, Header = cached.Header, Status = "Artists Ready (Updated)" };
                            }
                        }
                        onProgress?.Invoke("Loading Artists - Full Download");
                        var fresh = FullDownload(onProgress);
                        return new ArtistLoadResult { Records = fresh.Records, Header = fresh.Header, Status = "Artists Ready (Fresh Download)" };
                    }
                }

                onProgress?.Invoke("Loading Artists - Initial Download");
                var initialFresh = FullDownload(onProgress);
                return new ArtistLoadResult { Records = initialFresh.Records, Header = initialFresh.Header, Status = "Artists Ready (Fresh Download)" };
            }
            catch (Exception ex) when (
                ex is System.Net.WebException ||
                ex is ArgumentException ||
                ex is InvalidOperationException ||
                ex is IOException)
            {
                AppState.Log("Artist download failed, using the local cache: " + ex.Message, AppState.LogLevels.Warning);
                // Any cache on disk, fresh or stale, is served after a failed request. A damaged
                // one makes ReadCache return null and the original exception is rethrown, and an
                // IOException from ReadCache here leaves Load directly.
                if (File.Exists(_cacheFilePath))
                {
                    onProgress?.Invoke("Network error, loading artists from local cache...");
                    var cached = ReadCache();
                    if (cached == null)
                        throw;
                    return new ArtistLoadResult { Records = cached.Records, Header = cached.Header, Status = "Artists Ready (Offline mode)" };
                }
                // With no cache file there is nothing to fall back to, so the caller gets the
                // original exception.
                throw;
            }
        }

        /// <summary>
        /// Fetches the whole catalog, parses it, overwrites the cache and returns what it wrote.
        /// Request and parse errors are not caught here and reach Load's exception filter.
        /// </summary>
        private ArtistFileResult FullDownload(Action<string> onProgress)
        {
            string url = $"{BaseApiUrl}?lang={_lang}";
            // The invariant culture keeps the text independent of the machine's locale.
            string syncStart = DateTime.UtcNow.ToString("yyyy-MM-ddTHH:mm:ss.fffZ", CultureInfo.InvariantCulture);
            var content = DownloadString(url);
            // Splits on line feeds only; Trim below removes a trailing carriage return.
            var lines = content.Split(new[] { "\n" }, StringSplitOptions.RemoveEmptyEntries);
            var records = new List<ArtistRecord>();
            JsonlHeader parsedHeader = null;

            foreach (var line in lines)
            {
                string trimmed = line.Trim();
                if (string.IsNullOrEmpty(trimmed)) continue;

                // A line holding both the "_type" key and the text "header" is taken as the
                // header, and the last such line wins. Every other line must be an artist object,
                // and invalid JSON throws out of the method.
                if (trimmed.Contains("\"_type\"") && trimmed.Contains("\"header\""))
                {
                    parsedHeader = DeserializeJson<JsonlHeader>(trimmed);
                }
                else
                {
                    var artist = DeserializeJson<ArtistRecord>(trimmed);
                    if (artist != null)
                        records.Add(artist);
                }
            }

            if (parsedHeader != null)
            {
                // Whatever the server sent, RowCount and LastModified are replaced with the local
                // count and the UTC time from before the request. That LastModified becomes the
                // next startDate.
                parsedHeader.RowCount = records.Count;
                parsedHeader.LastModified = syncStart;
            }
            else
            {
                // A response with no header line still gets one, so the incremental path later
                // finds a LastModified.
                parsedHeader = new JsonlHeader
                {
                    _type = "header",
                    RowCount = records.Count,
                    LastModified = syncStart,
                    Version = "2.0"
                };
            }

            WriteToFile(_cacheFilePath, records, parsedHeader);
            onProgress?.Invoke($"Downloaded {records.Count} artists.");

            return new ArtistFileResult { Records = records, Header = parsedHeader };
        }

        /// <summary>
        /// Asks only for changes since the stored LastModified, merges them by Id into
        /// existingRecords and updates existingHeader. Any exception gives false, which makes Load
        /// fall back to a full download, and Load writes the file itself.
        /// </summary>
        private bool TryIncrementalSync(List<ArtistRecord> existingRecords, JsonlHeader existingHeader, Action<string> onProgress)
        {
            try
            {
                // The colons in the timestamp are escaped so they don't break the query string.
                string url = $"{BaseApiUrl}?lang={_lang}&startDate={Uri.EscapeDataString(existingHeader.LastModified)}";
                DateTime syncStart = DateTime.UtcNow;
                var content = DownloadString(url);
                var lines = content.Split(new[] { "\n" }, StringSplitOptions.RemoveEmptyEntries);
                var updatedOrNewRecords = new List<ArtistRecord>();
                JsonlHeader serverHeader = null;
                foreach (var line in lines)
                {
                    string trimmed = line.Trim();
                    if (string.IsNullOrEmpty(trimmed)) continue;

                    if (trimmed.Contains("\"_type\"") && trimmed.Contains("\"header\""))
                    {
                        serverHeader = DeserializeJson<JsonlHeader>(trimmed);
                    }
                    else
                    {
                        var artist = DeserializeJson<ArtistRecord>(trimmed);
                        if (artist != null)
                            updatedOrNewRecords.Add(artist);
                    }
                }

                // When there is nothing new, the file is only touched so that it counts as fresh
                // for another hour. Load still rewrites it with the unchanged header.
                if (updatedOrNewRecords.Count == 0)
                {
                    onProgress?.Invoke("No artist updates found.");
                    File.SetLastWriteTime(_cacheFilePath, DateTime.Now);
                    return true;
                }

                // Maps each existing Id to its list position; if the cache holds an Id twice, the
                // later position wins.
                var idToIndexMap = new Dictionary<int, int>();
                for (int i = 0; i < existingRecords.Count; i++)
                    idToIndexMap[existingRecords[i].Id] = i;

                int updatedCount = 0;
                int newCount = 0;

                // Existing Ids 5 and 7 with a response of 7 and 9 replace position 1 and append 9,
                // which reports one updated and one new.
                foreach (var record in updatedOrNewRecords)
                {
                    if (idToIndexMap.ContainsKey(record.Id))
                    {
                        existingRecords[idToIndexMap[record.Id]] = record;
                        updatedCount++;
                    }
                    else
                    {
                        existingRecords.Add(record);
                        newCount++;
                    }
                }

                // The server's LastModified is preferred; the local start time is used only when
                // the server header lacks one.
                existingHeader.RowCount = existingRecords.Count;
                if (serverHeader != null && !string.IsNullOrEmpty(serverHeader.LastModified))
                    existingHeader.LastModified = serverHeader.LastModified;
                else
                    existingHeader.LastModified = syncStart.ToString("yyyy-MM-ddTHH:mm:ss.fffZ", CultureInfo.InvariantCulture);

                onProgress?.Invoke($"Synced {updatedCount} updated, {newCount} new artists.");
                return true;
            }
            catch
            {
                return false;
            }
        }

        /// <summary>
        /// Returns null only for a file that fails to parse, after trying to delete it; errors from
        /// the deletion are ignored.
        /// </summary>
        private ArtistFileResult ReadCache()
        {
            // A cache that fails to parse is corrupt and worth re-downloading; a locked
            // file (sharing violation, another AMPS instance) must propagate instead - masking
            // it as "missing" would delete the cache and trigger a full download.
            try
            {
                return ReadFromFile(_cacheFilePath);
            }
            catch (IOException)
            {
                throw;
            }
            catch (Exception ex)
            {
                AppState.Log($"Artist cache {_cacheFilePath} is damaged; downloading it again ({ex.Message})", AppState.LogLevels.Warning);
                try { File.Delete(_cacheFilePath); } catch { }
                return null;
            }
        }

        /// <summary>
        /// File.ReadLines reads lazily, so the file stays open for the whole loop. A file without a
        /// header line gives a null Header, which Load's stale path answers with a full download.
        /// </summary>
        private ArtistFileResult ReadFromFile(string filePath)
        {
            var lines = File.ReadLines(filePath);
            var records = new List<ArtistRecord>();
            JsonlHeader parsedHeader = null;

            foreach (var line in lines)
            {
                string trimmed = line.Trim();
                if (string.IsNullOrEmpty(trimmed)) continue;

                if (trimmed.Contains("\"_type\"") && trimmed.Contains("\"header\""))
                {
                    parsedHeader = DeserializeJson<JsonlHeader>(trimmed);
                }
                else
                {
                    var artist = DeserializeJson<ArtistRecord>(trimmed);
                    if (artist != null)
                        records.Add(artist);
                }
            }

            return new ArtistFileResult { Records = records, Header = parsedHeader };
        }

        /// <summary>
        /// Writes the header first and then one artist per line, the layout the readers parse. A
        /// null header is replaced by a new one that counts the records and carries the current UTC
        /// time.
        /// </summary>
        private static void WriteToFile(string filePath, List<ArtistRecord> records, JsonlHeader header = null)
        {
            FileHelpers.SafeWriteFile(filePath, stream => {
                using (var writer = new StreamWriter(stream, Encoding.UTF8))
                {
                    var h = header ?? new JsonlHeader
                    {
                        _type = "header",
                        RowCount = records.Count,
                        LastModified = DateTime.UtcNow.ToString("yyyy-MM-ddTHH:mm:ss.fffZ", CultureInfo.InvariantCulture),
                        Version = "2.0"
                    };
                    // Forced so the header line holds the text that the readers use to recognise
                    // it.
                    h._type = "header";
                    writer.WriteLine(SerializeJson(h));
                    foreach (var rec in records)
                        writer.WriteLine(SerializeJson(rec));
                }
            }, false);
        }

        private static string DownloadString(string url)
        {
            // The response is decoded as UTF-8 so non-ASCII names come through intact.
            using (var client = new TimedWebClient(30000))
            {
                client.Headers.Add("User-Agent", "AMPS4");
                client.Encoding = Encoding.UTF8;
                return client.DownloadString(url);
            }
        }

        private static T DeserializeJson<T>(string json)
        {
            // Lifts JavaScriptSerializer's default length limit so long input isn't rejected.
            var serializer = new JavaScriptSerializer { MaxJsonLength = int.MaxValue };
            return serializer.Deserialize<T>(json);
        }

        private static string SerializeJson(object obj)
        {
            var serializer = new JavaScriptSerializer { MaxJsonLength = int.MaxValue };
            return serializer.Serialize(obj);
        }
    }
}
