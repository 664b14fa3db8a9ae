// Stand-in for CSLA .NET: the field snapshots behind n-level undo (no public CSLA name), written from this code's calls.
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Reflection;

namespace Csla.Core
{
    /// <summary>
    /// Takes and restores the values of an object's instance fields (all classes of its hierarchy).
    /// Fields marked [NotUndoable] or [NonSerialized] and delegate fields (event handlers) are left out.
    /// A field declared as an undoable type (a child object or child list) is not taken: the undo operation
    /// is passed on to the object it holds.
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

        /// <summary>Values of the undoable fields of obj.</summary>
        public static Dictionary<FieldInfo, object> Take(object obj)
        {
            var state = new Dictionary<FieldInfo, object>();
            foreach (var f in GetFields(obj.GetType()))
                if (!IsChildField(f)) state[f] = f.GetValue(obj);
            return state;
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
