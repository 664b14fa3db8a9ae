/*
 * Hosts an object as a WCF service under a named address through the shared helper, always with
 * large-service mode switched on.
 */
using System;
using System.ServiceModel;
using System.ServiceModel.Description;
using System.ServiceModel.Channels;
using WellaBex.WCF;
using System.Security.Principal;

namespace WellaBex.Integration.Outlook
{
	public static class HostUtils
	{
		public static ServiceHost CreateServiceHost(string addressName, object hostedObject, params Type[] interfaces)
		{
			return WcfHelper.CreateService(hostedObject, addressName, new WcfServiceParameters { EnableLargeService = true }, interfaces);
		}
	}
}
