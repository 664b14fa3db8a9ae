// Stand-in for CSLA .NET: Csla.NotUndoableAttribute, written from this code's calls.
using System;

namespace Csla
{
    /// <summary>Keeps a field out of n-level undo snapshots.</summary>
    [AttributeUsage(AttributeTargets.Field, AllowMultiple = false)]
    public sealed class NotUndoableAttribute : Attribute
    {
    }
}
