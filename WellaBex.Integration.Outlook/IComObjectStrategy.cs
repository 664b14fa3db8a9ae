/*
 * A disposable holder that exposes a raw COM object and can save it.
 */
using System;

namespace WellaBex
{
    public interface IComObjectStrategy : IDisposable
    {
        object ComObject { get; }
        void Save();
    }
}
