using System;
using System.ComponentModel;

namespace WellaBex.LocalDb
{
    public static partial class LocalDatabaseHelper
    {
        public static TrackObject LoadTrackObject<T>(this LocalDatabase db, T sourceObj) where T : IBusinessObject, INotifyPropertyChanged
        {
            return LoadTrackObject<T>(db, sourceObj.Id, sourceObj);
        }

        /// <summary>
        /// Loads the stored <see cref="TrackObject"/> of the object with this id. Without a source
        /// object, null when none is stored; with one, a new TrackObject is made when none is stored,
        /// and it is bound to the source object.
        /// </summary>
        public static TrackObject LoadTrackObject<T>(this LocalDatabase db, Guid id, T sourceObj) where T : IBusinessObject, INotifyPropertyChanged
        {
            var manager = db.GetTrackObjectManager<T>();
            TrackObject track = manager.Load(id);
            if (sourceObj == null)
                return track;
            if (track == null)
                track = new TrackObject { Id = id, isNew = true };
            track.Bind(sourceObj, manager);
            return track;
        }
    }
}
