/*
 * Serves attachment contents as bytes, streams or disk files, preferring in-memory bytes over the
 * file path. When an attachment has bytes but no usable file, ResolveFile writes them into a
 * per-instance temporary directory. GetFile and AddRange cache the resulting FileInfo by path,
 * with a flag marking files written here. Clear deletes only flagged files. Dispose hands the
 * temporary directory to a shared static followup, which re-queues directories it fails to delete
 * so that a later Dispatch or its finalizer can retry.
 */
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using WellaBex.CommonData;

namespace WellaBex.Services
{
	sealed class DefaultAttachmentServerFollowup : IDisposable
	{
		private readonly ConcurrentQueue<string> toDelete = new ConcurrentQueue<string>();
		public void Add(string tempPath)
		{
			toDelete.Enqueue(tempPath);
		}

		public void Dispatch()
		{

			// The bound is re-read each pass, so each failing path gets about two tries; e.g. one
			// locked directory gives count 1, bound 2, two failures, and it stays queued.
			for(int i = 0; i < toDelete.Count*2; i++)
			{
				string path;
				if(!toDelete.TryDequeue(out path)) return;
				try
				{
					Directory.Delete(path, true);
				}
				catch
				{
					toDelete.Enqueue(path);
				}
			}
		}

		public void Dispose()
		{
			Dispatch();
			// Finalization is suppressed only when the queue emptied, leaving the finalizer a last
			// try at leftovers.
			if (toDelete.Count == 0)
				GC.SuppressFinalize(this);
		}

		~DefaultAttachmentServerFollowup()
		{
			Dispatch();
		}
	}

	[DefaultService(typeof(IAttachmentConverterService), false)]
	public sealed class DefaultAttachmentConverterService : IAttachmentConverterService, IDisposable
	{
		string tempPath;
		/// <summary>
		/// Static, so queued directories outlive the instance that created them.
		/// </summary>
		static readonly DefaultAttachmentServerFollowup followUp = new DefaultAttachmentServerFollowup();
		#region IAttachmentConverterService Members

		public void Dispose()
		{
			if (!string.IsNullOrEmpty(tempPath))
			{
				followUp.Add(tempPath);
				followUp.Dispatch();
			}
		}

		public byte[] ReadAllBytes(IAttachmentData data)
		{
			if (data == null)
				throw new ArgumentNullException("data");
			if (data.FileBytes != null)
				return data.FileBytes;

			return FileServices.ReadAllBytes(data.FilePath);
		}

		public Stream Open(IAttachmentData data)
		{
			if (data == null)
				throw new ArgumentNullException("data");
			if (data.FileBytes != null)
				return new MemoryStream(data.FileBytes);

			// FileShare.ReadWrite allows opening a file that other handles are writing.
			return File.Open(data.FilePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite);
		}

		static string ResolvePath(IAttachmentData data)
		{
			return data.FilePath ?? data.FileName;
		}

		/// <summary>
		/// Keyed by resolved path ignoring case; the bool marks files this service wrote itself.
		/// </summary>
		readonly Dictionary<string, KeyValuePair<FileInfo, bool>> fileCache = new Dictionary<string, KeyValuePair<FileInfo, bool>>(StringComparer.InvariantCultureIgnoreCase);
		public void Clear()
		{
			foreach (var tuple in fileCache.Values)
			{
				if (tuple.Value && tuple.Key.Exists)
					tuple.Key.Delete();
			}
			fileCache.Clear();
		}

		public FileInfo GetFile(IAttachmentData attachment)
		{
			var path = ResolvePath(attachment);
			// A cached entry is returned without checking that the file still exists.
			if (fileCache.ContainsKey(path))
			{
				return fileCache[path].Key;
			}

			var file = ResolveFile(attachment);
			fileCache[path] = file;
			return file.Key;
		}

		KeyValuePair<FileInfo,bool> ResolveFile(IAttachmentData attachment)
		{
			string path = ResolvePath(attachment);
			Uri asURI;
			// A file: URI becomes a local path so the existence check below sees a real path.
			if (Uri.TryCreate(path, UriKind.Absolute, out asURI) && asURI.IsFile)
				path = asURI.LocalPath;
			bool wasWritten = false;
			if (attachment.FileBytes != null)
			{
				// if it doesn't have a path, or the path doesn't exits, write it to the temp path
				if (!path.Contains(Path.DirectorySeparatorChar) || !File.Exists(path))
				{
					if (attachment.FileBytes != null)
					{
						// Created once per instance by reserving a unique temp file name, deleting
						// it and reusing the name as a directory.
						if (string.IsNullOrEmpty(tempPath))
						{
							tempPath = Path.GetTempFileName();
							File.Delete(tempPath);
							Directory.CreateDirectory(tempPath);
						}
						path = Path.Combine(tempPath, Path.GetFileName(attachment.FileName));
						// A clashing name gets a random subdirectory so an earlier written file
						// isn't overwritten.
						if (File.Exists(path))
						{
							string subDir = Path.Combine(tempPath, Path.GetRandomFileName());
							Directory.CreateDirectory(subDir);
							path = Path.Combine(subDir, Path.GetFileName(attachment.FileName));
						}
						wasWritten = true;
						File.WriteAllBytes(path, attachment.FileBytes);
					}
				}
			}
			// When bytes exist but the path is an existing file, that file is returned unchanged
			// and unflagged.
			var info = new FileInfo(path);
			return new KeyValuePair<FileInfo, bool>(info, wasWritten);
		}

		public IEnumerable<FileInfo> AddRange(IEnumerable<IAttachmentData> attachments, bool autoClearCache)
		{
			foreach (IAttachmentData file in attachments)
			{
				var keyPair = ResolveFile(file);
				var fileInfo = keyPair.Key;
				if (fileInfo.Exists)
				{
					yield return fileInfo;
					// This runs only when the caller asks for the next item, so a written file is
					// deleted after the caller has handled it; missing files are skipped entirely.
					if (autoClearCache && keyPair.Value)
						fileInfo.Delete();
					else
						fileCache[ResolvePath(file)] = keyPair;
				}
			}
		}

		#endregion
	}
}
