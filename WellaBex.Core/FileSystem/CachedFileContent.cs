/*
 * Holds the lines of a text file in memory and reports whether a given string contains any of
 * them, ignoring case. Contains calls Refresh at most once a minute. Refresh rereads the file only
 * when its last write time has changed, and drops the content when the file is missing.
 */
using System;
using System.IO;

namespace WellaBex.FileSystem
{
    //not thread safe
    public class CachedFileContent
    {
        private FileInfo fileInfo;
        private DateTime lastUpdateUtc;
        private string[] content;

        /// <summary>
        /// Starts at DateTime.MinValue, so the first Contains call refreshes again even though the
        /// constructor just did.
        /// </summary>
        private DateTime nextCheck;

        public CachedFileContent(string filePath)
        {
            this.fileInfo      = new FileInfo(filePath);
            this.Refresh();
        }

        private DateTime CurrentLastUpdate()
        {
            if (this.fileInfo.Exists)
                return this.fileInfo.LastWriteTimeUtc;
            else
                return DateTime.MinValue;
        }

        public bool Contains(string line)
        {
            return this.Contains(line, (Converter<string, string>)null);
        }

        public bool Contains(string line, Converter<string, string> convertValue)
        {
            if(line == null)
                throw new ArgumentNullException("line");

            if(DateTime.UtcNow > nextCheck)
            {
                this.Refresh();

                nextCheck = DateTime.UtcNow.AddMinutes(1);
            }

            var lines = this.content;

            if(lines != null)
            {
                foreach(var eachLine in lines)
                {
                    var val = convertValue == null ? eachLine : convertValue(eachLine);

                    // The argument is searched for each file line, not the reverse: a file line
                    // "abc" matches the argument "xxABCyy", and an empty file line matches any
                    // argument.
                    if(line.IndexOf(val, StringComparison.OrdinalIgnoreCase) >= 0)
                        return true;
                }
            }

            return false;
        }

        private void Refresh()
        {
            //cause fileInfo to update itself
            this.fileInfo.Refresh();

            //check if the buffer is different
            var currentUpdate = this.CurrentLastUpdate();

            if(currentUpdate != this.lastUpdateUtc)
            {
                //swap
                this.lastUpdateUtc = currentUpdate;

                // MinValue marks a missing file, so Contains then returns false for every input.
                if(currentUpdate == DateTime.MinValue)
                    this.content = null;
                else
                    this.content = File.ReadAllLines(this.fileInfo.FullName);
            }
        }
    }
}
