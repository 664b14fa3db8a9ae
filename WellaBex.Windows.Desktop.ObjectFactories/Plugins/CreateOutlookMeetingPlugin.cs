/*
 * Outlook plugin that displays the active meeting request. It takes the meeting request provider
 * from the service map's context parameters and asks it for the active request. The request goes
 * to a send-item worker from a newly created Outlook worker factory, which is disposed afterwards.
 * A missing provider or request is reported through the log service instead.
 */
using WellaBex.BusinessLayer;

using out_ = WellaBex.Integration.Outlook.OutlookSync;
using P = WellaBex.Plugins;

namespace WellaBex.Windows.Desktop.ObjectFactories.Plugins
{
    [DefaultService(true, FamilyType = typeof(P.IWellaBexPlugin))]
    public class CreateOutlookMeetingPlugin : OutlookPluginBase
    {
        public override void LaunchPlugin()
        {
            IMeetingRequestProvider provider;
            provider = GCF.ServiceMap.GetContextParameter<IMeetingRequestProvider>();
            if (provider != null)
            {
                var mr = provider.GetActiveMeetingRequest();
                if (mr != null)
                {
                    using (var factory = GCF.ServiceMap.CreateService<out_.IOutlookWorkerFactory>())
                    {
                        factory.SendItemWorker().DisplayMeetingRequest(mr, false, false);
                    }
                }
                else
                    GCF.LogService.ShowWarning("No valid meeting request");
            }
            else
                GCF.LogService.ShowException("IMeetingRequestProvider not configured");
        }
    }
}
