using System;
using System.Collections.Generic;
using System.Data;
using WellaBex.BusinessLayer.Services;
using WellaBex.CommonData;
using Xunit;

namespace WellaBex.BusinessLayer.Core.Tests
{
    /// <summary>
    /// Who may see a record: the users listed on an object's shared permissions, and the rows of
    /// a loaded table that the user's restriction filters let through.
    /// </summary>
    public class DataSecurityTests
    {
        [Fact]
        public void EditList_GrantsEditToAUserWhoIsAlreadyVisible()
        {
            var scenario = new SecurityScenario("Individual");
            Guid account = Guid.NewGuid(), user = Guid.NewGuid();
            scenario.Permissions.Items.Add(new CObjectPermission { Id = Guid.NewGuid(), ObjectId = account, PermissionId = ObjectTypeID.AccountID,
                ArgumentId = ObjectPermissions.PERMISSION_MODULE_VISIBLE, UserId = user, Enabled = ObjectPermissionMode.Allowed });
            var permissions = ObjectPermissions.ReadForObject(account, ObjectTypeID.AccountID, false);

            permissions.SetUserIdsHaveAccess(AccessPermissionLevels.Edit, new[] { user });

            Assert.Equal(new[] { user }, permissions.UserIdsHaveAccess(AccessPermissionLevels.Edit));
        }

        [Fact]
        public void RowsPassThroughAnUnrestrictedField_BesideARestrictedOne()
        {
            var table = new DataTable();
            table.Columns.Add("AccountId", typeof(Guid));
            table.Columns.Add("ContactId", typeof(Guid));
            var listed = Guid.NewGuid();
            table.Rows.Add(listed, Guid.NewGuid());
            table.Rows.Add(Guid.NewGuid(), Guid.NewGuid());
            var accounts = new FakeRestrictions { PermissionRestricted = PermissionRestricted.Some };
            accounts.Ids.Add(listed);
            var contacts = new FakeRestrictions { PermissionRestricted = PermissionRestricted.Unrestricted };

            new DataSecurityManager(null, null, null, null, null).RefineDataTable(table,
                new KeyValuePair<string, IPermissionRestrictions>("AccountId", accounts),
                new KeyValuePair<string, IPermissionRestrictions>("ContactId", contacts));

            Assert.Equal(2, table.Rows.Count);
        }
    }
}
