using System;
using System.IO;

namespace WellaBex
{
    /// <summary>
    /// A stream that hands every call on to the stream it holds and closes it with itself.
    /// </summary>
    public class StreamHolder : Stream
    {
        private readonly Stream _source;

        public StreamHolder(Stream source)
        {
            if (source == null)
                throw new ArgumentNullException("source");
            _source = source;
        }

        public Stream Source
        {
            get { return _source; }
        }

        public override bool CanRead { get { return _source.CanRead; } }
        public override bool CanSeek { get { return _source.CanSeek; } }
        public override bool CanWrite { get { return _source.CanWrite; } }
        public override long Length { get { return _source.Length; } }

        public override long Position
        {
            get { return _source.Position; }
            set { _source.Position = value; }
        }

        public override void Flush()
        {
            _source.Flush();
        }

        public override int Read(byte[] buffer, int offset, int count)
        {
            return _source.Read(buffer, offset, count);
        }

        public override long Seek(long offset, SeekOrigin origin)
        {
            return _source.Seek(offset, origin);
        }

        public override void SetLength(long value)
        {
            _source.SetLength(value);
        }

        public override void Write(byte[] buffer, int offset, int count)
        {
            _source.Write(buffer, offset, count);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
                _source.Dispose();
            base.Dispose(disposing);
        }
    }
}
