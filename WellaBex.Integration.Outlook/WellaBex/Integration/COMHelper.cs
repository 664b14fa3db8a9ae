/*
 * Late-bound helpers that read properties, call methods and set properties on COM objects through
 * Type.InvokeMember. Each call runs inside a logging instrumentation scope that reports only calls
 * taking at least half a millisecond. Most failures are logged and turned into a null or false
 * result; RunMethodEx can rethrow when asked, and the getters and method callers throw on a null
 * target. SetPropertyIfDifferent reads the current value first and writes only when it differs.
 * AddUserPropertyEx uses these helpers to find a user property or create one, trying several
 * argument lists for Add.
 */
using System;
using System.Globalization;
using System.Reflection;
using System.Runtime.InteropServices;

namespace WellaBex.Integration
{
    public static class ComHelper
    {
        /// <summary>
        /// Passed as the type argument in every Add attempt in AddUserPropertyEx.
        /// </summary>
        const int OlTextUserPropertyType = 1;

        public static object GetProperty(object o, string propName)
        {
            return GetProperty(o, propName, false);
        }

        public static void Release(object o)
        {
            int j = 0;
            if (o != null)
            {
                // NOTE we really don't need to call this more than once IF we are calling it correctly
                // But this has the benefit of <sigh> If the inc/dec is off then this code will 
                // handle releasing everything
                try
                {
                    // FinalReleaseComObject drops the wrapper's count to zero and returns the new
                    // count, so the loop normally ends after one call; j caps it at 100 passes. A
                    // non-COM argument throws, and the catch swallows that.
                    while (j++ < 100 && System.Runtime.InteropServices.Marshal.FinalReleaseComObject(o) != 0)
                    {
                        System.Runtime.InteropServices.Marshal.ReleaseComObject(o);
                    }
                }
                catch { }
            }

            // Counted and logged on every call, including when o is null.
            releaseCounter++;
            GCF.LogService.LogVerbose("Release counter: {0}", releaseCounter);
        }

        static int releaseCounter;

        public static object GetProperty(object o, string propName, bool ignoreFault)
        {
            if (o == null)
            {
                throw new ArgumentNullException("o");
            }
            // The scope is disposed on every exit, including the error return; instr can be null,
            // which is why it is checked before appending.
            using (var instr = GCF.LogService.GetInstrumentation(AlmostSilentInstrumentationParameters(), "get property {0}", propName))
            {
                try
                {
                    object v = o.GetType().InvokeMember(propName,
                        BindingFlags.GetProperty,
                        Type.DefaultBinder,
                        o,
                        null,
                        CultureInfo.InvariantCulture);
                    if (instr != null)
                    {
                        try
                        {
                            // Only plain non-null values are added to the log; COM objects
                            // returned as values are skipped.
                            if (v != null && !System.Runtime.InteropServices.Marshal.IsComObject(v))
                            {
                                string s = Convert.ToString(v, ComCulture);
                                if (s.Length > 0)
                                {
                                    // Long text is shortened for the log: a 40-character value
                                    // becomes its first 5 and last 5 characters plus "total len
                                    // 40".
                                    if (s.Length > 16)
                                    {
                                        s = string.Format(ComCulture, "'{0} ... {1}' - total len {2:#,##0}", s.Substring(0, 5), s.Substring(s.Length - 5), s.Length);
                                    }

                                    instr.AppendInfo(String.Format("={0}", s));
                                }
                            }
                        }
                        catch { }
                    }
                    return v;
                }
                catch (Exception ex)
                {
                    if (!ignoreFault)
                    {
                        string message = string.Format(ComCulture, "Getting property {0} ", propName);
                        // The EntryID lookup passes ignoreFault as true, and this check keeps a
                        // failed EntryID read from looking itself up again. A failed lookup
                        // returns null, leaving just " for " in the message.
                        if (propName != "EntryID")
                        {
                            try { message += " for " + GetProperty(o, "EntryID", true); }
                            catch { }
                        }
                        GCF.LogService.Log(ex, message);
                    }
                    // A failed read returns null, the same as a property whose value is null.
                    return null;
                }
            }
        }

        /// <summary>
        /// Current culture, used to format values for log text.
        /// </summary>
        static CultureInfo ComCulture { get { return CultureInfo.CurrentCulture; } }

        public static object RunMethod(object o, string methodName)
        {
            return RunMethodEx(o, methodName, false);
        }

        public static object RunMethodEx(object o, string methodName, bool throwException)
        {
            if (o == null)
            {
                throw new ArgumentNullException("o");
            }
            using (GCF.LogService.GetInstrumentation(AlmostSilentInstrumentationParameters(), "call {0}", methodName))
            {
                try
                {
                    return o.GetType().InvokeMember(methodName,
                            BindingFlags.InvokeMethod,
                            Type.DefaultBinder,
                            o,
                            null);
                }
                catch (Exception ex)
                {
                    HandleException(ex, methodName);
                    // With throwException set, the original exception from InvokeMember, often a
                    // TargetInvocationException, is rethrown after it has been logged.
                    if (throwException)
                    {
                        throw;
                    }
                    return null;
                }
            }
        }

        /// <summary>
        /// Unwraps TargetInvocationException to reach the COM error. One HRESULT is logged as
        /// information without the exception; every other exception is logged in full.
        /// </summary>
        static void HandleException(Exception ex, string methodName)
        {
            TargetInvocationException tie = ex as TargetInvocationException;
            if (tie != null)
            {
                ex = tie.InnerException ?? tie;
            }
            COMException ce = ex as COMException;
            if (ce != null && ce.ErrorCode == unchecked((int)0x80020009))
            {
                GCF.LogService.LogInformation("Unable to run method {0}", methodName);
            }
            else
            {
                GCF.LogService.Log(ex, String.Format("Running method {0} ", methodName));
            }
        }

        /// <summary>
        /// A call with no extra arguments binds to the two-argument overload, not this one.
        /// </summary>
        public static object RunMethod(object o, string methodName, params object[] parameters)
        {
            return RunMethodEx(o, methodName, false, parameters);
        }

        /// <summary>
        /// No null check, logging or catch; AddUserPropertyEx uses it so that a missing property is
        /// found without an error being logged.
        /// </summary>
        static object RunMethodExCore(object o, string methodName, params object[] parameters)
        {
            return o.GetType().InvokeMember(methodName,
                BindingFlags.InvokeMethod,
                Type.DefaultBinder,
                o,
                parameters);
        }

        public static object RunMethodEx(object o, string methodName, bool throwException, params object[] parameters)
        {
            if (o == null)
            {
                throw new ArgumentNullException("o");
            }
            using (GCF.LogService.GetInstrumentation(AlmostSilentInstrumentationParameters(), "call " + methodName + " %WITH%", parameters))
            {
                try
                {
                    return RunMethodExCore(o, methodName, parameters);
                }
                catch (Exception ex)
                {
                    HandleException(ex, methodName);
                    if (throwException)
                    {
                        throw;
                    }
                    return null;
                }
            }
        }

        static InstrumentationParameters AlmostSilentInstrumentationParameters()
        {
            // A new instance on each call: timings under 0.5 ms are dropped, and no start entry is
            // written.
            return new InstrumentationParameters { MinThreshold = TimeSpan.FromMilliseconds(0.5), IgnoreBelowThreshold = true, MarkStart = false };
        }

        enum CompareMode
        {
            Normal,
            IgnoreNonWord
        }

        /// <summary>
        /// Null becomes "". Normal turns each run of whitespace into one space and trims, so "
        /// a\n\tb " becomes "a b". IgnoreNonWord removes every non-word character, so "+1 (555)
        /// 12-34" becomes "15551234".
        /// </summary>
        static string GetValueToCompare(object v, CompareMode compareMode)
        {
            if (v == null)
            {
                return "";
            }
            else switch (compareMode)
            {
                    case CompareMode.Normal:
                        return System.Text.RegularExpressions.Regex.Replace(v.ToString(), @"\s+", " ", System.Text.RegularExpressions.RegexOptions.Singleline).Trim();
                    case CompareMode.IgnoreNonWord:
                        return System.Text.RegularExpressions.Regex.Replace(v.ToString(), @"\W+", "", System.Text.RegularExpressions.RegexOptions.Singleline);
                    default: throw new ArgumentException(compareMode.ToString(), "compareMode");
                }
        }

        public static bool SetPropertyIfDifferent(object o, string propName, object value)
        {
            return SetPropertyIfDifferent(o, o, propName, value);
        }

        /// <summary>
        /// The value is read from checkCurrentValueObject but written to o; the shorter overload
        /// passes the same object for both. Returns true only when a write was made.
        /// </summary>
        public static bool SetPropertyIfDifferent(object o, object checkCurrentValueObject, string propName, object value)
        {
            using (var i = GCF.LogService.GetInstrumentation(AlmostSilentInstrumentationParameters(), "set property {0} to {1} with check", propName, value))
            {
                Exception x = null;
                try
                {
                    object currentValue = checkCurrentValueObject.GetType().InvokeMember(propName,
                                BindingFlags.GetProperty,
                                Type.DefaultBinder,
                                checkCurrentValueObject,
                                null);
                    bool equal;
                    // If either side is a string, both are compared as text, ignoring case, so the
                    // number 5 and "5" count as equal. Names containing "Telephone" compare only
                    // their word characters, so differently punctuated numbers are not rewritten.
                    if (currentValue is string || value is string)
                    {
                        var cm = CompareMode.Normal;
                        if (propName.Contains("Telephone"))
                        {
                            cm = CompareMode.IgnoreNonWord;
                        }
                        equal = string.Equals(GetValueToCompare(currentValue, cm),
                            GetValueToCompare(value, cm),
                            StringComparison.CurrentCultureIgnoreCase);
                    }
                    else
                    {
                        // Otherwise the values are compared with object.Equals, so a boxed int 1
                        // and a boxed long 1 are unequal and cause a write.
                        equal = object.Equals(currentValue, value);
                    }
                    if (!equal)
                    {
                        o.GetType().InvokeMember(propName,
                            BindingFlags.SetProperty,
                            Type.DefaultBinder,
                            o,
                            new[] { value });
                        return true;
                    }
                    return false;
                }
                catch (COMException ce)
                {
                    // -2147352567 is unchecked((int)0x80020009), the same code HandleException
                    // treats as routine. It is logged once as a warning and returns false without
                    // an error entry.
                    if (ce.ErrorCode == -2147352567)
                    {
                        GCF.LogService.LogWarningOnce(String.Format("Method not supported: {0}::{1}", checkCurrentValueObject.GetType().FullName, propName));
                    }
                    else
                    {
                        x = ce;
                    }
                }
                catch (Exception ex) { x = ex; }
                if (x != null)
                {
                    GCF.LogService.Log(x, GCF.LogService.Format("Setting property {0} to {1}", propName, value ?? ""));
                }
                // A failure returns false, the same result as a value that was already equal.
                return false;
            }
        }

        public static object SetProperty(object o, string propName, object value)
        {
            if (o == null)
            {
                throw new ArgumentNullException("o");
            }
            using (GCF.LogService.GetInstrumentation(AlmostSilentInstrumentationParameters(), "set property {0} to {1}", propName, value))
            {
                try
                {
                    // Returns whatever InvokeMember gives for a property set, or null after
                    // logging a failure.
                    return o.GetType().InvokeMember(propName,
                            BindingFlags.SetProperty,
                            Type.DefaultBinder,
                            o,
                            new[] { value });
                }
                catch (Exception ex)
                {
                    GCF.LogService.Log(ex, GCF.LogService.Format("Setting property {0} to {1}", propName, value ?? ""));
                    return null;
                }
            }
        }

        /// <summary>
        /// Sets Value on the found or created user property, then releases it; if none is obtained,
        /// nothing is set. attemptAddFolderField is passed by reference so the caller keeps, across
        /// calls, the fact that the folder-field Add failed.
        /// </summary>
        public static void AddUserProperty(object properties, string idProp, string value, ref bool attemptAddFolderField)
        {
            var up = AddUserProperty2(properties, idProp, ref attemptAddFolderField);
            if (up != null)
            {
                SetProperty(up, "Value", value);
                Marshal.ReleaseComObject(up);
            }
        }

        internal static object AddUserProperty2(object properties, string idProp, ref bool attemptAddFolderField)
        {
            bool fieldAdded;
            return AddUserPropertyEx(properties, idProp, ref attemptAddFolderField, out fieldAdded);
        }

        public static object AddUserPropertyEx(object properties, string idProp, ref bool attemptAddFolderField, out bool fieldAdded)
        {
            object up;
            try
            {
                // Probes for an existing property through RunMethodExCore, so a missing one gives
                // null without an error being logged.
                up = RunMethodExCore(properties, "Item", idProp);
            }
            catch
            {
                up = null;
            }
            if (up == null)
            {
                // fieldAdded is true whenever the property was not found, even if every Add
                // attempt below returns null.
                fieldAdded = true;
                // Only this attempt passes true as the third argument; if it fails, the flag is
                // cleared so later calls skip straight to the fallbacks.
                if (attemptAddFolderField)
                {
                    up = RunMethod(properties, "Add", idProp, OlTextUserPropertyType, true, Type.Missing);
                    if (up == null)
                    {
                        attemptAddFolderField = false;
                    }
                }
                if (up == null)
                {
                    // Retries with shorter argument lists (four arguments with Type.Missing, then
                    // three, then two) and stops at the first non-null result. Each failed try is
                    // logged through HandleException.
                    up = RunMethod(properties, "Add", idProp, OlTextUserPropertyType, false, Type.Missing);
                    if (up == null)
                    {
                        up = RunMethod(properties, "Add", idProp, OlTextUserPropertyType, false);
                        if (up == null)
                        {
                            up = RunMethod(properties, "Add", idProp, OlTextUserPropertyType);
                        }
                    }
                }
            }
            else
            {
                fieldAdded = false;
            }
            return up;
        }
    }
}
