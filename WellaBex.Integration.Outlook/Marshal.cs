using System;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;

namespace WellaBex
{
    /// <summary>
    /// The Marshal calls of this assembly's Outlook code. Where the Outlook objects are COM objects they go to
    /// System.Runtime.InteropServices.Marshal as before; where no COM is at hand (Mono), Outlook is an in-process
    /// class marked with its ProgId, found here by that ProgId, and its objects need no release.
    /// </summary>
    public static class Marshal
    {
        public static int ReleaseComObject(object o)
        {
            if (o != null && !System.Runtime.InteropServices.Marshal.IsComObject(o))
            {
                return 0;
            }
            return System.Runtime.InteropServices.Marshal.ReleaseComObject(o);
        }

        public static int FinalReleaseComObject(object o)
        {
            if (o != null && !System.Runtime.InteropServices.Marshal.IsComObject(o))
            {
                return 0;
            }
            return System.Runtime.InteropServices.Marshal.FinalReleaseComObject(o);
        }

        public static bool IsComObject(object o)
        {
            return System.Runtime.InteropServices.Marshal.IsComObject(o);
        }

        /// <summary>The running instance of progId: from COM's running object table, else the in-process class's.</summary>
        public static object GetActiveObject(string progId)
        {
            try
            {
                return System.Runtime.InteropServices.Marshal.GetActiveObject(progId);
            }
            catch (Exception ex) when (ex is NotImplementedException || ex is NotSupportedException || ex is PlatformNotSupportedException || ex is COMException)
            {
                var type = GetTypeFromProgID(progId);
                if (type == null)
                {
                    throw;
                }
                var active = type.GetMethod("GetActiveInstance", BindingFlags.Public | BindingFlags.Static, null, Type.EmptyTypes, null);
                return active != null ? active.Invoke(null, null) : Activator.CreateInstance(type);
            }
        }

        /// <summary>The registered COM class of progId, else a loaded or beside-the-program class carrying [ProgId(progId)].</summary>
        public static Type GetTypeFromProgID(string progId)
        {
            try
            {
                var t = Type.GetTypeFromProgID(progId);
                if (t != null)
                {
                    return t;
                }
            }
            catch (NotImplementedException)
            {
            }
            return FindProgIdClass(progId);
        }

        static Type FindProgIdClass(string progId)
        {
            Func<Assembly, Type> search = a =>
            {
                Type[] types;
                try { types = a.GetTypes(); }
                catch (ReflectionTypeLoadException ex) { types = ex.Types.Where(t => t != null).ToArray(); }
                return types.FirstOrDefault(t => t.IsClass && t.GetCustomAttributes(typeof(ProgIdAttribute), false)
                    .Cast<ProgIdAttribute>().Any(p => string.Equals(p.Value, progId, StringComparison.OrdinalIgnoreCase)));
            };
            foreach (var a in AppDomain.CurrentDomain.GetAssemblies().Where(a => !a.IsDynamic))
            {
                var t = search(a);
                if (t != null) return t;
            }
            // A ProgId "Outlook.Application" is served by Microsoft.Office.Interop.Outlook.dll beside the program.
            string library = "Microsoft.Office.Interop." + progId.Split('.')[0];
            try
            {
                return search(Assembly.Load(library));
            }
            catch (System.IO.FileNotFoundException)
            {
                return null;
            }
        }
    }
}
