/*
 * Loads and saves one object graph with BinaryFormatter at a file path, swallowing every
 * exception, so Load yields null and Save silently does nothing on failure. The default instance
 * from Null has no path, so IsValid is false and both methods skip all file access. Saving null
 * deletes the file; any other value is written through a SafeFileSerializer stream.
 */
using System.Runtime.Serialization.Formatters.Binary;
using System.IO;
using GCF;
using WellaBex.FileSystem;

namespace WellaBex.LocalDb
{
    public struct StateSerializerHelper
    {
        private string _filePath;
        private string _key;
        public static StateSerializerHelper Null
        {
            get { return new StateSerializerHelper(); }
        }

        internal StateSerializerHelper(string filePath, string key)
        {
            _filePath = filePath;
            _key = key;
        }

        public string Key
        {
            get { return _key; }
        }

        public bool IsValid
        {
            get { return !string.IsNullOrEmpty(_filePath); }
        }

        public object Load()
        {
            if (IsValid)
                try
                {
                    if (File.Exists(_filePath))
                        lock (_filePath)
                        using (FileStream fileObject = File.Open(_filePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                        {
                            var serializer = new BinaryFormatter();
                            return serializer.Deserialize(fileObject);
                        }
                }
                catch
                {
                }

            // Reached when the path is empty, the file is missing, or opening or deserializing
            // threw.
            return null;
        }

        public void Save(object obj)
        {
            if (IsValid)
                try
                {
                    if (obj == null)
                    {
                        if (File.Exists(_filePath))
                            File.Delete(_filePath);
                    }
                    else
                        using (var fileSerializer = new SafeFileSerializer(_filePath))
                        using (var stream = fileSerializer.Create())
                        {
                            var serializer = new BinaryFormatter();
                            serializer.Serialize(stream, obj);
                            // Flushed before the using blocks dispose the stream and the
                            // SafeFileSerializer.
                            stream.Flush();
                        }
                }
                catch
                {
                }
        }
    }
}
