/*
 * Supplies engine information by resolving the IDbFactory service through GCF.GetService and
 * returning it as IDbEngineInfo.
 */
using System.Security.Permissions;
using WellaBex;

namespace WellaBex.DataLayer
{
	[DefaultService(typeof(IClassFactory<IDbEngineInfo>))]
	public class DbEngineInfoFactory : IClassFactory<IDbEngineInfo>
	{
		#region IClassFactory<IDbEngineInfo> Members

		public IDbEngineInfo Create()
		{
			IDbFactory svc;
			GCF.GetService(out svc);
			return svc;
		}
		#endregion
	}
}
