// Stand-in for the WellaBex server's file calls of IClientDataService: attachments (whole-file and chunked uploads by
// file name, downloads by file name, the information and chunks of an attachment by id), report files, error reports, the upload queue and the account deletion. Files
// are kept under the stand-in's data folder, one folder per server database.
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Globalization;
using System.IO;
using System.ServiceModel;
using WellaBex.Wcf.ServiceContracts;

namespace WellaBex.ServerStandIn
{
    public partial class ClientDataService
    {
        static readonly object fileLock = new object();

        static string Folder(Caller c, string name)
        {
            var d = Path.Combine(Options.Current.DataDir, "Server_" + c.Database, name);
            Directory.CreateDirectory(d);
            return d;
        }

        /// <summary>The attachment file NAME (a plain file name, no folders) in the server database's attachments folder.</summary>
        static string AttachmentPath(Caller c, string fileName)
        {
            var name = Path.GetFileName(fileName ?? "");
            if (name.Length == 0 || name != fileName) throw new FaultException("Bad attachment file name.");
            return Path.Combine(Folder(c, "Attachments"), name);
        }

        public bool IsAttachmentExist(string fileName)
        {
            return File.Exists(AttachmentPath(Caller.Require(), fileName));
        }

        public bool SetAttachmentFile(string fileName, byte[] fileData)
        {
            var path = AttachmentPath(Caller.Require(), fileName);
            lock (fileLock) File.WriteAllBytes(path, fileData ?? new byte[0]);
            return true;
        }

        /// <summary>Chunks go to NAME.part at their position; the closing call (no data, position 0) makes the file.</summary>
        public bool UploadAttachmentFile(string fileName, byte[] fileData, long filePosition)
        {
            var path = AttachmentPath(Caller.Require(), fileName);
            lock (fileLock)
            {
                if (fileData == null)
                {
                    if (!File.Exists(path + ".part")) return false;
                    if (File.Exists(path)) File.Delete(path);
                    File.Move(path + ".part", path);
                    return true;
                }
                using (var fs = new FileStream(path + ".part", FileMode.OpenOrCreate, FileAccess.Write))
                {
                    fs.Position = filePosition;
                    fs.Write(fileData, 0, fileData.Length);
                }
                return false;
            }
        }

        /// <summary>The whole file, or null when the server does not have it.</summary>
        public byte[] GetAttachmentFile(string fileName)
        {
            var path = AttachmentPath(Caller.Require(), fileName);
            lock (fileLock) return File.Exists(path) ? File.ReadAllBytes(path) : null;
        }

        public long GetAttachmentInfoLength(string fileName)
        {
            var path = AttachmentPath(Caller.Require(), fileName);
            return File.Exists(path) ? new FileInfo(path).Length : 0;
        }

        public byte[] GetAttachmentInfoChunk(string fileName, long pos, int length)
        {
            var path = AttachmentPath(Caller.Require(), fileName);
            using (var fs = File.OpenRead(path))
            {
                fs.Position = pos;
                var buffer = new byte[Math.Max(0, Math.Min(length, fs.Length - pos))];
                int read = fs.Read(buffer, 0, buffer.Length);
                if (read != buffer.Length) Array.Resize(ref buffer, read);
                return buffer;
            }
        }

        /// <summary>The uploaded file of attachment ID (the client names it ID_TYPE.csat, GZip-compressed), or null.</summary>
        static string AttachmentById(Caller c, Guid id)
        {
            var files = Directory.GetFiles(Folder(c, "Attachments"), id.ToString() + "_*.csat");
            Array.Sort(files, StringComparer.Ordinal);
            return files.Length > 0 ? files[0] : null;
        }

        /// <summary>What the server has of attachment ID: its length, GZip encoding and an HMAC hash of the file. An
        /// attachment not uploaded has length 0, so the client goes on to fetch it by name and says it is not there.</summary>
        public AttachmentInfo GetAttachmentInfo(Guid id)
        {
            var path = AttachmentById(Caller.Require(), id);
            if (path == null) return new AttachmentInfo { FileLen = 0, FullyUploaded = false };
            byte[] data;
            lock (fileLock) data = File.ReadAllBytes(path);
            var key = Guid.NewGuid().ToByteArray();
            using (var h = new System.Security.Cryptography.HMACSHA256(key))
                return new AttachmentInfo
                {
                    FileLen = data.Length, Encoding = FileEncoding.CompressedGZip, FullyUploaded = true,
                    HashMode = FileHashMode.HMAC, HashKey = key, FileHash = h.ComputeHash(data)
                };
        }

        public bool UploadAttachmentStart(AttachmentObject record, UploadAttachmentInfo info, byte[] data) { Caller.Require(); return true; }

        public bool UploadAttachmentChunk(Guid id, long position, byte[] data) { Caller.Require(); return true; }

        /// <summary>Up to 1 MB of attachment ID's file from POSITION; null past its end or when the server does not have it.</summary>
        public byte[] DownloadAttachmentChunk(Guid id, long position)
        {
            var path = AttachmentById(Caller.Require(), id);
            if (path == null) return null;
            lock (fileLock)
                using (var fs = File.OpenRead(path))
                {
                    if (position < 0 || position >= fs.Length) return null;
                    fs.Position = position;
                    var buffer = new byte[Math.Min(1024 * 1024, fs.Length - position)];
                    int read = fs.Read(buffer, 0, buffer.Length);
                    if (read != buffer.Length) Array.Resize(ref buffer, read);
                    return buffer;
                }
        }

        public FolderManifest[] GetFileManifests(string fileChapter) { Caller.Require(); return new FolderManifest[0]; }

        public FileDownloadResponse[] GetFileData(string fileChapter, FileDownloadManifest[] files, bool withContent) { Caller.Require(); return new FileDownloadResponse[0]; }

        /// <summary>No report files are published on this server.</summary>
        public byte[] GetFileContent(string fileChapter, FileDownloadManifest file) { Caller.Require(); return null; }

        /// <summary>The report goes to a text file (and its attachment beside it) in the data folder's ErrorReports.</summary>
        public void ReportError(UserInfo user, AppInfo appInfo, OSInfo osInfo, string errorReport, byte[] attachment)
        {
            var dir = Path.Combine(Options.Current.DataDir, "ErrorReports");
            Directory.CreateDirectory(dir);
            var name = Path.Combine(dir, DateTime.UtcNow.ToString("yyyyMMdd-HHmmss-fff", CultureInfo.InvariantCulture) + "-" + Guid.NewGuid().ToString("N").Substring(0, 6));
            File.WriteAllText(name + ".txt", string.Format(CultureInfo.InvariantCulture, "User: {0}{4}App: {1}{4}OS: {2}{4}{4}{3}{4}", user, appInfo, osInfo, errorReport, Environment.NewLine));
            if (attachment != null) File.WriteAllBytes(name + ".bin", attachment);
        }

        /// <summary>Uploads are taken at once here, so the stand-in's queue is always empty.</summary>
        public UploadQueueInfo[] GetUploadQueueInfo(Guid userId, Guid dbId, string filter) { Caller.Require(); return new UploadQueueInfo[0]; }

        /// <summary>Deletes the account on the server database, leaving its tombstone for the other clients.</summary>
        public bool DeleteAccount(Guid accountId)
        {
            var c = Caller.Require();
            var db = ServerDatabases.Get(c.Database);
            lock (db.Lock)
                using (var cn = new SqlConnection(db.ConnectionString))
                using (var cmd = cn.CreateCommand())
                {
                    cn.Open();
                    cmd.Parameters.AddWithValue("@AccountId", accountId);
                    cmd.CommandText = "DELETE FROM [Accounts] WHERE [AccountId] = @AccountId";
                    if (cmd.ExecuteNonQuery() == 0) return false;
                    cmd.CommandText = "INSERT INTO [Accounts_Tombstone] ([AccountId], [DeletionDate]) VALUES (@AccountId, GETUTCDATE())";
                    cmd.ExecuteNonQuery();
                    return true;
                }
        }

        /// <summary>Configuration changes are taken as they come; the server database's schema is the program's own.</summary>
        public void ProcessConfigChange(ConfigChangeDescriptor[] changes)
        {
            Caller.Require();
            Console.WriteLine("configuration changes: {0}", changes == null ? 0 : changes.Length);
        }
    }
}
