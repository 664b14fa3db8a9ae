using System;
using System.IO;
using System.Net.Mail;
using System.Runtime.Serialization;

namespace WellaBex.Integration.Outlook.OutlookSync.DataContracts
{
    /// <summary>
    /// A file sent with an e-mail: its bytes when given, otherwise the file at FileName.
    /// </summary>
    [DataContract(Name = "FileData", Namespace = "http://schemas.datacontract.org/2004/07/WellaBex.Integration.Outlook")]
    public class FileData
    {
        public FileData()
        {
        }

        /// <summary>
        /// The file of an e-mail image or attachment: read from its path when it has one, else its bytes
        /// under its name.
        /// </summary>
        public FileData(WellaBex.CommonData.ImageData data)
        {
            FileName = string.IsNullOrEmpty(data.FilePath) ? data.FileName : data.FilePath;
            FileBytes = string.IsNullOrEmpty(data.FilePath) ? data.FileBytes : null;
        }

        [DataMember]
        public string FileName { get; set; }

        [DataMember]
        public byte[] FileBytes { get; set; }

        /// <summary>
        /// The content: the bytes held here, or else the file read from FileName.
        /// </summary>
        public Stream CreateContentStream()
        {
            return FileBytes != null ? new MemoryStream(FileBytes, false) : CreateContentStream(FileName);
        }

        /// <summary>
        /// The content of a file, read whole so that the file is not held open.
        /// </summary>
        public static Stream CreateContentStream(string path)
        {
            return new MemoryStream(File.ReadAllBytes(path), false);
        }

        /// <summary>
        /// A mail attachment named after the file (without its folder).
        /// </summary>
        public Attachment CreateAttachment()
        {
            return new Attachment(CreateContentStream(), Path.GetFileName(FileName));
        }
    }
}
