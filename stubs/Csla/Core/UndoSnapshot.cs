// Stand-in for CSLA .NET: the field snapshots behind n-level undo (no public CSLA name), written from this code's calls.
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;

namespace Csla.Core
{
    /// <summary>
    /// Takes and restores the values of an object's instance fields (all classes of its hierarchy).
    /// Fields marked [NotUndoable] or [NonSerialized] and delegate fields (event handlers) are left out.
    /// A field declared as an undoable type (a child object or child list) is not taken: the undo operation
    /// is passed on to the object it holds (an empty one is taken as empty).
    /// The values are kept as a serialized copy, as CSLA keeps its snapshot, so an object that the setters change
    /// in place comes back as it was. Within the copy, business objects (their undo is their own), delegates and
    /// objects of types that are not serializable stay the same objects.
    /// </summary>
    internal static class UndoSnapshot
    {
        private static readonly ConcurrentDictionary<Type, FieldInfo[]> FieldCache = new ConcurrentDictionary<Type, FieldInfo[]>();

        private static FieldInfo[] GetFields(Type type)
        {
            return FieldCache.GetOrAdd(type, t =>
            {
                var list = new List<FieldInfo>();
                for (var current = t; current != null && current != typeof(object); current = current.BaseType)
                {
                    foreach (var f in current.GetFields(BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.DeclaredOnly))
                    {
                        if (f.IsInitOnly && f.FieldType.IsValueType) continue;
                        if (f.IsNotSerialized) continue;
                        if (f.IsDefined(typeof(NotUndoableAttribute), false)) continue;
                        if (typeof(Delegate).IsAssignableFrom(f.FieldType)) continue;
                        list.Add(f);
                    }
                }
                return list.ToArray();
            });
        }

        private static bool IsChildField(FieldInfo f)
        {
            return typeof(IUndoableObject).IsAssignableFrom(f.FieldType);
        }

        /// <summary>Values of the undoable fields of obj (a copy, see above).</summary>
        public static Dictionary<FieldInfo, object> Take(object obj)
        {
            var fields = new List<FieldInfo>();
            foreach (var f in GetFields(obj.GetType()))
                if (!IsChildField(f)) fields.Add(f);
            var values = fields.ConvertAll(f => f.GetValue(obj)).ToArray();
            var kept = new KeepByReference();
            var context = new StreamingContext(StreamingContextStates.Clone, kept.Objects);
            using (var buffer = new MemoryStream())
            {
                new BinaryFormatter(kept, context).Serialize(buffer, values);
                buffer.Position = 0;
                values = (object[])new BinaryFormatter(null, context).Deserialize(buffer);
            }
            var state = new Dictionary<FieldInfo, object>();
            for (var i = 0; i < fields.Count; i++) state[fields[i]] = values[i];
            // a child field still empty (a list read on first use) is emptied again on undo
            foreach (var f in GetFields(obj.GetType()))
                if (IsChildField(f) && f.GetValue(obj) == null) state[f] = null;
            return state;
        }

        /// <summary>Writes the objects it stands for into the copy as references to the same objects.</summary>
        private sealed class KeepByReference : SurrogateSelector, ISerializationSurrogate
        {
            public readonly List<object> Objects = new List<object>();

            public override ISerializationSurrogate GetSurrogate(Type type, StreamingContext context, out ISurrogateSelector selector)
            {
                selector = this;
                if (!type.IsSerializable || typeof(Delegate).IsAssignableFrom(type) || typeof(IUndoableObject).IsAssignableFrom(type))
                    return this;
                selector = null;
                return null;
            }

            public void GetObjectData(object obj, SerializationInfo info, StreamingContext context)
            {
                info.SetType(typeof(SameObject));
                info.AddValue("Index", Objects.Count);
                Objects.Add(obj);
            }

            public object SetObjectData(object obj, SerializationInfo info, StreamingContext context, ISurrogateSelector selector)
            {
                throw new NotSupportedException();
            }
        }

        [Serializable]
        private sealed class SameObject : ISerializable, IObjectReference
        {
            private readonly int _index;

            private SameObject(SerializationInfo info, StreamingContext context) { _index = info.GetInt32("Index"); }

            public object GetRealObject(StreamingContext context) { return ((List<object>)context.Context)[_index]; }

            public void GetObjectData(SerializationInfo info, StreamingContext context) { throw new NotSupportedException(); }
        }

        /// <summary>Writes the values back.</summary>
        public static void Restore(object obj, Dictionary<FieldInfo, object> state)
        {
            foreach (var pair in state)
            {
                if (pair.Key.IsInitOnly) continue;
                pair.Key.SetValue(obj, pair.Value);
            }
        }

        /// <summary>The undoable objects held in the undoable fields of obj (children, child lists).</summary>
        public static IEnumerable<IUndoableObject> Children(object obj)
        {
            foreach (var f in GetFields(obj.GetType()))
            {
                if (!IsChildField(f)) continue;
                var child = f.GetValue(obj) as IUndoableObject;
                if (child != null && !ReferenceEquals(child, obj))
                    yield return child;
            }
        }
    }
}
