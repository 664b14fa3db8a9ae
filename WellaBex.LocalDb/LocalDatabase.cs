using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Xml.Serialization;
using WellaBex.DAL;
using System.IO;
using WellaBex.FileSystem;

namespace WellaBex.LocalDb
{
    /// <summary>
    /// Written and read with XmlSerializer, so only public fields and public read/write properties
    /// are saved. The path and folder state comes back through DbPath during Load.
    /// </summary>
    [Serializable]
    public class LocalDatabase
    {
        public string LastUsedVersionID;

        /// <summary>
        /// The last date the local copy of the database structure was last checked 
        /// for updates for structural changes to the database.
        /// </summary>
        public Nullable<DateTime> LocalCachePrepared;
        
        private DateTime lastUsedDateUtc = DateTime.UtcNow;
        /// <summary>
        /// Table names are matched without regard to case, so "Orders" and "orders" share one
        /// entry.
        /// </summary>
        private Dictionary<string, LocalDatabaseTable> tables = new Dictionary<string, LocalDatabaseTable>(StringComparer.OrdinalIgnoreCase);
        private ServerDbInfo serverDbInfo = new ServerDbInfo();

        /// <summary>
        /// Saves this <see cref="LocalDatabase"/> object in XML next to the local 
        /// database file.
        /// </summary>
        public void Save()
        {
            // Without a path there is no file to write, so the call does nothing.
            if (!string.IsNullOrEmpty(dbPath))
            {
                // The XML file sits beside the database file, with the same base name and an .xml
                // extension.
                using (SafeFileSerializer fs = new SafeFileSerializer(Path.ChangeExtension(dbPath, ".xml")))
                using (Stream stream = fs.Create())
                    ser.Serialize(stream, this);
            }
        }

        /// <summary>
        /// Caches folder name to full path so each subfolder is created only once per DbPath.
        /// Setting DbPath clears it.
        /// </summary>
        private readonly System.Collections.Concurrent.ConcurrentDictionary<string, string> subFolderPaths =
            new System.Collections.Concurrent.ConcurrentDictionary<string, string>(StringComparer.InvariantCultureIgnoreCase);

        private static readonly XmlSerializer ser = new XmlSerializer(typeof(LocalDatabase));

        /// <summary>
        /// The last date the structure of this database was confirmed to 
        /// be synchronized with that on the remote SQL Server.
        /// </summary>
        public DateTime LastUsedDateUtc
        {
            get { return lastUsedDateUtc; }
            set { lastUsedDateUtc = value; }
        }


        /// <summary>
        /// The entire list of <see cref="LocalDatabaseTable"/> information
        /// for this local database.
        /// </summary>
        public LocalDatabaseTable[] LocalTables { get { return tables.Values.ToArray(); }
            // Used by the deserializer. Later entries overwrite earlier ones with the same name,
            // and a null array leaves the table set empty.
            set {
                tables.Clear();
                if (value != null)
                {
                    foreach (LocalDatabaseTable t in value)
                        tables[t.TableName] = t;
                }
            }
        }
        /// <summary>
        /// Gets cached <see cref="LocalDatabaseTable"/> information about 
        /// the structure of this table on this local machine. This information is made 
        /// more efficient by keeping it around, and also allows us to go offline 
        /// and still query or change the information in the local database (and push 
        /// to the server later).
        /// </summary>
        /// <param name="tableName">
        /// The name of the database table.
        /// </param>
        /// <returns>
        /// An object describing the table, and such, in the local database.
        /// </returns>
        public LocalDatabaseTable GetTableInfo(string tableName) {
            // An unknown name returns a new, empty description that is not stored; SetTableInfo
            // has to be called to keep it.
            if (tables.ContainsKey(tableName))
                return tables[tableName];
            return new LocalDatabaseTable { TableName = tableName };
        }
        /// <summary>
        /// Sets cached <see cref="LocalDatabaseTable"/> information about 
        /// the structure of this table.
        /// </summary>
        public void SetTableInfo(LocalDatabaseTable table)
        {
            // A table without a name cannot be keyed, so it is rejected. A null table itself
            // throws NullReferenceException here.
            if (string.IsNullOrEmpty(table.TableName))
                throw new ArgumentNullException("table");
            tables[table.TableName] = table;
        }
        /// <summary>
        /// Sets the user name and password
        /// </summary>
        public void SetServerConnectInfo(string userName, IUserPassword password) {
            // Read, change and assign back: if ServerCredentials is a value type, changing the
            // copy alone would be lost.
            var cred = serverDbInfo.ServerCredentials;
            cred.User = userName;
            cred.Password = password;
            serverDbInfo.ServerCredentials = cred;
        }
        /// <summary>
        /// Gets the last version this database was used with.
        /// </summary>
        /// <remarks>
        /// Equivalent to <code>new Version(<see cref="LastUsedVersionID"/>)</code>,
        /// except the version is not throws if the value is not set, but the 
        /// default <code>new Version(1,0,0,0)</code> is set instead.
        /// </remarks>
        public Version LastUsedVersion
        {
            get
            {
                if (!string.IsNullOrEmpty(LastUsedVersionID))
                    try
                    {
                        return new Version(LastUsedVersionID);
                    }
                    catch { }
                // this should be the default version, and hopefully 
                // an older version than the version used with 
                // this database.
                return new Version(1, 0, 0, 0);
            }
        }

        private static LocalDatabase _instance;

/// <summary><para>
/// Gets or sets the <see cref="LocalDatabase"/> object that is currently
/// preferred or the one most recently used on the local machine.
/// </para><para>
/// This may be <b>null</b> if the user has not recently used a local 
/// database and has not downloaded one for use, 
/// yet. If this value is null, it is likely that 
/// <see cref="UpdateAndPersist"/> will never be called.
/// </para></summary>
public static LocalDatabase Current { get { return _instance; }
            private set {
                _instance = value;
            }
        }

        /// <summary>
        /// Updates the <see cref="Current"/> to be the currently active 
        /// local database, and then saves the database info object in 
        /// the local file system.
        /// </summary>
        public void UpdateAndPersist()
        {
            // Current is set first, so this instance stays current even if saving fails; a save
            // error is only logged.
            Current = this;
            try
            {
                Save();
            }
            catch (Exception ex)
            {
                GCF.LogService.Log(ex, "");
            }
        }
        /// <summary>
        /// Keyed by XML path, ignoring case, and stores the file's write time at load time. The
        /// cache is static and not locked.
        /// </summary>
        private static Dictionary<string, KeyValuePair<DateTime, LocalDatabase>> cachedDbs = new Dictionary<string, KeyValuePair<DateTime, LocalDatabase>>(StringComparer.OrdinalIgnoreCase);

        /// <summary>
        /// Loads the local database information for the given database file path.
        /// </summary>
        /// <remarks>
        /// Loads/Deserializes the local database info from XML saved next to the local database file.
        /// If the Xml file does not exist, then a default instance of this class is returned.
        /// </remarks>
        public static LocalDatabase Load(string dbPath)
        {
            if (string.IsNullOrEmpty(dbPath))
                return new LocalDatabase();

            string xmlFile = Path.ChangeExtension(dbPath, ".xml");
            FileInfo file = new FileInfo(xmlFile);
            // A missing file gives default(DateTime), so repeated loads of a path with no XML file
            // return the same cached instance.
            var lastWriteUtc = file.Exists ? file.LastWriteTimeUtc : default(DateTime);
            if (cachedDbs.ContainsKey(xmlFile))
            {
                var cacheItem = cachedDbs[xmlFile];
                // if the write time of the cached version matches that on disk,
                // the cached version is the newest one we need
                if (cacheItem.Key == lastWriteUtc)
                    return cacheItem.Value;
            }

            LocalDatabase db = null;
            try
            {
                if (File.Exists(xmlFile))
                    using (StreamReader r = new StreamReader(xmlFile))
                        db = (LocalDatabase)ser.Deserialize(r);
            }
            catch
            {
                // Error deserializing this database.
                // That is OK, no need to load the extended information...
            }
            // An unreadable or missing file gives a default instance, not an error.
            if (db == null)
                db = new LocalDatabase();
            // Setting DbPath creates the database directory and the .files folder as a side
            // effect, so it runs only when the path differs.
            if (db.dbPath != dbPath)
                db.DbPath = dbPath;

            cachedDbs[xmlFile] = new KeyValuePair<DateTime,LocalDatabase>(lastWriteUtc, db);

            return db;
        }

        /// <summary>
        /// Gets the full path to a log file in the root database folder.
        /// </summary>
        /// <param name="fileName">
        /// The name of the file in the root database folder to return
        /// the full path to.
        /// </param>
        /// <returns>
        /// The full path to a file with the given name in the current 
        /// root database folder.
        /// </returns>
        public string GetLogFilePath(string fileName)
        {
            // Returns null, not an exception, when no database path is set.
            return (rootFolder == null) ? null : Path.Combine(rootFolder.FullName, fileName);
        }

        internal DirectoryInfo RootFolder { get { return rootFolder; } }

        private DirectoryInfo rootFolder;

        private string dbPath;

        /// <summary>
        /// Gets/sets the extended info about the remote database server, as been downloaded from the 
        /// web service and/or loaded from XML. Setting null stores a default instance.
        /// </summary>
        public ServerDbInfo ServerDbInfo
        {
            get { return serverDbInfo; }
            set
            {
                // Never null, so the credential setters below can use serverDbInfo without
                // checking.
                serverDbInfo = value ?? new ServerDbInfo();
            }
        }

        /// <summary>
        /// Gets/sets extra flag values used when connecting to the local database. 
        /// Used for failsafe modes for Sdf.
        /// </summary>
        public Nullable<int> LocalDbConnectionStringFlags { get; set; }

        /// <summary>
        /// Gets/sets the last URL used to access this database.
        /// </summary>
        /// <remarks>
        /// This is the server URL. This is <i>not</i> necessarily the 
        /// full path to the local SDF database. 
        /// </remarks>
        public string ServerUrl
        {
            get
            {
                return ServerDbInfo.Server;
            }
            set
            {
                // Read, change and assign back, as in SetServerConnectInfo, so the change is kept.
                var cred = serverDbInfo.ServerCredentials;
                cred.Server = value;
                serverDbInfo.ServerCredentials = cred;   
            }
        }
        /// <summary>
        /// Gets/sets the database name used on the web-service/remote database for this database.
        /// </summary>
        /// <remarks>
        /// This is not the same as the local database file name, necessarily.
        /// </remarks>
        public string ServerDbName
        {
            get
            {
                return ServerDbInfo.Database;
            }
            set
            {
                var cred = serverDbInfo.ServerCredentials;
                cred.Database = value;
                serverDbInfo.ServerCredentials = cred;
            }
        }
        /// <summary>
        /// The last date/time a sync operation for this database succeeded, if known.
        /// </summary>
        public Nullable<DateTime> LastDateSuccessfulSync { get; set; }
        /// <summary>
        /// The last date/time a sync operation for this database failed, if known.
        /// This might be <see cref="Nullable{T}.Value"/> is before <see cref="LastDateSuccessfulSync"/>.
        /// </summary>
        public Nullable<DateTime> LastDateFailedSync { get; set; }

        /// <summary>
        /// The reason the last date/time a sync operation for this database failed, if known.
        /// </summary>
        public string LastFailedSyncError { get; set; }
        
        /// <summary>
        /// Gets/sets the last used user name used when accessing this database.
        /// </summary>
        public string UserName
        {
            get { return ServerDbInfo.User; }
            set
            {
                var cred = serverDbInfo.ServerCredentials;
                cred.User = value;
                serverDbInfo.ServerCredentials = cred;
            }
        }

        /// <summary>
        /// Gets/sets the UID for this database and/or web service.
        /// </summary>
        public Guid UID
        {
            get
            {
                return ServerDbInfo.ServerDbId;
            }
            set
            {
                serverDbInfo.ServerDbId = value;
            }
        }

        /// <summary>
        /// The local database file path we are working with.
        /// </summary>
        /// <remarks>
        /// This is the path to the local .sdf database file that exists on this machine. 
        /// This is <i>not</i> the ServerUrl. 
        /// </remarks>
        public string DbPath
        {
            get { return dbPath; }
            set
            {
                dbPath = value;
                if (string.IsNullOrEmpty(dbPath))
                    rootFolder = null;
                else
                {
                    FileInfo dbFile = new FileInfo(dbPath);
                    // For example, "Sales.sdf" gets the folder "Sales.files" beside it, which
                    // holds all the subfolders this class uses.
                    string subFolder = Path.ChangeExtension(dbFile.Name, ".files");
                    if (!dbFile.Directory.Exists)
                        dbFile.Directory.Create();
                    // GetDirectories treats the name as a search pattern, so an existing folder is
                    // reused and is created only when not found.
                    rootFolder = dbFile.Directory.GetDirectories(subFolder).FirstOrDefault();
                    if (rootFolder == null || !rootFolder.Exists)
                        rootFolder = dbFile.Directory.CreateSubdirectory(subFolder);
                }
                // Cached subfolder paths belong to the old root, so they are dropped.
                subFolderPaths.Clear();
            }
        }

        /// <summary>
        /// Path where the layout models will be stored.
        /// </summary>
        public string GetLayoutXmlPath(string typeName)
        {
            // With no root folder this returns null instead of throwing, unlike the other folder
            // getters.
            if (rootFolder == null)
                return null;
            string path = GetFullPathFromFilesFolder("layouts");
            // A null or empty type name returns the layouts folder itself.
            if (string.IsNullOrEmpty(typeName))
                return path;
            return Path.Combine(path, typeName + ".xml");
        }

        /// <summary>
        /// Creates the folder on every call when it is missing. This path is not cached in
        /// subFolderPaths.
        /// </summary>
        private DirectoryInfo GetPathFromFilesFolder(string folderName)
        {
            ValidateRootFolder();
            var path = new DirectoryInfo(Path.Combine(rootFolder.FullName, folderName));
            if (!path.Exists)
                path.Create();
            return path;
        }

public bool IsValid { get { return rootFolder != null; } }

        private void ValidateRootFolder()
        {
            if (!IsValid)
                throw new InvalidOperationException("LocalDatabase is empty");
        }

        private string GetFullPathFromFilesFolder(string folderName)
        {
            ValidateRootFolder();
            // Creation runs only on a cache miss. If the folder is deleted later, the cached path
            // is still returned.
            return subFolderPaths.GetOrAdd(folderName, (string s) => GetPathFromFilesFolder(s).FullName);
        }

        private Dictionary<Type, XmlDataManager<TrackObject>> trackManagers = new Dictionary<Type, XmlDataManager<TrackObject>>();

/// <remarks>
/// The key is the type being tracked. The grand type will add a generic parameter with the key to 
/// get the nested generic type.
/// </remarks>
internal Dictionary<Type, XmlDataManager<TrackObject>> TrackManagers { get { return trackManagers; } }

        /// <summary>
        /// A directory to store cryptography keys temporarily on disk, 
        /// to recover from a dead application.
        /// </summary>
        public DirectoryInfo CryptoKeysRootPath { get { return GetPathFromFilesFolder("CryptoKeys"); } }

        /// <summary>
        /// The files in folder whose names match fileMask followed by extension (such as "*" and ".key"),
        /// in name order; at most maxCount of them, all when maxCount is negative. A missing folder gives none.
        /// </summary>
        public IEnumerable<LocalFileInfo> GetLocalFiles(int maxCount, string fileMask, string folder, string extension)
        {
            if (string.IsNullOrEmpty(folder) || !Directory.Exists(folder))
                return new LocalFileInfo[0];
            var files = Directory.GetFiles(folder, (fileMask ?? "*") + (extension ?? ""))
                .OrderBy(f => f, StringComparer.OrdinalIgnoreCase)
                .Select(f => new LocalFileInfo { FilePath = f });
            return maxCount < 0 ? files.ToList() : files.Take(maxCount).ToList();
        }

        /// <summary>
        /// Temporary storage of upload attachment (or other large 
        /// binary files).
        /// </summary>
        /// <seealso cref="AttachmentInfo"/>
        /// <seealso cref="AttachmentsRootPath"/>
        /// <seealso cref="AttachmentDataService.GetStorageInfo"/>
        public DirectoryInfo UploadRootPath { get { return GetPathFromFilesFolder("up"); } }

        /// <summary>
        /// Gets the directory where document attachments are stored.
        /// </summary>
        /// <seealso cref="AttachmentInfo"/>
        /// <seealso cref="UploadRootPath"/>
        /// <seealso cref="AttachmentDataService.GetStorageInfo"/>
        public DirectoryInfo AttachmentsRootPath
        {
            get
            {
                DirectoryInfo att = GetPathFromFilesFolder("att");
                // Files from the older "attachments" folder are moved into "att" each time this is
                // read. When the name is already taken, the file is renamed to .oldcsat and left
                // where it was.
                DirectoryInfo oldAtt = new DirectoryInfo(Path.Combine(rootFolder.FullName, "attachments"));
                if (oldAtt.Exists)
                {
                    foreach (var f in oldAtt.GetFiles("*.csat"))
                    {
                        var newName = Path.Combine(att.FullName, f.Name);
                        if (!File.Exists(newName))
                            f.MoveTo(newName);
                        else
                            f.MoveTo(Path.ChangeExtension(f.FullName, ".oldcsat"));
                    }
                }
                return att;
            }
        }

        /// <summary>
        /// Gets a serializer for the given file name in the given XML sub folder.
        /// </summary>
        /// <param name="fileName">
        /// The file name, without the <code>.xml</code> extension
        /// (it is added automatically). 
        /// </param>
        public ISerializerHelper<FolderInfo> GetFolderSerializer(string fileName)
        {
            return GetXmlSerializer<FolderInfo>("Folders", fileName);
        }

        /// <summary>
        /// Gets an <see cref="ISerializerHelper"/> object to save an object of type to the sub-folder
        /// associated to its type name and a given unique file name. 
        /// </summary>
        /// <typeparam name="T">The type of the thing to serialize and deserialize to the local database</typeparam>
        /// <param name="fileName">The file name to use to store this instance of the given type. 
        /// The type name will be used for the sub-folder.</param>
        /// <returns>an <see cref="ISerializerHelper"/> object that may be used to read and write instances of
        /// the given <typeparamref name="T"/> type to the give file name in a sub folder named for the type.</returns>
        public ISerializerHelper<T> GetXmlSerializer<T>(string fileName) where T : class
        {
            return GetXmlSerializer<T>(typeof(T).Name, fileName);
        }
        /// <summary>
        /// Enumerates all files in the given folder, matching the file name mask of that folder,
        /// creating <see cref="ISerializerHelper"/> objects for each file 
        /// that were saved or read from.
        /// </summary>
        /// <param name="folderName">The name of the folder. If null or empty,
        /// then the type name for this type is used.</param>
        /// <param name="fileNameMask">The file pattern name to use for all files in that folder, 
        /// using "*.xml" if null or empty.</param>
        /// <param name="oldestFirst">
        /// True to return the oldest files first, ordered by the <see cref="System.IO.FileSystemInfo.LastWriteTime"/>,
        /// but false to return the files in the order the file system lists them.
        /// </param>
        /// <returns>An enumeration of serializer helpers.</returns>
        /// <seealso cref="ISerializerHelper"/>
        public IEnumerable<ISerializerHelper<T>> EnumerateData<T>(string folderName, string fileNameMask, bool oldestFirst) where T : class
        {
            // The generic type's plain Name is used, so different generic types can map to the
            // same folder. Unlike GetFullPathFromFilesFolder, the folder is not created here.
            if (string.IsNullOrEmpty(folderName))
                folderName = typeof(T).Name;
            // There is no root check here; without a DbPath, rootFolder is null and this throws
            // once enumeration begins.
            DirectoryInfo folder = new DirectoryInfo(Path.Combine(rootFolder.FullName, folderName));
            
            if (!folder.Exists)
                yield break;

            // For example, "item" becomes "item.xml", while "*.txt" and "*.xml" are left
            // unchanged.
            if (string.IsNullOrEmpty(fileNameMask))
                fileNameMask = "*.xml";
            else if (!fileNameMask.EndsWith("*.xml") && !fileNameMask.Contains('.'))
                fileNameMask += ".xml";
            IEnumerable<FileInfo> files = folder.EnumerateFiles(fileNameMask);
            if (oldestFirst)
                files = files.OrderBy(f => f.LastWriteTime);
            foreach (FileInfo f in files)
            {
                ISerializerHelper<T> helper = new XmlSerializerHelper<T>(f);
                yield return helper;
            }
            // Runs only after the caller enumerates every file. Files matching the mask plus "bak"
            // are deleted, and delete errors are ignored.
            foreach (FileInfo f in folder.EnumerateFiles(fileNameMask + "bak"))
                try
                {
                    f.Delete();
                }
                catch { }
        }

        /// <summary>
        /// Gets an <see cref="ISerializerHelper"/> object to save an object of type to the sub-folder
        /// associated to its type name and a given unique file name. 
        /// </summary>
        /// <typeparam name="T">The type of the thing to serialize and deserialize to the local database</typeparam>
        /// <param name="folderName">The name of the folder. If null or empty,
        /// then the type name for this type is used.</param>
        /// <param name="fileName">The file name to use to store this instance of the given type. 
        /// The type name will be used for the sub-folder.</param>
        /// <returns>an <see cref="ISerializerHelper"/> object that may be used to read and write instances of
        /// the given type to the give file name in a sub folder named for the type.</returns>
        public ISerializerHelper<T> GetXmlSerializer<T>(string folderName, string fileName) where T : class
        {
            // Without a database path, a no-op serializer is returned, so callers need no null
            // check.
            if (rootFolder == null)
                return new NullSerializer<T>();
            string folderPath = GetFullPathFromFilesFolder(folderName);
            // For example, fileName "a" becomes "a.xml" in the folder's cached path.
            return new XmlSerializerHelper<T>(Path.Combine(folderPath, fileName + ".xml"));
        }

        /// <summary>
        /// Gets a serializer for .Net runtime state (UI state; not app data).
        /// </summary>
        /// <param name="stateId">The ID of the state - a descriptive identifier for what is being stored.</param>
        /// <param name="key">The encryption password used for recovery of data (SSN, passwords, etc.)
        ///  stored in the state object (including password text box values).</param>
        ///  <example>
        ///  <code><![CDATA[
        ///  using(ISerializerHelper<MyData> ser = MyData.CurrentDb.GetStateSerializer(this.GetType().FullName, this.Password))
        ///    if (ser.Load(this))
        ///       ... etc. restore code, or use ser
        ///  ]]></code>
        ///  </example>
        public StateSerializerHelper GetStateSerializer(string stateId, string key)
        {
            DirectoryInfo rt;
            // As with GetXmlSerializer, a missing database gives the Null helper instead of an
            // exception.
            if (rootFolder == null)
                return StateSerializerHelper.Null;
            rt = new DirectoryInfo(Path.Combine(rootFolder.FullName, "SavedState"));
            if (!rt.Exists)
                rt.Create();
            return new StateSerializerHelper(Path.Combine(rt.FullName, stateId + ".dat"), key);
        }

        /// <summary>
        /// The filename (without the extension) of the local database for this class.
        /// This is <b>not</b> the remote web-service host name. This is used as the file name and 
        /// connection string of a local database. The Microsoft local database (SQL Server Mobile)
        /// only supports file names for the database, not connection strings. (This does not have a host name
        /// prefix.)
        /// </summary>
        public string LocalDbName
        {
            get
            {
                return Path.GetFileNameWithoutExtension(dbPath);
            }
        }

        internal static DirectoryInfo GetSubfolder(DirectoryInfo rootFolder, Type type)
        {
            if (type.IsGenericType)
            {
                // The regex removes the arity suffix, so List`1 becomes "List". Each argument's
                // name is then appended, giving "List_String".
                StringBuilder name = new StringBuilder(System.Text.RegularExpressions.Regex.Replace(type.GetGenericTypeDefinition().Name, @"\W\w*$", ""));
                foreach (Type a in type.GetGenericArguments())
                {
                    name.Append('_');
                    name.Append(a.Name);
                }
                return GetSubfolder(rootFolder, name.ToString());
            }
            return GetSubfolder(rootFolder, type.Name);
        }

        internal static DirectoryInfo GetSubfolder(DirectoryInfo rootFolder, string folderName)
        {
            // Reuses a folder matched by name pattern and creates it only when none is found.
            DirectoryInfo d = rootFolder.GetDirectories(folderName).FirstOrDefault();
            if (d == null)
                return rootFolder.CreateSubdirectory(folderName);
            return d;
        }
    }
}
