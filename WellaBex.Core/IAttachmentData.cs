namespace WellaBex.CommonData
{
    /// <summary>
    /// An attachment given either as bytes (FileBytes) or as a file on disk (FilePath); FileName
    /// names it when it is written out.
    /// </summary>
    public interface IAttachmentData
    {
        string FileName { get; }
        byte[] FileBytes { get; }
        string FilePath { get; }
    }
}
