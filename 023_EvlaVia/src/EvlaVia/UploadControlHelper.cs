// The store of files an upload control receives for one page submission (PropFromFile), written from its callers:
// each storage is a folder under the site's Upload folder named by its key, kept in memory with its files.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Web;

namespace EvlaVia
{
    public static class UploadControlHelper
    {
        /// <summary>A storage not used for this long is removed with its files by RemoveOldStorages.</summary>
        static readonly TimeSpan StorageLifetime = TimeSpan.FromHours(1);
        static readonly Dictionary<string, UploadedFilesStorage> storages = new Dictionary<string, UploadedFilesStorage>();

        public static string GenerateUploadedFilesStorageKey()
        {
            return Guid.NewGuid().ToString("N");
        }

        public static void AddUploadedFilesStorage(string key)
        {
            string path = Path.Combine(HttpContext.Current.Server.MapPath("~/Upload/"), key);
            Directory.CreateDirectory(path);
            lock (storages) storages[key] = new UploadedFilesStorage { Key = key, Path = path, LastUsageTime = DateTime.Now, Files = new List<UploadedFileInfo>() };
        }

        public static UploadedFilesStorage GetUploadedFilesStorageByKey(string key)
        {
            lock (storages)
            {
                UploadedFilesStorage storage;
                if (key == null || !storages.TryGetValue(key, out storage)) return null;
                storage.LastUsageTime = DateTime.Now;
                return storage;
            }
        }

        /// <summary>Adds a file named fileName to the storage: its FilePath is where the caller saves it.</summary>
        public static UploadedFileInfo AddUploadedFileInfo(string key, string fileName)
        {
            UploadedFilesStorage storage = GetUploadedFilesStorageByKey(key);
            var info = new UploadedFileInfo
            {
                OriginalFileName = fileName,
                UniqueFileName = Guid.NewGuid().ToString("N") + Path.GetExtension(fileName),
            };
            info.FilePath = Path.Combine(storage.Path, info.UniqueFileName);
            lock (storages) storage.Files.Add(info);
            return info;
        }

        public static void RemoveUploadedFilesStorage(string key)
        {
            UploadedFilesStorage storage;
            lock (storages)
            {
                if (!storages.TryGetValue(key, out storage)) return;
                storages.Remove(key);
            }
            if (Directory.Exists(storage.Path)) Directory.Delete(storage.Path, true);
        }

        public static void RemoveOldStorages()
        {
            List<string> old;
            lock (storages) old = storages.Values.Where(s => DateTime.Now - s.LastUsageTime > StorageLifetime).Select(s => s.Key).ToList();
            foreach (string key in old) RemoveUploadedFilesStorage(key);
        }
    }
}
