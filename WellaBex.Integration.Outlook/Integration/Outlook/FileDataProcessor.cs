/*
 * Wraps a FileData record as attachment data by forwarding its name and bytes, and converts
 * FileData sequences to FileInfo results through a converter service from GCF.ServiceMap.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.Serialization;
using WellaBex.CommonData;
using WellaBex.Integration.Outlook.OutlookSync.DataContracts;
using WellaBex.Integration.OutlookSync;
using WellaBex.Services;

namespace WellaBex.Integration.Outlook
{
    [Serializable]
    public class FileDataProcessor : IAttachmentData
    {
        /// <summary>
        /// Setters write straight through to this shared instance.
        /// </summary>
        private readonly FileData _data;
        public FileDataProcessor(FileData data)
        {
            _data = data;
        }

        public string FileName
        {
            get { return _data.FileName; }
            set{ _data.FileName = value; }
        }

        [DataMember]
        public byte[] FileBytes
        {
            get { return _data.FileBytes; }
            set{ _data.FileBytes = value; }
        }

        string IAttachmentData.FilePath
        {
            // Always null, because the wrapper exposes only a name and bytes.
            get { return null; }
        }
     
        /// <summary>
        /// This is a deferred iterator, so the null check and service creation run only when
        /// enumeration starts; null or empty input yields nothing.
        /// </summary>
        public static IEnumerable<FileInfo> GetFiles(IEnumerable<FileData> source)
        {
            if(source != null && source.Any())
            {
                // The converter is disposed when enumeration finishes or is abandoned early.
                using (var converter = GCF.ServiceMap.CreateService<IAttachmentConverterService>())
                {
                    foreach (var file in converter.AddRange((IEnumerable<IAttachmentData>)source, true))
                    {
                        yield return file;
                    }
                }
            }
        }
    }
}
