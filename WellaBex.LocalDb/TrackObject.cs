using System;

using GCF;

using System.Xml.Serialization;

namespace WellaBex.LocalDb
{
    [Serializable]
    public class TrackObject: IHasId, IBusinessCoObject
    {

        #region Data Members (2) 

        private bool outlookSync;

        #endregion Data Members 

        #region Properties (7) 

        [XmlElement("ID")]
        public Guid Id { get; set; }
        
        public DateTime LastEditUtc
        {
            get; set;
        }

        public DateTime? SuspendedUntil
        {
            get; set;
        }
        /// <summary>
        /// Track the documents for Outlook setting - prevents documents both
        /// with outlook setting from being moved from inbox/outbox to other documents and :/vice versa
        /// the setting needs to be permanent
        /// </summary>
        public bool OutlookSync
        {
            get { return outlookSync; }
            set { if (outlookSync != value) { outlookSync = value;
                if (this._sourceObj != null) { this._sourceObj.SetDirty();}
            }
            }
        }

        [NonSerialized]
        internal bool isNew = false;
        /// <summary>
        /// Saves the TrackObject, updating the last edit time first if it is new or the given time is later
        /// </summary>
        /// <param name="dtNew"></param>
        public void SaveWithUpdated(DateTime dtNew)
        {
            if (isNew || dtNew > this.LastEditUtc)
            {
                this.LastEditUtc = dtNew;
                isNew = false;
            }
            Save();
        }

        [XmlElement("FolderID")]
        public Guid FolderId
        {
            get; set;
        }

        /// <summary>
        /// If this is detached and then deleted (because its events were handled), this is <b>null</b>.
        /// </summary>
        /// <remarks>
        /// In other cases the event receiver probably requires this.
        /// </remarks>
        private IBusinessObject _sourceObj
        {
            get
            {
                return source != null ? (IBusinessObject)source.Target : null;
            }
            
        }
        #endregion Properties 

        #region Methods (2) 

        // Public Methods (2) 

        public void Bind(IBusinessObject sourceObject, XmlDataManager<TrackObject> manager)
        {
            this.source = new WeakReference(sourceObject);
            this._mgr = manager;
            sourceObject.RegisterCoObject(this);
        }

        private System.WeakReference source;
        private XmlDataManager<TrackObject> _mgr;


        public void Save()
        {
            _mgr.Save(this);
        }

        public void OnSaved()
        {
            try
            {
                this.Save();
            }
            catch (System.IO.IOException exc)
            {
                LogService.Log(exc, "");
            }
        }

        #endregion Methods 

        #region IBusinessCoObject Members

        public void OnPropertyChanged(string propertyName)
        {
            LastEditUtc = DateTime.UtcNow;
        }

        #endregion

    }//! class TrackObject
}
