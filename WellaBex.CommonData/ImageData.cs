using System;

namespace WellaBex.CommonData
{
    /// <summary>
    /// A file put into an e-mail (an attachment or an inline image): a path on disk, or the bytes
    /// themselves with the name to show. A value: a copy changed must be stored back.
    /// </summary>
    [Serializable]
    public struct ImageData
    {
        public string FilePath { get; set; }

        public byte[] FileBytes { get; set; }

        public string FileName { get; set; }
    }
}
