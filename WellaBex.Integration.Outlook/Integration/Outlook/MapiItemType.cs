/*
 * Integer codes for appointment, contact and task items, the same values as in olItemType.
 */
namespace WellaBex.Integration.Outlook
{
    public enum MapiItemType
    {
        olAppointmentItem = 1,
        olContactItem = 2,
        olTaskItem = 3
    }
}
