/*
 * Keeps one value in memory behind the ISerializerHelper contract, so nothing reaches disk and the
 * value lives only as long as this instance.
 */
using System;

namespace WellaBex.LocalDb
{
    public class NullSerializer<T> : ISerializerHelper<T>  where T  :class
    {
        private T value;

        #region ISerializerHelper<T> Members

        public void Save(T value)
        {
            this.value = value;
            lastWriteTime = DateTime.UtcNow;
        }

        public T Load()
        {
            return value;
        }

        /// <summary>
        /// moveToBackup is ignored, and lastWriteTime is left at the last Save.
        /// </summary>
        public void Remove(bool moveToBackup)
        {
            this.value = null;
        }

        public bool Exists()
        {
            return this.value != null;
        }

        DateTime lastWriteTime = DateTime.UtcNow;
        private readonly DateTime created = DateTime.UtcNow;

        /// <summary>
        /// Always false, since nothing outside this instance can change the held value.
        /// </summary>
        public bool ChangedSinceLastLoad()
        {
            return false;
        }

        public DateTime CreatedUtc
        {
            get { return created; }
        }

        public DateTime LastWriteDateUtc
        {
            get { return lastWriteTime; }
        }

        #endregion
    }
}
