// Stand-in for CSLA .NET: Csla.DataPortal, written from this code's calls.
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Runtime.ExceptionServices;

namespace Csla
{
    /// <summary>
    /// Local data portal: makes the object and calls its DataPortal_Create / DataPortal_Fetch / DataPortal_Delete
    /// method (public or not) whose parameter fits the criteria.
    /// </summary>
    public static class DataPortal
    {
        private const BindingFlags InstanceFlags = BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.DeclaredOnly;

        /// <summary>A new object made by DataPortal_Create(criteria); it is new and dirty.</summary>
        public static T Create<T>(object criteria)
        {
            return (T)DoCreate(typeof(T), criteria, true);
        }

        /// <summary>A new object made by DataPortal_Create() (or DataPortal_Create(Object) with Nothing).</summary>
        public static T Create<T>()
        {
            return (T)DoCreate(typeof(T), null, false);
        }

        /// <summary>An existing object loaded by DataPortal_Fetch(criteria); it is old and clean.</summary>
        public static T Fetch<T>(object criteria)
        {
            return (T)DoFetch(typeof(T), criteria, true);
        }

        /// <summary>An existing object loaded by DataPortal_Fetch() (or DataPortal_Fetch(Object) with Nothing).</summary>
        public static T Fetch<T>()
        {
            return (T)DoFetch(typeof(T), null, false);
        }

        /// <summary>Deletes an object by DataPortal_Delete(criteria) of the class the criteria belongs to.</summary>
        public static void Delete(object criteria)
        {
            if (criteria == null) throw new ArgumentNullException(nameof(criteria));
            var type = FindTypeForCriteria(criteria, "DataPortal_Delete");
            var obj = NewObject(type);
            Invoke(obj, "Delete", "DataPortal_Delete", criteria, true, true);
        }

        private static object DoCreate(Type type, object criteria, bool hasCriteria)
        {
            var obj = NewObject(type);
            bool called = Invoke(obj, "Create", "DataPortal_Create", criteria, hasCriteria, false);
            var bo = obj as Core.BusinessBase;
            if (bo != null)
            {
                bo.DataPortalMarkNew();
                if (!called) bo.ValidationRulesCheck();
            }
            return obj;
        }

        private static object DoFetch(Type type, object criteria, bool hasCriteria)
        {
            var obj = NewObject(type);
            Invoke(obj, "Fetch", "DataPortal_Fetch", criteria, hasCriteria, true);
            var bo = obj as Core.BusinessBase;
            if (bo != null) bo.DataPortalMarkOld();
            return obj;
        }

        private static object NewObject(Type type)
        {
            try
            {
                return Activator.CreateInstance(type, true);
            }
            catch (TargetInvocationException ex) when (ex.InnerException != null)
            {
                ExceptionDispatchInfo.Capture(ex.InnerException).Throw();
                throw;
            }
        }

        /// <summary>Calls the best-fitting method; returns False when there is none and required is False.</summary>
        private static bool Invoke(object obj, string operation, string methodName, object criteria, bool hasCriteria, bool required)
        {
            var method = FindMethod(obj.GetType(), methodName, criteria, hasCriteria);
            if (method == null)
            {
                if (required)
                    throw new MissingMethodException(obj.GetType().FullName + " has no " + methodName + " for criteria "
                        + (criteria == null ? "Nothing" : criteria.GetType().FullName));
                return false;
            }
            var bo = obj as Core.BusinessBase;
            if (bo != null) bo.DataPortalInvoke(new DataPortalEventArgs(operation, criteria));
            var args = method.GetParameters().Length == 0 ? new object[0] : new[] { criteria };
            try
            {
                method.Invoke(obj, args);
            }
            catch (TargetInvocationException ex) when (ex.InnerException != null)
            {
                ExceptionDispatchInfo.Capture(ex.InnerException).Throw();
            }
            return true;
        }

        private static readonly ConcurrentDictionary<Tuple<Type, string>, List<MethodInfo>> MethodCache
            = new ConcurrentDictionary<Tuple<Type, string>, List<MethodInfo>>();

        /// <summary>All instance methods of the name in the hierarchy, overridden ones once (the most derived).</summary>
        private static List<MethodInfo> GetMethods(Type type, string name)
        {
            return MethodCache.GetOrAdd(Tuple.Create(type, name), key => CollectMethods(key.Item1, key.Item2));
        }

        private static List<MethodInfo> CollectMethods(Type type, string name)
        {
            var result = new List<MethodInfo>();
            var seen = new HashSet<MethodInfo>();
            for (var t = type; t != null && t != typeof(object); t = t.BaseType)
            {
                foreach (var m in t.GetMethods(InstanceFlags))
                {
                    if (m.Name != name || m.IsGenericMethodDefinition) continue;
                    if (!seen.Add(m.GetBaseDefinition())) continue;
                    result.Add(m);
                }
            }
            return result;
        }

        internal static MethodInfo FindMethod(Type type, string name, object criteria, bool hasCriteria)
        {
            var all = GetMethods(type, name);
            // Methods the business classes declare come before the defaults of this library.
            var own = all.Where(m => m.DeclaringType.Assembly != typeof(DataPortal).Assembly).ToList();
            return Pick(own, criteria, hasCriteria) ?? Pick(all.Except(own).ToList(), criteria, hasCriteria);
        }

        private static MethodInfo Pick(List<MethodInfo> methods, object criteria, bool hasCriteria)
        {
            if (!hasCriteria)
            {
                var none = methods.FirstOrDefault(m => m.GetParameters().Length == 0);
                if (none != null) return none;
            }
            var single = methods.Where(m => m.GetParameters().Length == 1).ToList();
            if (criteria == null)
            {
                var takesNull = single.Where(m => AcceptsNull(m.GetParameters()[0].ParameterType)).ToList();
                var objectParam = takesNull.FirstOrDefault(m => m.GetParameters()[0].ParameterType == typeof(object));
                if (objectParam != null) return objectParam;
                if (takesNull.Count == 1) return takesNull[0];
                if (takesNull.Count > 1)
                    throw new AmbiguousMatchException("More than one " + takesNull[0].Name + " takes Nothing on " + takesNull[0].ReflectedType.FullName);
                return hasCriteria ? methods.FirstOrDefault(m => m.GetParameters().Length == 0) : null;
            }
            var fits = single.Where(m => m.GetParameters()[0].ParameterType.IsInstanceOfType(criteria)).ToList();
            if (fits.Count == 0) return null;
            // The most specific parameter type wins.
            return fits.OrderByDescending(m => Depth(m.GetParameters()[0].ParameterType)).First();
        }

        private static bool AcceptsNull(Type t)
        {
            return !t.IsValueType || Nullable.GetUnderlyingType(t) != null;
        }

        private static int Depth(Type t)
        {
            if (t.IsInterface) return 1;
            int depth = 0;
            for (var x = t; x != null; x = x.BaseType) depth++;
            return depth;
        }

        /// <summary>
        /// The business class a criteria object belongs to: the class it is nested in (or that class's
        /// enclosing classes); else the one class of the criteria's assembly with a fitting method.
        /// </summary>
        private static Type FindTypeForCriteria(object criteria, string methodName)
        {
            var ctype = criteria.GetType();
            for (var t = ctype.DeclaringType; t != null; t = t.DeclaringType)
                if (!t.IsAbstract && !t.ContainsGenericParameters && FindMethod(t, methodName, criteria, true) != null) return t;

            Type[] types;
            try { types = ctype.Assembly.GetTypes(); }
            catch (ReflectionTypeLoadException ex) { types = ex.Types.Where(t => t != null).ToArray(); }
            var matches = types.Where(t => t.IsClass && !t.IsAbstract && !t.ContainsGenericParameters)
                .Where(t => t.GetMethods(InstanceFlags).Any(m => m.Name == methodName && m.GetParameters().Length == 1
                    && m.GetParameters()[0].ParameterType != typeof(object)
                    && m.GetParameters()[0].ParameterType.IsInstanceOfType(criteria)))
                .ToList();
            if (matches.Count == 1) return matches[0];
            throw new InvalidOperationException("Cannot tell which class " + ctype.FullName + " deletes ("
                + (matches.Count == 0 ? "none has " : "several have ") + methodName + " for it).");
        }
    }
}
