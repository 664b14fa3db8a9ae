/*
 * Holds one Ids set of user ids for each of the four access levels: Visible, Create, Edit and
 * Delete. GetIds and SetIds accept exactly those four values, aliases included (Write is Edit, 8),
 * and throw ArgumentOutOfRangeException for None or a combination such as View_Edit_Delete (25).
 * ResolvePermissions flattens the sets into permission-argument and user pairs, and SetFlag edits
 * one level. Being a struct, it must be changed through a variable: SetFlag on a copy returned by
 * a property changes only that copy.
 */
using System;
using System.Collections.Generic;
using System.Linq;

using WellaBex.CommonData;

namespace WellaBex.BusinessLayer
{
    [Serializable]
    public struct SharedPermissionIds : IEquatable<SharedPermissionIds>
    {
        public Ids Visible { get; set; }
        public Ids Create { get; set; }
        public Ids Edit { get; set; }
        public Ids Delete { get; set; }

        /// <summary>
        /// Equal only when all four level sets compare equal through Ids.Equals.
        /// </summary>
        public bool Equals(SharedPermissionIds other)
        {
            return Create.Equals(other.Create) && Delete.Equals(other.Delete) && Edit.Equals(other.Edit) && Visible.Equals(other.Visible);
        }
        /// <summary>
        /// Yields nothing for an unset level. Otherwise it yields each argument Guid of the level
        /// paired with each user, grouped by argument. For example, 2 arguments and 3 users give 6
        /// entries.
        /// </summary>
        IEnumerable<CObjectPermissionArgument> ResolvePermissions(Ids ids, AccessPermissionLevels level)
        {
            if (ids.HasValue == false)
                yield break;

            foreach (var p in ObjectPermissions.ResolvePermissionLevels(level))
            {
                foreach (var i in ids.Values)
                {
                    yield return new CObjectPermissionArgument
                    {
                        ArgumentId = p,
                        UserId = i
                    };
                }
            }
        }
        /// <summary>
        /// True as soon as any level has a value, checked in the order of AllPermissionLevels.
        /// </summary>
        public bool HasValue
        {
            get
            {
                foreach (var level in AllPermissionLevels)
                {
                    if (GetIds(level).HasValue == true)
                        return true;
                }

                return false;
            }
        }
        /// <summary>
        /// These are exactly the four levels that GetIds accepts, and their order is the order of
        /// output for ResolvePermissions.
        /// </summary>
        public static IEnumerable<AccessPermissionLevels> AllPermissionLevels
        {
            get
            {
                yield return AccessPermissionLevels.Visible;
                yield return AccessPermissionLevels.Create;
                yield return AccessPermissionLevels.Edit;
                yield return AccessPermissionLevels.Delete;
            }
        }
        public IEnumerable<CObjectPermissionArgument> ResolvePermissions()
        {
            foreach (var level in AllPermissionLevels)
            {
                foreach (var i in ResolvePermissions(GetIds(level), level))
                {
                    yield return i;
                }
            }

            yield break;
        }
        /// <summary>
        /// Three states: null when the level is unset, otherwise whether the id is in that level's
        /// set.
        /// </summary>
        public bool? GetFlagNullable(Guid id, AccessPermissionLevels flag)
        {
            var ids = GetIds(flag);
            if (ids.HasValue == false)
                return null;

            return ids.Values.Contains(id);
        }

        /// <summary>
        /// An invalid level throws in GetIds before any change. Otherwise the Ids returned by
        /// Assign or Remove is stored back into the level.
        /// </summary>
        public void SetFlag(Guid id, AccessPermissionLevels flag, bool state)
        {
            var ids = GetIds(flag);
            if (state == true)
                SetIds(flag, ids.Assign(id));
            else
                SetIds(flag, ids.Remove(id));
        }
        public Ids GetIds(AccessPermissionLevels flag)
        {
            switch (flag)
            {
                case AccessPermissionLevels.Create: return this.Create;
                case AccessPermissionLevels.Delete: return this.Delete;
                case AccessPermissionLevels.Edit: return this.Edit;
                case AccessPermissionLevels.Visible: return this.Visible;
                default: throw new ArgumentOutOfRangeException();
            }
        }
        public void SetIds(AccessPermissionLevels flag, Ids value)
        {
            switch (flag)
            {
                case AccessPermissionLevels.Create: this.Create = value; return;
                case AccessPermissionLevels.Delete: this.Delete = value; return;
                case AccessPermissionLevels.Edit: this.Edit = value; return;
                case AccessPermissionLevels.Visible: this.Visible = value; return;
                default: throw new ArgumentOutOfRangeException();
            }
        }
    }
}
