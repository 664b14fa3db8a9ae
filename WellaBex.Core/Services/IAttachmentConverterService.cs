/*
 * Turns attachment data into bytes, streams or files. It is disposable, keeps a cache that Clear
 * empties, and its AddRange takes an autoClearCache flag.
 */
using System;
using System.Collections.Generic;
using System.IO;
using WellaBex.CommonData;

namespace WellaBex.Services
{
    public interface IAttachmentConverterService : IDisposable
    {
        byte[] ReadAllBytes(IAttachmentData data);
        Stream Open(IAttachmentData data);
        void Clear();
        FileInfo GetFile(IAttachmentData attachment);
        IEnumerable<FileInfo> AddRange(IEnumerable<IAttachmentData> attachments, bool autoClearCache);
    }
}
