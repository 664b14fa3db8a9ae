/*
 * Lets an item hand out its attachments as disposable IAttachment handles.
 */
namespace WellaBex
{
    public interface IAttachmentWrapper
    {
        IAttachment[] GetAttachments();
    }
}
