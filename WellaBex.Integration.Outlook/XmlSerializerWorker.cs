using System;
using System.IO;
using System.Xml.Serialization;

namespace WellaBex.Integration.Outlook
{
    /// <summary>
    /// Reads and writes one type as an XML file with a cached XmlSerializer. Read returns null when the file
    /// does not exist; Save creates the folder and writes through a temporary file, so a failed write leaves
    /// the old file in place.
    /// </summary>
    public sealed class XmlSerializerWorker<T> where T : class
    {
        private readonly XmlSerializer serializer = new XmlSerializer(typeof(T));

        public T Read(string path)
        {
            if (!File.Exists(path))
            {
                return null;
            }
            using (var stream = File.OpenRead(path))
            {
                return (T)serializer.Deserialize(stream);
            }
        }

        public void Save(T value, string path)
        {
            if (value == null) throw new ArgumentNullException("value");
            var dir = Path.GetDirectoryName(path);
            if (!string.IsNullOrEmpty(dir))
            {
                Directory.CreateDirectory(dir);
            }
            var temp = path + ".tmp";
            using (var stream = File.Create(temp))
            {
                serializer.Serialize(stream, value);
            }
            if (File.Exists(path))
            {
                File.Delete(path);
            }
            File.Move(temp, path);
        }
    }
}
