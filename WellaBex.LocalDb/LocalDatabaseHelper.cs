using System;
using System.ComponentModel;
using WellaBex.FileSystem;

namespace WellaBex.LocalDb
{
    public static partial class LocalDatabaseHelper
    {
        public static XmlDataManager<T> GetDataManager<T>(this LocalDatabase db) where T : IHasId
        {
            // Needs a database with a DbPath; a null RootFolder fails inside GetSubfolder.
            return new XmlDataManager<T>(LocalDatabase.GetSubfolder(db.RootFolder, typeof(T)));
        }

        /// <summary>
        /// Loads the last <see cref="TrackObject"/> that has been saved for the given object instance, 
        /// possibly being <b>null</b> 
        /// </summary>
        public static TrackObject LoadTrackObject<T>(T sourceObj) where T : IBusinessObject, INotifyPropertyChanged
        {
            var db = LocalDatabase.Current;
            if (db == null)
                return null;
            return LoadTrackObject<T>(db, sourceObj);
        }

        /// <summary>
        /// Loads the last <see cref="TrackObject"/> that has been saved for the given object instance, 
        /// possibly being <b>null</b> 
        /// </summary>
        /// <param name="id">The ID of the source object.</param>
        public static TrackObject LoadTrackObject<T>(Guid id) where T : class, IBusinessObject, INotifyPropertyChanged
        {
            var db = LocalDatabase.Current;
            if (db == null)
                return null;
            return LocalDatabaseHelper.LoadTrackObject<T>(db, id);
        }

        /// <summary>
        /// <para>
        /// Loads the last <see cref="TrackObject"/> that has been saved for the given object instance, 
        /// possibly being <b>null</b>.
        /// </para>
        /// </summary>
        /// <param name="id">The ID of the source object</param>
        public static TrackObject LoadTrackObject<T>(this LocalDatabase db, Guid id) where T : class, IBusinessObject, INotifyPropertyChanged
        {
            // Passes default(T), which is null because T is a class, as the source object.
            return LoadTrackObject<T>(db, id, default(T));
        }

        public static XmlDataManager<TrackObject> GetTrackObjectManager<T>(this LocalDatabase db)
        {
            
            // Managers are cached per database and per tracked type. The dictionary has no lock.
            XmlDataManager<TrackObject> m;
            if (db.TrackManagers.ContainsKey(typeof(T)))
                m = db.TrackManagers[typeof(T)];
            else
            {
                // TrackObject files go in a subfolder named after TrackObject, inside the tracked
                // type's folder, such as Customer/TrackObject.
                m = new XmlDataManager<TrackObject>(LocalDatabase.GetSubfolder(LocalDatabase.GetSubfolder(db.RootFolder, typeof(T)), typeof(TrackObject)));
                db.TrackManagers.Add(typeof(T), m);
            }
            return m;
        }
    }
}
