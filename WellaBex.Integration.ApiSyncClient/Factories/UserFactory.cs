using System;
using System.Linq;
using WellaBex.CommonData;
using WellaBex.CommonData.DataFactory;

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

		/// <summary>
		/// The first user with this user name, or null.
		/// </summary>
		public IObjectWrapper<CUser> LoadByUserName(string name)
		{
			var user = worker.Query(ApiReader.BuildFilter("UserName eq {0}", name)).FirstOrDefault();
			return user == null ? null : user.CommonData.WrapCommon();
		}

		public IObjectWrapper<CUser> CreateStub(Guid id)
		{
			return new CUser { Id = id }.WrapCommon();
		}

		/// <summary>
		/// The web service hands out no data records.
		/// </summary>
		public IObjectWrapper<CUser> LoadFromDataRecord(System.Data.IDataRecord record)
		{
			throw new NotSupportedException();
		}

		/// <summary>
		/// Users are not written through the web service.
		/// </summary>
		public ValidationResult Save(IObjectWrapper<CUser> value)
		{
			throw new NotSupportedException();
		}

		public ValidationResult Insert(IObjectWrapper<CUser> value)
		{
			throw new NotSupportedException();
		}
	}
}
