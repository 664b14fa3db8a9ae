/*
 * Sets one boolean named MAPI property on a mail item to false, always doing the work on an STA
 * thread. It goes through Redemption's SafeMailItem first, wrapping the given COM object when it
 * is not one already. If that throws, it logs the error and sets the same property through the
 * item's PropertyAccessor by late binding. Errors from the logging step and from the fallback are
 * swallowed rather than rethrown.
 */
using System;
using System.Threading;
using System.Runtime.InteropServices;

namespace WellaBex.Integration.Outlook
{
    public static class MapiHelper
    {
        public static void ResetTnef(object comMailObject)
        {
            // COM calls here need a single-threaded apartment, so a caller on any other apartment
            // gets the method re-run on a new STA thread. Join blocks until that thread finishes,
            // so the call still behaves synchronously for the caller.
            if (Thread.CurrentThread.GetApartmentState() != ApartmentState.STA)
            {
                Thread t = new Thread(() => ResetTnef(comMailObject));
                t.SetApartmentState(ApartmentState.STA);
                t.Start();
                t.Join();
                return;
            }
            try
            {
                Redemption.ISafeMailItem requester = comMailObject as Redemption.ISafeMailItem;
                // free is true only when the wrapper was created here, so only that wrapper is
                // released; an ISafeMailItem passed in by the caller is left alone.
                bool free = false;
                if (requester == null)
                {
                    requester = Redemption.RedemptionLoader.new_SafeMailItem();
                    requester.Item = comMailObject;
                    free = true;
                }

                const int PT_BOOLEAN = 0x000B;

                // Calculate the property tag
                int propTag = PT_BOOLEAN;
                // GetIDsFromNames turns the GUID plus numeric ID into a tag whose low 16 bits hold
                // the type; OR-ing in PT_BOOLEAN (0x000B) fills those bits.
                int tag = requester.GetIDsFromNames("{00062008-0000-0000-C000-000000000046}", 34178) | propTag;

                // Set the property
                requester[tag] = false;
                if (free)
                {
                    Marshal.ReleaseComObject(requester);
                }
            }
            catch (Exception x)
            {
                try
                {
                    global::GCF.LogService.Log(x, "Error occurred: thread apartment state {0}", Thread.CurrentThread.GetApartmentState());
                }
                catch { }
                try
                {
                    // The DASL name addresses the same property: 8582 is 34178 in hex, and 000B is
                    // PT_BOOLEAN.
                    object pa = comMailObject.GetType().InvokeMember("PropertyAccessor",
                        global::System.Reflection.BindingFlags.GetProperty,
                        global::System.Type.DefaultBinder,
                        comMailObject,
                        null);
                    pa.GetType().InvokeMember("SetProperty",
                        System.Reflection.BindingFlags.InvokeMethod,
                        System.Type.DefaultBinder,
                        pa,
                        new object[] { "http://schemas.microsoft.com/mapi/id/{00062008-0000-0000-C000-000000000046}/8582000B", false });
                    Marshal.ReleaseComObject(pa);
                }
                catch { }
            }
        }
    }
}
