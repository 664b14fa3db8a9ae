/*
 * Declares a single call that returns the currently active meeting request.
 */
using WellaBex.Integration.Outlook.OutlookSync.DataContracts;

namespace WellaBex.Windows.Desktop.ObjectFactories.Plugins
{
    public interface IMeetingRequestProvider
    {
        MeetingRequest GetActiveMeetingRequest();
    }
}
