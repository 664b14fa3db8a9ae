/*
 * Object class codes. Only undefined (0) and appointment are named here.
 */
namespace WellaBex.Integration.Outlook
{
    public enum OlObjectClass
    {
        undefined = 0,
        olAppointment = 26
    }
}
