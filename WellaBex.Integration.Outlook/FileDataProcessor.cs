/*
 * Adapts FileData contracts to IAttachmentData and turns a set of them into files on disk through
 * an attachment converter service; FileName and FileBytes read and write the wrapped object.
 */
using System;
using System.Collections.Generic;
using System.IO;
using WellaBex.CommonData;
using System.Linq;
using WellaBex.Services;

namespace WellaBex.Integration.Outlook
{
	/// <summary>
	/// Wrapper around FileData object to convert it to FileInfo on the fly if needed 
	/// </summary>
	[Serializable]
	public class FileDataProcessor : IAttachmentData
	{
		private readonly OutlookSync.DataContracts.FileData _data;

		public FileDataProcessor(OutlookSync.DataContracts.FileData data)
		{
			this._data = data;
		}

		public string FileName
		{
			get
			{
				return _data.FileName;
			}
			set
			{
				_data.FileName = value;
			}
		}

		[System.Runtime.Serialization.DataMember]
		public byte[] FileBytes
		{
			get
			{
				return _data.FileBytes;
			}
			set
			{
				_data.FileBytes = value;
			}
		}

		string IAttachmentData.FilePath
		{
			get { return null; }			// gets converted to file anyway
		}

		/// <summary>
		/// Yields nothing for a null or empty source. Because this is an iterator, the converter
		/// service is created only when enumeration starts, and it is disposed when enumeration
		/// ends or the enumerator is disposed.
		/// </summary>
		public static IEnumerable<FileInfo> GetFiles(IEnumerable<OutlookSync.DataContracts.FileData> source)
		{
			if (source != null && source.Any())
			{
				using (var converter = GCF.ServiceMap.CreateService<IAttachmentConverterService>())
				{
					foreach (var each in converter.AddRange(source.Select(f => (IAttachmentData)new FileDataProcessor(f)), true))
					{
						yield return each;
					}
				}
			}
		}
	}
}
