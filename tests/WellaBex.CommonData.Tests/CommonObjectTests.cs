using System;
using System.Collections.Generic;
using System.Linq;
using WellaBex.DataValidation;
using Xunit;

namespace WellaBex.CommonData.Tests
{
    /// <summary>
    /// Rules of the common objects: object type ids, user activity, paging and wrapping.
    /// </summary>
    public class CommonObjectTests
    {
        [Fact]
        public void ObjectTypeId_EqualsItsGuid_AndMapsKnownTypes()
        {
            Guid accountGuid = ObjectTypeID.AccountID;

            Assert.True(ObjectTypeID.AccountID.Equals(accountGuid));
            Assert.True(accountGuid == ObjectTypeID.AccountID);
            Assert.False(accountGuid != ObjectTypeID.AccountID);
            Assert.Equal(accountGuid.GetHashCode(), ObjectTypeID.AccountID.GetHashCode());
            Assert.Equal(ObjectTypeID.DashboardID, new ObjectTypeID(KnownObjectType.Dashboard));
            Assert.Equal(ObjectTypeID.SaleID, new ObjectTypeAttribute(KnownObjectType.Sale).ID);
            Assert.True(ObjectTypeID.Unknown.IsEmpty);
            Assert.Throws<NotImplementedException>(() => new ObjectTypeID((KnownObjectType)99));
            Assert.Throws<FormatException>(() => new ObjectTypeAttribute("not a guid"));
        }

        [Fact]
        public void LeadStatuses_StartWithNewAsEmptyId()
        {
            NameWithId[] statuses = ObjectTypeID.GetKnownLeadStatusID();

            Assert.Equal(new[] { "New", "Working", "Closed", "Converted" }, statuses.Select(s => s.Name));
            Assert.Equal(Guid.Empty, statuses[0].Id);
            Assert.Equal(ObjectTypeID.LeadStatusID_Converted, statuses[3].Id);
        }

        [Fact]
        public void User_IsActiveUnlessInactiveOrTerminated()
        {
            Assert.True(new CUser { Profile = "Manager" }.AssertIsActive());
            Assert.True(new CUser { Profile = "terminated" }.DetermineIsActive());
            Assert.False(new CUser { IsInactive = true }.AssertIsActive());

            Guid id = Guid.NewGuid();
            var terminated = new CUser { Id = id, Profile = CUser.Profile_Terminated };
            Assert.False(terminated.DetermineIsActive());
            Assert.Equal(id, Assert.Throws<UserTerminatedException>(() => terminated.AssertIsActive()).UserId);
        }

        [Fact]
        public void Paging_SkipsThenTakes()
        {
            IEnumerable<int> items = Enumerable.Range(1, 40);

            Assert.Equal(Enumerable.Range(21, 10), new PagingInfo { SkipRecords = 20, MaxRecords = 10 }.Apply(items));
            Assert.Equal(Enumerable.Range(1, 5), new PagingInfo { MaxRecords = 5 }.Apply(items.AsQueryable()));
            Assert.Same(items, new PagingInfo().Apply(items));
            Assert.False(new PagingInfo().HasValue);
            Assert.True(new PagingInfo { SkipRecords = 1 }.HasValue);
        }

        [Fact]
        public void Wrapping_NullStaysNull()
        {
            CUser user = null;
            Assert.Null(user.WrapCommon());
            Assert.Null(((IObjectWrapper<CUser>)null).Unwrap());

            var saved = new CUser { Id = Guid.NewGuid() };
            Assert.Same(saved, saved.WrapCommon().Unwrap());
        }

        [Fact]
        public void ObjectPermission_EmptyArgumentReadsAsNone()
        {
            var permission = new CObjectPermission { ArgumentId = null };
            Assert.Null(permission.ArgumentId);
            Assert.Equal(Guid.Empty, permission.Arguments.ArgumentId);

            Guid arg = Guid.NewGuid();
            permission.ArgumentId = arg;
            Assert.Equal(arg, permission.ArgumentId);
        }
    }
}
