// Stand-in for CSLA .NET: Csla.RunLocalAttribute, written from this code's calls.
using System;

namespace Csla
{
    /// <summary>Marks a DataPortal_XYZ method to run on the client. This data portal always runs locally.</summary>
    [AttributeUsage(AttributeTargets.Method, AllowMultiple = false)]
    public sealed class RunLocalAttribute : Attribute
    {
    }
}
