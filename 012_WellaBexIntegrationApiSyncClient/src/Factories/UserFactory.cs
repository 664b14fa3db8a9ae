using System;
using WellaBex.CommonData;
using WellaBex.CommonData.DataFactory;
using WellaBex.CommonData.MetaData;

namespace WellaBex.Integration.ApiSyncClient.Factories
{
	[GCF.DefaultService(typeof(IUserFactory), true)]
	public class UserFactory : IUserFactory
	{
		/// <summary>
		/// A new worker is built on each access, so no state is kept between loads.
		/// </summary>
		private ApiSyncWorkerBase<global::WellaBex.Integration.ApiSyncClient.ApiObjects.ApiUser> worker
		{
			get { return new ApiSyncWorkerBase<global::WellaBex.Integration.ApiSyncClient.ApiObjects.ApiUser>("users", ""); }
		}

		/// <summary>
		/// Returns null when the service has no user with this id.
		/// </summary>
		public IObjectWrapper<CUser> Load(Guid id)
		{
			var user = worker.LoadFromDatabase(id);
			if (user != null)
			{
				return user.CommonData.WrapCommon();
			}
			return null;
		}
	}
}
