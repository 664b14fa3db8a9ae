using System;
using WellaBex.CommonData;
using WellaBex.CommonData.DataManagement;
using Xunit;

namespace WellaBex.BusinessLayer.Core.Tests
{
    /// <summary>
    /// Whether the signed-in user may edit or delete an account: global ownership, the
    /// restriction filter, direct and accountable ownership, and shared accounts under the
    /// explicit-shared-permission setting (database option 101).
    /// </summary>
    public class SessionOwnershipManagerTests
    {
        private readonly SecurityScenario scenario = new SecurityScenario("Individual");

        public SessionOwnershipManagerTests()
        {
            scenario.Restrictions.PermissionRestricted = PermissionRestricted.Some;
        }

        private void AllowAccountLevel(params Guid[] tokens)
        {
            foreach (var token in tokens)
                scenario.Allow(ObjectTypeID.AccountID, token);
        }

        [Fact]
        public void OwnerOfEverything_AndUnrestrictedFilter_Pass()
        {
            var all = new SecurityScenario("All");
            all.Restrictions.PermissionRestricted = PermissionRestricted.Some;
            Assert.Equal(CheckCanPerformAttemptResult.Success, all.Ownership().IsOwnerOfAccount(Guid.NewGuid(), OwnershipMode.Edit));

            scenario.Restrictions.PermissionRestricted = PermissionRestricted.Unrestricted;
            Assert.Equal(CheckCanPerformAttemptResult.Success, scenario.Ownership().IsOwnerOfAccount(Guid.NewGuid(), OwnershipMode.Delete));
        }

        [Fact]
        public void AccountOutsideTheFilter_IsRefused()
        {
            Assert.Equal(CheckCanPerformAttemptResult.NoAccess, scenario.Ownership().IsOwnerOfAccount(Guid.NewGuid(), OwnershipMode.Edit));
        }

        [Fact]
        public void OwnAccount_NeedsTheModuleRightOfTheMode()
        {
            AllowAccountLevel(ObjectPermissions.PERMISSION_MODULE_VISIBLE, ObjectPermissions.PERMISSION_MODULE_DATA_EDIT_OWN);
            var account = scenario.AddAccount(scenario.UserId);
            var manager = scenario.Ownership();

            Assert.Equal(CheckCanPerformAttemptResult.Success, manager.IsOwnerOfAccount(account, OwnershipMode.Edit));
            Assert.Equal(CheckCanPerformAttemptResult.Unknown, manager.IsOwnerOfAccount(account, OwnershipMode.Delete));
        }

        [Fact]
        public void AccountOfAnAccountableUser_CountsUnlessSharedPermissionsAreAlwaysRequired()
        {
            AllowAccountLevel(ObjectPermissions.PERMISSION_MODULE_VISIBLE, ObjectPermissions.PERMISSION_MODULE_DATA_EDIT_OWN);
            var member = Guid.NewGuid();
            scenario.Restrictions.AccountableUsers.Add(member);
            var account = scenario.AddAccount(member);

            Assert.Equal(CheckCanPerformAttemptResult.Success, scenario.Ownership().IsOwnerOfAccount(account, OwnershipMode.Edit));

            // Always: only the user's own accounts pass directly; others need the edit-shared right.
            scenario.Options.SetValue(101, "1");
            Assert.Equal(CheckCanPerformAttemptResult.Unknown, scenario.Ownership().IsOwnerOfAccount(account, OwnershipMode.Edit));
        }

        [Fact]
        public void SharedAccountOfSomeoneElse_FollowsItsSharedList()
        {
            AllowAccountLevel(ObjectPermissions.PERMISSION_MODULE_VISIBLE, ObjectPermissions.PERMISSION_MODULE_DATA_EDIT_OWN);
            var listed = scenario.AddAccount(Guid.NewGuid());
            var notListed = scenario.AddAccount(Guid.NewGuid());
            var markedShared = scenario.AddAccount(Guid.NewGuid(), isShared: true);
            var privateOne = scenario.AddAccount(Guid.NewGuid());
            scenario.Objects.Shared[listed.AccountId] = new SharedPermissionIds { Visible = new Ids(new[] { scenario.UserId }) };
            scenario.Objects.Shared[notListed.AccountId] = new SharedPermissionIds { Visible = new Ids(new[] { Guid.NewGuid() }) };
            var manager = scenario.Ownership();

            Assert.Equal(CheckCanPerformAttemptResult.Success, manager.IsOwnerOfAccount(listed, OwnershipMode.Edit));
            Assert.Equal(CheckCanPerformAttemptResult.NoAccess, manager.IsOwnerOfAccount(notListed, OwnershipMode.Edit));
            Assert.Equal(CheckCanPerformAttemptResult.Success, manager.IsOwnerOfAccount(markedShared, OwnershipMode.Edit));
            Assert.Equal(CheckCanPerformAttemptResult.NoAccess, manager.IsOwnerOfAccount(privateOne, OwnershipMode.Edit));
        }

        [Fact]
        public void OwnContact_NeedsTheContactModulesRight_NotTheAccountModules()
        {
            scenario.Allow(ObjectTypeID.ContactID, ObjectPermissions.PERMISSION_MODULE_VISIBLE);
            scenario.Allow(ObjectTypeID.ContactID, ObjectPermissions.PERMISSION_MODULE_DATA_EDIT_OWN);
            var contactId = Guid.NewGuid();
            scenario.Restrictions.Ids.Add(contactId);
            scenario.Objects.ContactOwner = scenario.UserId;

            Assert.Equal(CheckCanPerformAttemptResult.Success, scenario.Ownership().IsOwnerOfContact(contactId, OwnershipMode.Edit));
        }

        [Fact]
        public void IsOwner_ReportsMissingModuleAccess_AndTheParentAccountCause()
        {
            var account = scenario.AddAccount(scenario.UserId);
            scenario.Allow(ObjectTypeID.ContactID, ObjectPermissions.PERMISSION_MODULE_VISIBLE);

            CheckOwnerResult refused = scenario.Ownership().IsOwner(account, ObjectTypeID.AccountID, OwnershipMode.Edit);
            Assert.False(refused.Success);
            Assert.Equal(CheckCanPerformAttemptResult.FailedNoAccessToOperation, refused.DetailedResult);

            AllowAccountLevel(ObjectPermissions.PERMISSION_MODULE_VISIBLE, ObjectPermissions.PERMISSION_MODULE_DATA_EDIT_OWN);
            CheckOwnerResult granted = scenario.Ownership().IsOwner(account, ObjectTypeID.AccountID, OwnershipMode.Edit);
            Assert.True(granted.Success);
            Assert.Equal(CheckOwnerCause.OwnerOfParentAccount, granted.Cause);
        }
    }
}
