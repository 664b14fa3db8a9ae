// Stand-in for CSLA .NET: Csla.ReadOnlyBase(Of T), written from this code's calls.
using System;

namespace Csla
{
    /// <summary>Read-only business object of type T.</summary>
    [Serializable]
    public abstract class ReadOnlyBase<T> where T : ReadOnlyBase<T>
    {
        /// <summary>A deep copy of the object (through binary serialization).</summary>
        public virtual T Clone()
        {
            using (var buffer = new System.IO.MemoryStream())
            {
                var formatter = new System.Runtime.Serialization.Formatters.Binary.BinaryFormatter();
                formatter.Serialize(buffer, this);
                buffer.Position = 0;
                return (T)formatter.Deserialize(buffer);
            }
        }

        /// <summary>The object's id, used by ToString.</summary>
        protected virtual object GetIdValue()
        {
            return null;
        }

        public override string ToString()
        {
            var id = GetIdValue();
            return id == null ? base.ToString() : id.ToString();
        }
    }
}
