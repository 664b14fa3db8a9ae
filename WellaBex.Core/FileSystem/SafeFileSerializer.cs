using System;
using System.Collections.Generic;
using System.IO;

namespace WellaBex.FileSystem
{
    /// <summary>
    /// Writes a file safely: <see cref="Create"/> gives a stream on a temporary file beside the
    /// target, and Dispose replaces the target with it, so readers never see the file while it is
    /// being written. Paths added with <see cref="AddDuplicatePath"/> get a copy of the result.
    /// </summary>
    public class SafeFileSerializer : IDisposable
    {
        private readonly string _path;
        private readonly string _tempPath;
        private readonly List<string> _duplicatePaths = new List<string>();
        private FileStream _stream;

        public SafeFileSerializer(string path)
        {
            _path = Path.GetFullPath(path);
            _tempPath = _path + "." + Guid.NewGuid().ToString("N") + ".tmp";
        }

        public Stream Create()
        {
            string dir = Path.GetDirectoryName(_path);
            if (!Directory.Exists(dir))
                Directory.CreateDirectory(dir);
            _stream = new FileStream(_tempPath, FileMode.Create, FileAccess.ReadWrite, FileShare.None);
            return _stream;
        }

        public void AddDuplicatePath(string path)
        {
            _duplicatePaths.Add(path);
        }

        public void Dispose()
        {
            if (_stream == null)
                return;
            _stream.Dispose();
            _stream = null;
            if (File.Exists(_path))
                File.Delete(_path);
            File.Move(_tempPath, _path);
            foreach (string copy in _duplicatePaths)
            {
                string dir = Path.GetDirectoryName(Path.GetFullPath(copy));
                if (!Directory.Exists(dir))
                    Directory.CreateDirectory(dir);
                File.Copy(_path, copy, true);
            }
        }
    }
}
