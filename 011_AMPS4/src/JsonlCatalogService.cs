using System;
using System.Collections.Generic;
using System.Data.OleDb;
using System.Globalization;
using System.IO;
using System.Text;
using System.Web.Script.Serialization;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using AMPS4;

namespace AMPS4
{
    // Represents the first line of a JSONL file with info about the file
    public class JsonlHeader
    {
        // Line type; "header" for the header line
        public string _type { get; set; }

        // Count of JSONL records (rows) that follow this header line
        public int RowCount { get; set; }

        // Used as last modified date for incremental syncs, modified to UTC format
        public string LastModified { get; set; }

        // File format version
        public string Version { get; set; }
    }

    /// <summary>
    /// Result from downloading/loading JSONL catalog data.
    /// </summary>
    public class CatalogLoadResult
    {
        /// <summary>
        /// All dance records from the catalog.
        /// </summary>
        public System.Collections.Generic.List<CatalogRecord> Records { get; set; }

        /// <summary>
        /// Header metadata from the JSONL file.
        /// </summary>
        public JsonlHeader Header { get; set; }

        /// <summary>
        /// Status message for UI display.
        /// </summary>
        public string Status { get; set; }
    }

    /// <summary>
    /// Result from reading/writing a JSONL cache file.
    /// </summary>
    public class CatalogFileResult
    {
        /// <summary>
        /// All dance records from the JSONL file.
        /// </summary>
        public System.Collections.Generic.List<CatalogRecord> Records { get; set; }

        /// <summary>
        /// Header metadata from the JSONL file, or null if no header was found.
        /// </summary>
        public JsonlHeader Header { get; set; }
    }

    /// <summary>
    /// Handles downloading, caching, and incremental synchronization
    /// of the Israeli Dance catalog in JSONL format with timestamps.
    /// Always uses JSONL format from the new API.
    /// </summary>
    public class JsonlCatalogService
    {
        /// <summary>
        /// The incremental sync and the reachability check build this same address themselves, so
        /// all three must be kept in step.
        /// </summary>
        private const string BaseApiUrl = "https://israelidance.com/api/v2/dancecatalog";
        private const string CacheDir = @"C:\AMPS\xml\israelidance\remote";
        private const int PageSize = 1000;
        /// <summary>
        /// A cache file written less than this many minutes ago is used without any network access.
        /// </summary>
        private const int CacheFreshnessMinutes = 60;

        private readonly string _lang;
        private readonly string _cacheFilePath;

        /// <summary>
        /// Standalone mode: the catalog comes only from the local cache, no network access.
        /// </summary>
        public static bool OfflineOnly = false;

        /// <summary>
        /// Creates a new JSONL catalog service for the specified language.
        /// </summary>
        /// <param name="lang">Language code: "en" or "he".</param>
        public JsonlCatalogService(string lang)
        {
            _lang = lang;
            // Any language other than "en" uses the Hebrew-to-English file.
            string fileName = lang == "en" ? "en2he.jsonl" : "he2en.jsonl";
            _cacheFilePath = Path.Combine(CacheDir, fileName);
        }

        /// <summary>
        /// Gets the path to the cache file for this language.
        /// </summary>
        public string CacheFilePath
        {
            get { return _cacheFilePath; }
        }

        /// <summary>
        /// Loads the catalog. If cached data exists and is recent, uses it.
        /// If cache exists but is older than 1 hour, performs incremental sync.
        /// If no cache, downloads all data.
        /// </summary>
        /// <param name="forceIncrementalSync">If true, ignores freshness and forces an incremental sync.</param>
        /// <param name="onProgress">Optional progress callback.</param>
        /// <returns>Result containing records, header, and status message.</returns>
        public CatalogLoadResult Load(bool forceIncrementalSync = false, Action<string> onProgress = null)
        {
            if (!Directory.Exists(CacheDir))
                Directory.CreateDirectory(CacheDir);

            // Standalone: cache-only.
            if (OfflineOnly)
            {
                if (onProgress != null)
                    onProgress("Loading Catalog - Local Copy");
                // Offline mode never downloads; a missing or damaged cache gives an empty record
                // list instead of an error.
                CatalogFileResult offlineData = File.Exists(_cacheFilePath) ? ReadCache() : null;
                if (offlineData == null)
                    return new CatalogLoadResult
                    {
                        Records = new List<CatalogRecord>(),
                        Header = null,
                        Status = "Catalog Not Downloaded (Standalone)"
                    };
                return new CatalogLoadResult
                {
                    Records = offlineData.Records,
                    Header = offlineData.Header,
                    Status = "Catalog Ready (Local Cache)"
                };
            }

            try
            {
                // Check if cache exists
                if (File.Exists(_cacheFilePath))
                {
                    FileInfo fileInfo = new FileInfo(_cacheFilePath);
                    
                    if (!forceIncrementalSync)
                    {
                        // Check if cache is fresh (less than CacheFreshnessMinutes old)
                        TimeSpan age = DateTime.Now - fileInfo.LastWriteTime;
                        if (age.TotalMinutes < CacheFreshnessMinutes)
                        {
                            if (onProgress != null)
                                onProgress("Loading Catalog - Fresh Data");
                            CatalogFileResult freshCache = ReadCache();
                            // ReadCache returns null when the file was corrupt and has already
                            // deleted it.
                            if (freshCache == null)
                            {
                                // The file was reachable above but corrupt or empty here - download afresh
                                // rather than report a ready catalog with no records.
                                if (onProgress != null)
                                    onProgress("Loading Catalog - Full Download");
                                CatalogFileResult fallback = FullDownload(onProgress);
                                return new CatalogLoadResult
                                {
                                    Records = fallback.Records,
                                    Header = fallback.Header,
                                    Status = "Catalog Ready (Fresh Download)"
                                };
                            }
                            return new CatalogLoadResult
                            {
                                Records = freshCache.Records,
                                Header = freshCache.Header,
                                Status = "Catalog Ready (Local Cache)"
                            };
                        }
                    }

                    // Cache exists but is older, try incremental sync
                    CatalogFileResult cachedData = ReadCache();
                    // Without a header carrying LastModified there is no start point for an
                    // incremental sync, so a full download follows.
                    if (cachedData != null && cachedData.Header != null &&
                        !string.IsNullOrEmpty(cachedData.Header.LastModified))
                    {
                        if (onProgress != null)
                            onProgress("Updating Catalog");

                        // Try incremental sync
                        if (TryIncrementalSync(cachedData.Records, cachedData.Header, onProgress))
                        {
                            // Save merged result to cache
                            WriteToFile(_cacheFilePath, cachedData.Records, cachedData.Header);
                            return new CatalogLoadResult
                            {
                                Records = cachedData.Records,
                                Header = cachedData.Header,
                                Status = "Catalog Ready (Updated)"
                            };
                        }
                    }

                    // Incremental sync failed, do full download
                    if (onProgress != null)
                        onProgress("Loading Catalog - Full Download");
                    CatalogFileResult fullResult = FullDownload(onProgress);
                    return new CatalogLoadResult
                    {
                        Records = fullResult.Records,
                        Header = fullResult.Header,
                        Status = "Catalog Ready (Fresh Download)"
                    };
                }

                // No cache, do full download
                if (onProgress != null)
                    onProgress("Loading Catalog - Initial Download");
                CatalogFileResult initialResult = FullDownload(onProgress);
                return new CatalogLoadResult
                {
                    Records = initialResult.Records,
                    Header = initialResult.Header,
                    Status = "Catalog Ready (Fresh Download)"
                };
            }
            catch (Exception ex) when (ex is System.Net.WebException || ex is ArgumentException || 
                                        ex is InvalidOperationException || ex is IOException)
            {
                // Network error - try to use cached data
                AppState.Log("Catalog download failed, using the local cache: " + ex.Message, AppState.LogLevels.Severe);
                if (File.Exists(_cacheFilePath))
                {
                    if (onProgress != null)
                        onProgress("Network error, loading from local cache...");
                    CatalogFileResult cachedResult = ReadCache();
                    if (cachedResult == null)
                        throw; // the cache was unreadable; keep the network error
                    return new CatalogLoadResult
                    {
                        Records = cachedResult.Records,
                        Header = cachedResult.Header,
                        Status = "Catalog Ready (Offline mode)"
                    };
                }
                throw;
            }
        }

        /// <summary>
        /// Performs a full download of all catalog data using pagination.
        /// </summary>
        private CatalogFileResult FullDownload(Action<string> onProgress)
        {
            List<CatalogRecord> allRecords = new List<CatalogRecord>();
            JsonlHeader header = null;
            int page = 1;
            int totalPages = 1;
            DateTime syncStart = DateTime.UtcNow;

            while (true)
            {
                // Rows start at 1, so page 1 covers rows 1 to 1000 and page 2 starts at 1001.
                int startRow = (page - 1) * PageSize + 1;
                string url = $"{BaseApiUrl}?lang={_lang}&startRow={startRow}&count={PageSize}";
                
                if (onProgress != null)
                {
                    onProgress(totalPages > 1 
                        ? $"Downloading page {page} of {totalPages}..."
                        : $"Downloading page {page}...");
                }

                string content = DownloadString(url);
                // Splitting on "\n" leaves any "\r" in place; Trim strips it from each line.
                string[] lines = content.Split(new[] { "\n" }, StringSplitOptions.RemoveEmptyEntries);

                foreach (string rawLine in lines)
                {
                    string line = rawLine.Trim();
                    if (string.IsNullOrEmpty(line))
                        continue;

                    // Check if this is a header line
                    if (line.Contains("\"_type\"") && line.Contains("\"header\""))
                    {
                        JsonlHeader parsedHeader = DeserializeJson<JsonlHeader>(line);
                        // Only the first page's header is used; each later page may carry its own,
                        // and it is ignored.
                        if (parsedHeader != null && header == null)
                        {
                            header = parsedHeader;
                            // Calculate total pages from first header
                            totalPages = (int)Math.Round(Math.Ceiling((double)header.RowCount / PageSize));
                        }
                    }
                    else
                    {
                        // Parse as record
                        CatalogRecord record = DeserializeJson<CatalogRecord>(line);
                        if (record != null)
                        {
                            allRecords.Add(record);
                        }
                    }
                }

                // With no header the page count is unknown, so only the first page is read.
                if (header == null || page >= totalPages)
                    break;

                page++;
            }

            // Update header with actual count after full download
            if (header != null)
            {
                // The count is what actually arrived, and LastModified becomes the time before the
                // first page, for the next incremental sync.
                header.RowCount = allRecords.Count;
                header.LastModified = syncStart.ToString("yyyy-MM-ddTHH:mm:ss.fffZ", CultureInfo.InvariantCulture);
            }

            // Save to cache
            WriteToFile(_cacheFilePath, allRecords, header);

            if (onProgress != null)
                onProgress($"Downloaded {allRecords.Count} records.");

            return new CatalogFileResult
            {
                Records = allRecords,
                Header = header
            };
        }

        /// <summary>
        /// Performs an incremental sync using the cached header's LastModified timestamp.
        /// Updates records that have changed since the last sync.
        /// </summary>
        private bool TryIncrementalSync(List<CatalogRecord> existingRecords, JsonlHeader existingHeader, Action<string> onProgress)
        {
            try
            {
                string url = "https://israelidance.com/api/v2/dancecatalog?lang=" + _lang + 
                    "&startDate=" + Uri.EscapeDataString(existingHeader.LastModified);
                
                if (onProgress != null)
                    onProgress("Checking for updates...");

                DateTime syncStart = DateTime.UtcNow;
                string content = DownloadString(url);
                string[] lines = content.Split(new[] { "\n" }, StringSplitOptions.RemoveEmptyEntries);

                List<CatalogRecord> updatedRecords = new List<CatalogRecord>();
                JsonlHeader newHeader = null;

                foreach (string rawLine in lines)
                {
                    string line = rawLine.Trim();
                    if (string.IsNullOrEmpty(line))
                        continue;

                    if (line.Contains("\"_type\"") && line.Contains("\"header\""))
                    {
                        newHeader = DeserializeJson<JsonlHeader>(line);
                    }
                    else
                    {
                        CatalogRecord record = DeserializeJson<CatalogRecord>(line);
                        if (record != null)
                        {
                            updatedRecords.Add(record);
                        }
                    }
                }

                // If no updates, just return success
                if (updatedRecords.Count == 0)
                {
                    if (onProgress != null)
                        onProgress("No updates found.");
                    
                    // Still update the cache file timestamp to reflect we checked
                    File.SetLastWriteTime(_cacheFilePath, DateTime.Now);
                    return true;
                }

                // Create lookup for existing records
                Dictionary<string, int> index = new Dictionary<string, int>();
                for (int i = 0; i <= existingRecords.Count - 1; i++)
                {
                    string key = BuildRecordKey(existingRecords[i]);
                    // If keys repeat, the last index wins, so an update replaces only the later
                    // copy.
                    index[key] = i;
                }

                // Apply updates
                int updateCount = 0;
                int addCount = 0;

                foreach (CatalogRecord update in updatedRecords)
                {
                    string key = BuildRecordKey(update);
                    
                    if (index.ContainsKey(key))
                    {
                        // Update existing record
                        existingRecords[index[key]] = update;
                        updateCount++;
                    }
                    else
                    {
                        // Add new record
                        existingRecords.Add(update);
                        addCount++;
                    }
                }

                // Update header with latest info
                existingHeader.RowCount = existingRecords.Count;
                if (newHeader != null && !string.IsNullOrEmpty(newHeader.LastModified))
                {
                    existingHeader.LastModified = newHeader.LastModified;
                }
                else
                {
                    // Set to the time before the request if no header provided
                    existingHeader.LastModified = syncStart.ToString("yyyy-MM-ddTHH:mm:ss.fffZ", CultureInfo.InvariantCulture);
                }

                if (onProgress != null)
                    onProgress($"Synced {updateCount} updated, {addCount} new records.");

                return true;
            }
            catch
            {
                // Incremental sync failed, fall back to full download
                return false;
            }
        }

        /// <summary>
        /// Reads the entire cache file into memory.
        /// </summary>
        /// <returns>Result with records and header, or null if the file can't be read.</returns>
        private CatalogFileResult ReadCache()
        {
            try
            {
                return ReadFromFile(_cacheFilePath);
            }
            catch (IOException)
            {
                // An IOException leaves the file in place.
                throw; // locked/unreadable != corrupt - let Load()'s offline fallback report a network error
            }
            catch (Exception ex)
            {
                // A damaged cache is deleted so that it is downloaded again.
                AppState.Log("Catalog cache " + _cacheFilePath + " is damaged; downloading it again (" + ex.Message + ")", AppState.LogLevels.Severe);
                // A failed delete is ignored; the caller downloads either way.
                try { File.Delete(_cacheFilePath); } catch { }
                return null;
            }
        }

        /// <summary>
        /// Reads a JSONL file and returns all records along with the header.
        /// </summary>
        /// <param name="filePath">Path to the JSONL file.</param>
        /// <returns>Result containing the header and records in the file.</returns>
        public static CatalogFileResult ReadFromFile(string filePath)
        {
            List<CatalogRecord> records = new List<CatalogRecord>();
            JsonlHeader header = null;

            // File.ReadLines streams the file instead of loading every line into memory at once.
            foreach (string rawLine in File.ReadLines(filePath))
            {
                string line = rawLine.Trim();
                if (string.IsNullOrEmpty(line))
                    continue;

                // Any line containing both "_type" and "header" is treated as a header; if several
                // appear, the last one wins.
                if (line.Contains("\"_type\"") && line.Contains("\"header\""))
                {
                    header = DeserializeJson<JsonlHeader>(line);
                }
                else
                {
                    CatalogRecord record = DeserializeJson<CatalogRecord>(line);
                    if (record is not null)
                    {
                        records.Add(record);
                    }
                }
            }

            return new CatalogFileResult
            {
                Records = records,
                Header = header
            };
        }

        /// <summary>
        /// Writes records to a JSONL file with a header line.
        /// </summary>
        /// <param name="filePath">Destination file path.</param>
        /// <param name="records">Records to write.</param>
        /// <param name="header">Optional header (will generate if not provided).</param>
        public static void WriteToFile(string filePath, List<CatalogRecord> records, JsonlHeader header = null)
        {
            // SafeWriteFile keeps the previous cache intact when a write dies half-way.
            FileHelpers.SafeWriteFile(filePath, st =>
            {
                using (StreamWriter sw = new StreamWriter(st, Encoding.UTF8))
                {
                    // Write the header line as the first line, per our custom JSONL specification
                    JsonlHeader headerToWrite = header ?? new JsonlHeader
                    {
                        RowCount = records.Count,
                        LastModified = DateTime.UtcNow.ToString("yyyy-MM-ddTHH:mm:ss.fffZ", CultureInfo.InvariantCulture),
                        Version = "2.0"
                    };
                    // Always set, so ReadFromFile recognises this line as the header.
                    headerToWrite._type = "header";
                    sw.WriteLine(SerializeJson(headerToWrite));

                    foreach (CatalogRecord record in records)
                    {
                        sw.WriteLine(SerializeJson(record));
                    }
                }
            });
        }

        private static string BuildRecordKey(CatalogRecord r)
        {
            // Alternate names share a DbKey with their main record, so their names are part of the
            // key to keep them apart.
            if (r.IsAlt)
            {
                return string.Format("{0}|{1}|{2}|{3}", r.DbKey, r.EnName, r.HeName, r.IsAlt);
            }
            return string.Format("{0}|{1}", r.DbKey, r.IsAlt);
        }

        /// <summary>
        /// Checks if the catalog server is reachable.
        /// </summary>
        public static bool IsReachable(int timeoutMs = 10000)
        {
            try
            {
                TimedWebClient client = new TimedWebClient(timeoutMs);
                client.Headers.Add("User-Agent", "AMPS4");
                client.Encoding = Encoding.UTF8;
                try
                {
                    string testUrl = "https://israelidance.com/api/v2/dancecatalog?lang=en&startRow=1&count=1";
                    string result = client.DownloadString(testUrl);
                    // Any non-empty response counts as reachable; its content is not checked.
                    return !string.IsNullOrEmpty(result);
                }
                finally
                {
                    client.Dispose();
                }
            }
            catch (Exception)
            {
                // Any failure means the server is not reachable.
                return false;
            }
        }

        private static string DownloadString(string url)
        {
            // Catalog pages can take a long time, so a 30-second timeout is used.
            TimedWebClient client = new TimedWebClient(30000);
            try
            {
                client.Headers.Add("User-Agent", "AMPS4");
                client.Encoding = Encoding.UTF8;
                return client.DownloadString(url);
            }
            finally
            {
                client.Dispose();
            }
        }

        // Deserialization and serialization both lift the serializer's default length limit.
        private static T DeserializeJson<T>(string json)
        {
            return new JavaScriptSerializer { MaxJsonLength = int.MaxValue }.Deserialize<T>(json);
        }

        private static string SerializeJson(object obj)
        {
            return new JavaScriptSerializer { MaxJsonLength = int.MaxValue }.Serialize(obj);
        }
    }
}
