// EvlaVia.UploadingUtils (missing from the files; written from its callers): a file the site wrote for a moment
// (an upload, a preview copy) is deleted once the given number of seconds has passed.
using System;
using System.IO;
using System.Web;
using System.Web.Caching;

namespace EvlaVia
{
    public static class UploadingUtils
    {
        /// <summary>Deletes fullPath after delaySeconds; key names the pending removal (a later call with the same key
        /// replaces it).</summary>
        public static void RemoveFileWithDelay(string key, string fullPath, int delaySeconds)
        {
            HttpRuntime.Cache.Insert("RemoveFile:" + key, fullPath, null, DateTime.UtcNow.AddSeconds(delaySeconds), Cache.NoSlidingExpiration,
                CacheItemPriority.NotRemovable, (k, value, reason) =>
                {
                    try { if (File.Exists((string)value)) File.Delete((string)value); }
                    catch (IOException) { }
                    catch (UnauthorizedAccessException) { }
                });
        }
    }
}
