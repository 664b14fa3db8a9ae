using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;

namespace WellaBex
{
    /// <summary>
    /// File helpers shared by every layer.
    /// </summary>
    public static class FileServices
    {
        /// <summary>
        /// Characters Windows refuses in a file name, whatever the platform we run on says.
        /// </summary>
        private static readonly char[] invalidFileNameChars =
            Path.GetInvalidFileNameChars()
                .Concat(new[] { '<', '>', ':', '"', '/', '\\', '|', '?', '*' })
                .Concat(Enumerable.Range(0, 32).Select(i => (char)i))
                .Distinct()
                .ToArray();

        public static string MyDocumentsFolderPath
        {
            get { return Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments); }
        }

        /// <summary>
        /// Reads a whole file, also one that another program still holds open for writing.
        /// </summary>
        public static byte[] ReadAllBytes(string path)
        {
            if (path == null)
                throw new ArgumentNullException("path");
            using (var stream = new FileStream(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite | FileShare.Delete))
            {
                return ReadAllBytes(stream);
            }
        }

        /// <summary>
        /// Reads a stream from its current position to its end.
        /// </summary>
        public static byte[] ReadAllBytes(Stream stream)
        {
            if (stream == null)
                throw new ArgumentNullException("stream");
            using (var ms = new MemoryStream())
            {
                stream.CopyTo(ms);
                return ms.ToArray();
            }
        }

        public static string GetValidFileName(string fileName)
        {
            return GetValidFileName(fileName, '_');
        }

        /// <summary>
        /// Replaces every character a file name may not hold with <paramref name="replacement"/>;
        /// trailing dots and spaces, which Windows drops, are cut off.
        /// </summary>
        public static string GetValidFileName(string fileName, char replacement)
        {
            if (string.IsNullOrEmpty(fileName))
                return fileName;
            var chars = fileName.ToCharArray();
            for (int i = 0; i < chars.Length; i++)
            {
                if (Array.IndexOf(invalidFileNameChars, chars[i]) >= 0)
                    chars[i] = replacement;
            }
            return new string(chars).TrimEnd('.', ' ');
        }

        /// <summary>
        /// Creates a new, uniquely named file beside the file <paramref name="filePath"/> (in its
        /// folder) and returns its path with the stream open for writing; the caller disposes the stream.
        /// </summary>
        public static KeyValuePair<string, FileStream> CreateTempFile(string filePath)
        {
            string folder = string.IsNullOrEmpty(filePath) ? null : Path.GetDirectoryName(filePath);
            if (string.IsNullOrEmpty(folder))
                folder = Path.GetTempPath();
            Directory.CreateDirectory(folder);
            while (true)
            {
                string path = Path.Combine(folder, Guid.NewGuid().ToString("N") + ".tmp");
                try
                {
                    // CreateNew fails if the name exists, so two callers never share a file.
                    var stream = new FileStream(path, FileMode.CreateNew, FileAccess.ReadWrite, FileShare.Read);
                    return new KeyValuePair<string, FileStream>(path, stream);
                }
                catch (IOException)
                {
                    if (File.Exists(path))
                        continue;
                    throw;
                }
            }
        }

        /// <summary>
        /// The file: URI of a local or UNC path, as it is written in HTML.
        /// </summary>
        public static string FormatFileUri(string path)
        {
            if (string.IsNullOrEmpty(path))
                return path;
            return new Uri(Path.GetFullPath(path)).AbsoluteUri;
        }

        private static readonly Regex urlAttribute = new Regex(
            @"(?<pre>\b(?:src|href|background)\s*=\s*)(?<q>[""']?)(?<url>[^""'\s>]+)\k<q>",
            RegexOptions.IgnoreCase | RegexOptions.Compiled);

        /// <summary>
        /// Points every src/href/background in the HTML whose target is the file
        /// <paramref name="fileName"/> (by its name, in any folder or as a file: URI) at
        /// <paramref name="replacement"/>; other references stay as they are.
        /// </summary>
        public static string ReplaceFileUrls(string html, string fileName, string replacement)
        {
            if (string.IsNullOrEmpty(html) || string.IsNullOrEmpty(fileName))
                return html;
            string wanted = Path.GetFileName(fileName);
            return urlAttribute.Replace(html, m =>
            {
                string url = m.Groups["url"].Value;
                if (url.StartsWith("cid:", StringComparison.OrdinalIgnoreCase))
                    return m.Value;
                string decoded = Uri.UnescapeDataString(url);
                int cut = Math.Max(decoded.LastIndexOf('/'), decoded.LastIndexOf('\\'));
                string name = cut >= 0 ? decoded.Substring(cut + 1) : decoded;
                if (!string.Equals(name, wanted, StringComparison.OrdinalIgnoreCase))
                    return m.Value;
                string q = m.Groups["q"].Value;
                if (q.Length == 0)
                    q = "\"";
                return m.Groups["pre"].Value + q + replacement + q;
            });
        }

        /// <summary>
        /// True when the new content differs from the old one (or there was no old content).
        /// </summary>
        public static bool HasChanged(byte[] oldContent, byte[] newContent)
        {
            if (oldContent == null || newContent == null)
                return !ReferenceEquals(oldContent, newContent);
            if (oldContent.Length != newContent.Length)
                return true;
            for (int i = 0; i < oldContent.Length; i++)
            {
                if (oldContent[i] != newContent[i])
                    return true;
            }
            return false;
        }
    }
}
