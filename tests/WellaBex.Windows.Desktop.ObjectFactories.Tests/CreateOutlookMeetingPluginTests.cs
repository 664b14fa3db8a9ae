using WellaBex.Integration.Outlook.OutlookSync.DataContracts;
using WellaBex.Windows.Desktop.ObjectFactories.Plugins;
using Xunit;

namespace WellaBex.Windows.Desktop.ObjectFactories.Tests
{
    /// <summary>
    /// Send Invites on an activity or meeting form: the open form puts its meeting request provider aside as a
    /// context parameter (TaskAppointmentsForm.MeetingRequestProvider), and the plugin asks it for the request.
    /// </summary>
    public class CreateOutlookMeetingPluginTests
    {
        private sealed class OpenForm : IMeetingRequestProvider
        {
            public bool Asked;

            public MeetingRequest GetActiveMeetingRequest()
            {
                Asked = true;
                return null;
            }
        }

        [Fact]
        public void SendInvites_AsksTheOpenFormForItsMeetingRequest()
        {
            var form = new OpenForm();
            using (GCF.ServiceMap.SetContextParameter<IMeetingRequestProvider>(form))
                new CreateOutlookMeetingPlugin().LaunchPlugin();

            Assert.True(form.Asked);
        }
    }
}
