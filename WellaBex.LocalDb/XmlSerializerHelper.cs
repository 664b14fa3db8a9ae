/*
 * Stores one T as an XML file at a fixed path with XmlSerializer. Exists records the file's
 * last-write time in lastWriteDateUtc, or a default DateTime when the file is missing.
 * ChangedSinceLastLoad compares a fresh Exists check against that record, and Load calls Exists
 * first, which sets the baseline. A FileInfo given at construction is reused for timestamps and is
 * refreshed only inside ChangedSinceLastLoad. Because this is a struct, each copy keeps its own
 * recorded time.
 */
using System;
using System.IO;
using System.Xml.Serialization;
using WellaBex.FileSystem;

namespace WellaBex.LocalDb
{
    public struct XmlSerializerHelper<T> : ISerializerHelper<T>
        where T : class
    {
        private readonly string _filePath;
        private XmlSerializer serializer;
        private FileInfo _cachedInfo;
        private bool moveToBackupAllowed;

        /// <summary>
        /// Taking the baseline from the given FileInfo means a first ChangedSinceLastLoad reports
        /// false if the file is untouched.
        /// </summary>
        public XmlSerializerHelper(FileInfo fileInfo)
            : this(fileInfo.FullName)
        {
            _cachedInfo = fileInfo;
            lastWriteDateUtc = fileInfo.LastWriteTimeUtc;
        }

        public DateTime LastWriteDateUtc
        {
            get { return (_cachedInfo ?? new FileInfo(_filePath)).LastWriteTimeUtc; }
        }

        public DateTime CreatedUtc
        {
            get { return (_cachedInfo ?? new FileInfo(_filePath)).CreationTimeUtc; }
        }

        /// <summary>
        /// A default DateTime stands for "no file seen", so with this constructor a first
        /// ChangedSinceLastLoad returns true when the file exists.
        /// </summary>
        public XmlSerializerHelper(string filePath)
        {
            lastWriteDateUtc = new DateTime();
            _filePath = filePath;
            serializer = new XmlSerializer(typeof(T));
            moveToBackupAllowed = false;
            _cachedInfo = null;
        }

        public bool MoveToBackupAllowed
        {
            get { return moveToBackupAllowed; }
            set { moveToBackupAllowed = value; }
        }

        public void Remove(bool moveToBackup)
        {
            if (File.Exists(_filePath))
            {
                if (moveToBackup && MoveToBackupAllowed) //backup
                {
                    // The "!b" backup folder sits beside the stored file and is created on first
                    // use.
                    var directory = Path.Combine(Path.GetDirectoryName(_filePath), @"!b");
                    if (!Directory.Exists(directory))
                        Directory.CreateDirectory(directory);

                    var now = DateTime.Now;
                    // Uses local time, with year, month, day, hour, minute and second zero-padded
                    // to 4, 2, 2, 2, 2 and 2 digits. This gives a "yyyyMMdd-HHmmss-" prefix before
                    // the original file name.
                    var backupFile = Path.Combine(directory, string.Format(@"{0:0000}{1:00}{2:00}-{3:00}{4:00}{5:00}-",
                        now.Year, now.Month, now.Day, now.Hour, now.Minute, now.Second)
                        + Path.GetFileName(_filePath));


                    // Two removals within the same second produce the same name, so the older
                    // backup is deleted to let File.Move succeed.
                    if (File.Exists(backupFile))
                        File.Delete(backupFile);

                    File.Move(_filePath, backupFile);
                }
                else
                {
                    // Also reached when a backup was requested but MoveToBackupAllowed is false,
                    // which is its default.
                    File.Delete(_filePath);
                }
            }
        }

        public bool Exists()
        {
            // With a cached FileInfo, the answer reflects its last refresh, not necessarily the
            // disk now.
            var info = _cachedInfo ?? new FileInfo(_filePath);

            if (info.Exists == true)
            {
                lastWriteDateUtc = info.LastWriteTimeUtc;
                return true;
            }

            lastWriteDateUtc = new DateTime();
            return false;
        }

        DateTime lastWriteDateUtc;

        public bool ChangedSinceLastLoad()
        {
            // Example: the baseline is T1 and the file is rewritten at T2, so Exists records T2
            // and this returns true. If the file was deleted, the record resets and this returns
            // true only if a file had been seen. Each call also moves the baseline, so an
            // immediate second call returns false.
            var dateUtc = lastWriteDateUtc;
            if (this._cachedInfo != null)
            {
                this._cachedInfo.Refresh();
            }
            if (Exists())
                return dateUtc != lastWriteDateUtc;

            return dateUtc != new DateTime();
        }

        public T Load()
        {
            T value = default(T);

            try
            {
                // Any failure, including unreadable XML, leaves value null.
                if (Exists())
                {
                    using (FileStream stream = File.OpenRead(_filePath))
                    {
                        value = (T)serializer.Deserialize(stream);
                    }
                }
            }
            catch
            {
            }

            return value;
        }

        public void Save(T value)
        {
            // Unlike Load, Save lets exceptions escape. It never updates lastWriteDateUtc, so a
            // later ChangedSinceLastLoad also reports this instance's own write.
            if (value == null)
            {
                if (File.Exists(_filePath))
                {
                    File.Delete(_filePath);
                }
            }
            else
            {
                using (SafeFileSerializer fileSerializer = new SafeFileSerializer(_filePath))
                {
                    using (Stream stream = fileSerializer.Create())
                    {
                        serializer.Serialize(stream, value);
                    }
                }
            }
        }
    }
}
