using System;
using WellaBex.CommonData;
using Xunit;

namespace WellaBex.BusinessLayer.Core.Tests
{
    /// <summary>
    /// Action and module permissions of the signed-in user, read from the entries of the user's
    /// access profile.
    /// </summary>
    public class SessionSecurityManagerTests
    {
        private static readonly Guid ImportData = PermittedAction.PERMISSION_MODULE_ACTION_ARG_IMPORTDATA;
        private static readonly Guid MassEmail = PermittedAction.PERMISSION_MODULE_ACTION_ARG_MASSEMAIL;

        private readonly SecurityScenario scenario = new SecurityScenario("Individual");

        [Fact]
        public void Admin_PassesActionsAndModulesItsProfileDoesNotGrant()
        {
            scenario.Allow(Guid.Empty, ImportData);
            var manager = scenario.SignIn(isAdmin: true);

            Assert.True(manager.IsAdmin());
            Assert.True(manager.HasAccessToAction(MassEmail));
            Assert.True(manager.HasAccessToModule(ObjectTypeID.AccountID, AccessPermissionLevels.Delete));
            // Asked not to assume admin rights, the admin is held to the profile like anyone else.
            Assert.False(manager.HasAccessToModule(ObjectTypeID.AccountID, true, AccessPermissionLevels.Visible));
        }

        [Fact]
        public void User_IsRefusedAnActionItsProfileDoesNotAllow()
        {
            scenario.Allow(Guid.Empty, ImportData);
            var manager = scenario.SignIn(isAdmin: false);

            Assert.True(manager.HasAccessToAction(ImportData));
            Assert.False(manager.HasAccessToAction(MassEmail));
            Assert.False(manager.IsActivityManager());
        }

        [Fact]
        public void ProfileWithoutEntries_AllowsEverything_NoProfileAllowsNothing()
        {
            Assert.True(scenario.SignIn(isAdmin: false).HasAccessToAction(MassEmail));

            var withoutProfile = scenario.SignIn(isAdmin: false, profile: "");
            Assert.False(withoutProfile.HasAccessToAction(MassEmail));
            Assert.False(withoutProfile.HasAccessToModule(ObjectTypeID.ContactID, AccessPermissionLevels.Visible));
        }

        [Fact]
        public void ModuleLevel_NeedsEveryTokenOfTheLevel()
        {
            scenario.Allow(ObjectTypeID.ContactID, ObjectPermissions.PERMISSION_MODULE_VISIBLE);
            var manager = scenario.SignIn(isAdmin: false);

            Assert.True(manager.HasAccessToModule(ObjectTypeID.ContactID, AccessPermissionLevels.Visible));
            Assert.False(manager.HasAccessToModule(ObjectTypeID.ContactID, AccessPermissionLevels.Edit));
            Assert.False(manager.HasAccessToModule(ObjectTypeID.AccountID, AccessPermissionLevels.Visible));

            scenario.Allow(ObjectTypeID.ContactID, ObjectPermissions.PERMISSION_MODULE_DATA_EDIT_OWN);
            Assert.True(scenario.SignIn(isAdmin: false).HasAccessToModule(ObjectTypeID.ContactID, AccessPermissionLevels.Edit));
        }

        [Fact]
        public void ModuleCheck_NotesFollowTheirParentModule_UnknownAndAttachmentsAreOpen()
        {
            scenario.Allow(ObjectTypeID.ContactID, ObjectPermissions.PERMISSION_MODULE_VISIBLE);
            var manager = scenario.SignIn(isAdmin: false);

            Assert.True(manager.HasAccessToModule(ObjectTypeID.ContactNotes, AccessPermissionLevels.Visible));
            Assert.False(manager.HasAccessToModule(ObjectTypeID.AccountNotes, AccessPermissionLevels.Visible));
            Assert.True(manager.HasAccessToModule(ObjectTypeID.Unknown, AccessPermissionLevels.Delete));
            Assert.True(manager.HasAccessToModule(ObjectTypeID.AttachmentID, AccessPermissionLevels.Delete));
        }

        [Fact]
        public void ProfileDataAccess_DecidesOwnershipOfEverything()
        {
            Assert.False(scenario.SignIn(isAdmin: false).IsOwnerOfAnything());
            Assert.True(new SecurityScenario("All").SignIn(isAdmin: false).IsOwnerOfAnything());
        }

        [Fact]
        public void NobodySignedIn_IsNotLoggedInAndHasNoActions()
        {
            var manager = scenario.SignIn(isAdmin: true);
            scenario.GlobalCache.CurrentUserId = Guid.Empty;

            Assert.False(manager.IsLoggedIn());
            Assert.False(manager.IsAdmin());
            Assert.False(manager.HasAccessToAction(MassEmail));
        }
    }
}
