/*
 * Wraps Outlook COM objects that are reached only by late binding, where ComHelper reads
 * properties and calls methods by name, behind the attachment, save-strategy and
 * attachment-listing interfaces. GetAttachments hands back one AttachmentPlain per item, and each
 * one owns its COM reference until its Dispose releases it. The collection object itself is
 * released before the array is returned.
 */
using System.Collections.Generic;
using System.Runtime.InteropServices;
using WellaBex.Integration;

namespace WellaBex
{
    internal sealed class AttachmentPlain : IAttachment
    {
        /// <summary>
        /// The late-bound COM attachment this wrapper owns; every member reaches it through
        /// ComHelper by name, and Dispose releases it.
        /// </summary>
        private readonly object a;

        public AttachmentPlain(object comObject)
        {
            a = comObject;
        }

        public bool IsInline
        {
            get
            {
                // Reads a MAPI property through the PropertyAccessor, and a non-empty string
                // counts as inline. A missing accessor or any failure during the read gives false.
                var pa = ComHelper.GetProperty(a, "PropertyAccessor");
                if (pa != null)
                {
                    try
                    {
                        var s = ComHelper.RunMethod(pa, "GetProperty", "http://schemas.microsoft.com/mapi/proptag/0x3712001E") as string;
                        return !string.IsNullOrEmpty(s);
                    }
                    catch
                    {
                    }
                    finally
                    {
                        // The accessor is a separate COM reference, so it is released here on both
                        // the success path and the exception path.
                        Marshal.ReleaseComObject(pa);
                    }
                }

                return false;
            }
        }

        public void SaveTo(string filePath)
        {
            ComHelper.RunMethod(a, "SaveAsFile", filePath);
        }

        public void Delete()
        {
            ComHelper.RunMethod(a, "Delete");
        }

        public string FileName
        {
            get { return (string)ComHelper.GetProperty(a, "FileName"); }
        }

        public void Dispose()
        {
            Marshal.ReleaseComObject(a);
        }
    }

    /// <summary>
    /// Late-bound save strategy: Save invokes the item's Save method by name, and Dispose releases
    /// the wrapped object.
    /// </summary>
    internal class MailStrategyPlain : IComObjectStrategy
    {
        public void Save()
        {
            ComHelper.RunMethod(ComObject, "Save");
        }

        public object ComObject { get { return _comObject; } }

        public void Dispose()
        {
            Marshal.ReleaseComObject(_comObject);
        }

        public MailStrategyPlain(object comObject)
        {
            _comObject = comObject;
        }

        private readonly object _comObject;
    }

    internal class MailAttachmentWrapperPlain : IAttachmentWrapper
    {
        private readonly object _comObject;

        public object ComObject { get { return _comObject; } }

        public MailAttachmentWrapperPlain(object comObject)
        {
            _comObject = comObject;
        }

        public IAttachment[] GetAttachments()
        {
            var attachments = new List<IAttachment>();
            var comAttachments = GetProperty(_comObject, "Attachments");
            // COM collections are 1-based, so indexes run from Count down to 1. The returned array
            // therefore lists attachments in reverse of the collection's order, and each wrapper
            // takes ownership of its item.
            for (int ia = (int) GetProperty(comAttachments, "Count"); ia > 0; ia--)
            {
                var comAttachment = RunMethod(comAttachments, "Item", ia);
                attachments.Add(new AttachmentPlain(comAttachment));
            }
            // Only the collection reference is released here; each attachment reference stays
            // alive inside its AttachmentPlain until that wrapper is disposed.
            Marshal.ReleaseComObject(comAttachments);
            return attachments.ToArray();
        }

        private static object GetProperty(object source, string name)
        {
            return ComHelper.GetProperty(source, name);
        }

        private static object RunMethod(object source, string name, params object[] parameters)
        {
            return ComHelper.RunMethod(source, name, parameters);
        }
    }
}
