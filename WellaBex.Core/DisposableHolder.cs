using System;

namespace WellaBex
{
    /// <summary>
    /// Holds a disposable Source. Wrap builds a second holder on top of this one (a reader over a
    /// stream, say); disposing that one disposes its own Source first and then this holder, so a
    /// chain is released in reverse order by one using block.
    /// </summary>
    public class DisposableHolder<T> : IDisposable
        where T : class, IDisposable
    {
        private readonly IDisposable _parent;
        private bool _disposed;

        public DisposableHolder(T source)
            : this(source, null)
        {
        }

        private DisposableHolder(T source, IDisposable parent)
        {
            Source = source;
            _parent = parent;
        }

        public T Source { get; private set; }

        public DisposableHolder<TResult> Wrap<TResult>(Func<T, TResult> factory)
            where TResult : class, IDisposable
        {
            if (factory == null)
                throw new ArgumentNullException("factory");
            return new DisposableHolder<TResult>(factory(Source), this);
        }

        public void Dispose()
        {
            if (_disposed)
                return;
            _disposed = true;
            try
            {
                if (Source != null)
                    Source.Dispose();
            }
            finally
            {
                if (_parent != null)
                    _parent.Dispose();
            }
        }
    }
}
