#region Using Directives

using System;

using WellaBex.CommonData.DataFactory;

#endregion

namespace WellaBex.CommonData
{
    /// <summary>
    /// This object defines an object's permission
    /// </summary>
    [Serializable]
    public class CObjectPermission : IHasId
    {
        /// <summary>
        /// Backing store for Arguments, ArgumentId and UserId. Being a struct, it is held by value,
        /// so the property setters below change this copy directly.
        /// </summary>
        CObjectPermissionArgument argument;

        /// <summary>
        /// Gets or sets the id.
        /// </summary>
        /// <value>Id.</value>
        public Guid Id { get; set; }
        /// <summary>
        /// Gets or sets the object id.
        /// </summary>
        /// <value>Object id.</value>
        public Guid ObjectId { get; set; }
        /// <summary>
        /// Gets or sets the permission id.
        /// </summary>
        /// <value>Permission id.</value>
        public Guid PermissionId { get; set; }

        /// <summary>
        /// Gets or sets the arguments.
        /// </summary>
        /// <value>The arguments.</value>
        public CObjectPermissionArgument Arguments
        {
            get
            {
                return argument;
            }
            set
            {
                argument = value;
            }
        }

        /// <summary>
        /// Gets or sets the argument id.
        /// </summary>
        /// <value>The argument id.</value>
        public Guid? ArgumentId
        {
            get
            {
                // Guid.Empty in the argument stands for "no argument" and is surfaced to callers
                // as null.
                if (argument.ArgumentId == Guid.Empty)
                    return null;
                return argument.ArgumentId;
            }
            set
            {
                // A null assignment is stored as Guid.Empty, so setting null and then reading
                // gives null back.
                argument.ArgumentId = value ?? Guid.Empty;
            }
        }
        /// <summary>
        /// Gets or sets the enabled.
        /// </summary>
        /// <value>Enabled.</value>
        public ObjectPermissionMode Enabled { get; set; }

        /// <summary>
        /// Gets or sets the user id.
        /// </summary>
        /// <value>The user id.</value>
        public Guid UserId
        {
            get
            {
                return argument.UserId;
            }
            set
            {
                argument.UserId = value;
            }
        }

        /// <summary>
        /// Updates this instance.
        /// </summary>
        public void Update()
        {
            IObjectPermissionFactory optionsFactory;
            // Resolves the permission factory through GCF; Update saves through whatever factory
            // is registered there.
            GCF.GetService(out optionsFactory);

            // Wrap first so that Save receives an IObjectWrapper, which is the form the factory
            // expects.
            optionsFactory.Save(optionsFactory.Wrap(this));
        }
    }

    /// <summary>
    /// This object defines an object's permission arguments
    /// </summary>
    [Serializable]
    public struct CObjectPermissionArgument
    {
        /// <summary>
        /// Gets or sets the argument id.
        /// </summary>
        /// <value>Argument id.</value>
        public Guid ArgumentId { get; set; }
        /// <summary>
        /// Gets or sets the user id.
        /// </summary>
        /// <value>User id.</value>
        public Guid UserId { get; set; }
    }
}
