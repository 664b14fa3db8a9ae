using System;
using System.Linq;

namespace WellaBex.LocalDb
{
    /// <summary>
    /// Stores an object of some kind in unencrypted form
    /// that permits local saving of object information for
    /// later quick retrieval
    /// </summary>
    /// 
    /// <typeparam name="T">
    /// The type of the object to store. 
    /// It ias assumed that a single
    /// object has a single type
    /// </typeparam>
    public interface ISerializerHelper<T> where T:class
    {
        ///<summary>
        /// Store the object in the local store
        ///</summary>
        ///<param name="value">
        ///The value to store in the local data
        /// store
        ///</param>
        void Save(T value);

        ///<summary>
        /// Retrieve the object from the local store
        ///</summary>
        ///<returns>An instance of type T</returns>
        T Load();

        /// <summary>
        /// Whether or not the stored item exists
        /// </summary>
        /// <returns>True if the data store exists, false otherwise.</returns>
        bool Exists();
        bool ChangedSinceLastLoad();
        DateTime CreatedUtc { get; }
        DateTime LastWriteDateUtc { get; }

        /// <summary>
        /// Removes the object from the local store
        /// </summary>
        /// <param name="moveToBackup">Whether the stored object is moved to a backup instead of deleted</param> 
        void Remove(bool moveToBackup);
    }

   

}
