/*
 * Disposable handle to one attachment, which can be saved to a file path or deleted.
 */
namespace WellaBex
{
    using System;

    public interface IAttachment : IDisposable
    {
        void Delete();
        void SaveTo(string filePath);

        bool IsInline { get; }

        string FileName { get; }
    }
}
