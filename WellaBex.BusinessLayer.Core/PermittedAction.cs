/*
 * Wraps a Guid as a typed permission identifier and publishes a fixed set of named instances for
 * module actions. Instances compare, hash and print purely by their Guid. They also convert
 * implicitly to and from Guid, so they can be passed where a Guid is expected and a raw Guid can
 * be compared against them.
 */
using System;

namespace WellaBex.BusinessLayer
{
    [Serializable]
    public struct PermittedAction
    {
        /// <summary>
        /// The only state, and every member reads it, so two instances holding the same Guid are
        /// indistinguishable.
        /// </summary>
        private readonly Guid value;

        #region Permissions

        #region Permission Action Members

        /// <summary>
        /// Each field is told apart only by its Guid literal. Changing one changes what it equals
        /// and how it hashes, and two fields given the same literal would be equal.
        /// </summary>
        public static readonly PermittedAction PERMISSION_MODULE_ACTION_ARG_GROUPEDIT = new PermittedAction(new Guid("D3F505E1-D2AA-4D5B-987A-2BCDD75549DF"));                        //Edit Group
        public static readonly PermittedAction PERMISSION_MODULE_ACTION_ARG_EXPORTTOEXCEL = new PermittedAction(new Guid("1A5FBCB3-B976-4589-9D3E-971EA82CFDEF"));               //Export To Excel
        public static readonly PermittedAction PERMISSION_MODULE_ACTION_ARG_ACTIVITYMANAGER = new PermittedAction(new Guid("36A74DAA-0BBF-437A-89DC-34B46F7116A7"));           //Activity Manager
        public static readonly PermittedAction PERMISSION_MODULE_ACTION_ARG_SALESPERSON = new PermittedAction(new Guid("BA26FF29-6872-4911-AD48-914E3AE57460"));                //Salesperson
        public static readonly PermittedAction PERMISSION_MODULE_ACTION_ARG_LEADMANAGER = new PermittedAction(new Guid("29284002-7310-4931-B5BC-9D7B5D62AE3A"));                 //Lead Manager
        public static readonly PermittedAction PERMISSION_MODULE_ACTION_ARG_IMPORTDATA = new PermittedAction(new Guid("729130D7-AC24-4569-90C5-D850C5CFAAA8"));                  //Import Data
        public static readonly PermittedAction PERMISSION_MODULE_ACTION_ARG_IMPORTPRODUCTS = new PermittedAction(new Guid("886FB1E9-B717-4431-9AC6-D8391CA03A6A"));               //Import Products
        public static readonly PermittedAction PERMISSION_MODULE_ACTION_ARG_MANAGEPRODUCTS = new PermittedAction(new Guid("705F564A-6440-4EAC-8983-0B5D1B494CB3"));               //Manage Products
        public static readonly PermittedAction PERMISSION_MODULE_ACTION_ARG_MASSEMAIL = new PermittedAction(new Guid("BE2EA211-73F4-419E-9276-EBDE30967524"));                    //Mass Email
        public static readonly PermittedAction PERMISSION_MODULE_ACTION_ARG_MAILMERGE = new PermittedAction(new Guid("496816D1-C8FA-4879-B4DE-A782EB375898"));                     //Mail Merge
        public static readonly PermittedAction PERMISSION_MODULE_ACTION_ARG_PRINTLABELS = new PermittedAction(new Guid("16EDC9C4-3644-493E-82B2-720AB5BDD5DF"));                  //Print Labels
        public static readonly PermittedAction PERMISSION_MODULE_ACTION_ARG_PRINT = new PermittedAction(new Guid("240593E6-1E62-4D1D-8BA5-4639E91F9882"));                       //Print
        public static readonly PermittedAction PERMISSION_MODULE_ACTION_ARG_EXCELREPORT = new PermittedAction(new Guid("CE9BDF2C-959E-414F-87B3-2E77B70B5814"));                  //Excel Report
        public static readonly PermittedAction PERMISSION_MODULE_ACTION_ARG_ACCOUNTOWNERMANAGER = new PermittedAction(new Guid("9E0F449E-D775-4516-852A-2514B8E20240"));          //Account Owner Manager
        public static readonly PermittedAction PERMISSION_MODULE_ACTION_ARG_SUPER_USER = new PermittedAction(new Guid("F56A2A3F-847B-4C66-8532-10B97F34CC4B"));                   //Supervise users and groups (read by BusinessLayer User)

        #endregion

        #endregion

        /// <summary>
        /// Uses the Guid's own hash so a PermittedAction and the bare Guid it wraps hash alike,
        /// matching Equals, which treats them as equal.
        /// </summary>
        public override int GetHashCode()
        {
            return value.GetHashCode();
        }

        public override bool Equals(object obj)
        {
            // A boxed Guid counts as equal when it matches the wrapped value, so Equals is not
            // limited to PermittedAction; anything else, including null, gives false.
            if (obj is Guid)
            {
                Guid guid = (Guid)obj;
                return guid.Equals(value);
            }
            else if (obj is PermittedAction)
            {
                return ((PermittedAction)obj).value.Equals(value);
            }
            return false;
        }

        public override string ToString()
        {
            return value.ToString();
        }

        /// <summary>
        /// Internal, but the public implicit conversion from Guid below also builds instances, so
        /// code outside the assembly can still wrap any Guid.
        /// </summary>
        internal PermittedAction(Guid typeID)
        {
            value = typeID;
        }

        public Guid ToID()
        {
            return value;
        }
        public static implicit operator Guid(PermittedAction id)
        {
            return id.ToID();
        }

        public static implicit operator PermittedAction(Guid id)
        {
            return new PermittedAction(id);
        }

        /// <summary>
        /// Declared only with the Guid on the left; both operators compare that Guid with the
        /// wrapped value by Guid equality.
        /// </summary>
        public static bool operator ==(Guid id, PermittedAction id2)
        {
            return id == id2.value;
        }

        public static bool operator !=(Guid id, PermittedAction id2)
        {
            return id != id2.value;
        }
    }
}
