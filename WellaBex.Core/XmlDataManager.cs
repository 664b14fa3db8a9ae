using System;
using System.Collections.Generic;
using System.IO;
using System.Xml.Serialization;
using WellaBex.FileSystem;

namespace WellaBex
{
    /// <summary>
    /// Keeps objects of one type in a folder, one XML file per object, named after its id.
    /// </summary>
    public class XmlDataManager<T> where T : IHasId
    {
        private static readonly XmlSerializer serializer = new XmlSerializer(typeof(T));
        private readonly DirectoryInfo folder;

        public XmlDataManager(DirectoryInfo folder)
        {
            this.folder = folder;
        }

        private string PathOf(Guid id)
        {
            return Path.Combine(folder.FullName, id.ToString("N") + ".xml");
        }

        public void Save(T item)
        {
            Save(item, false);
        }

        /// <summary>Writes the item; with onlyIfNew an item already stored is left as it is.</summary>
        public void Save(T item, bool onlyIfNew)
        {
            string path = PathOf(item.Id);
            if (onlyIfNew && File.Exists(path))
                return;
            using (var file = new SafeFileSerializer(path))
            using (Stream stream = file.Create())
                serializer.Serialize(stream, item);
        }

        /// <summary>The stored item with this id, or the default when none is stored.</summary>
        public T Load(Guid id)
        {
            string path = PathOf(id);
            if (!File.Exists(path))
                return default(T);
            using (Stream stream = File.OpenRead(path))
                return (T)serializer.Deserialize(stream);
        }

        public void Delete(Guid id)
        {
            string path = PathOf(id);
            if (File.Exists(path))
                File.Delete(path);
        }

        public IEnumerable<T> ReadItems()
        {
            if (!folder.Exists)
                yield break;
            foreach (FileInfo file in folder.GetFiles("*.xml"))
            {
                Guid id;
                if (Guid.TryParse(Path.GetFileNameWithoutExtension(file.Name), out id))
                {
                    T item = Load(id);
                    if (item != null)
                        yield return item;
                }
            }
        }
    }
}
