#region Using directives

using System;
using WellaBex;
using WellaBex.CommonData.DataFactory;





#endregion

namespace WellaBex.CommonData
{
    /// <summary>
    /// Describes where an object came from: the source service, the user, and its relations to
    /// other services.
    /// </summary>
    public struct ObjectSourceRef
    {
        /// <summary>
        /// Gets or sets the relations.
        /// </summary>
        /// <value>The relations.</value>
        public ObjectRelated[] Relations { get; set; }

        /// <summary>
        /// Gets or sets the source service.
        /// </summary>
        /// <value>The source service.</value>
        public NameWithId SourceService { get; set; }

        /// <summary>
        /// Gets or sets the user.
        /// </summary>
        /// <value>The user.</value>
        public NameWithId User { get; set; }
    }

    /// <summary>
    /// Links an object reference to the service it relates to.
    /// </summary>
    public struct ObjectRelated
    {
        /// <summary>
        /// Gets or sets the object ref.
        /// </summary>
        /// <value>The object ref.</value>
        public ObjectRef ObjectRef { get; set; }
        /// <summary>
        /// Gets or sets the related to service.
        /// </summary>
        /// <value>The related to service.</value>
        public NameWithId RelatedToService { get; set; }
    }

    /// <summary>
    /// The object's id in a remote system, with the time of the last sync in UTC. A null sync time
    /// means no sync has been recorded.
    /// </summary>
    public struct ObjectRef
    {
        /// <summary>
        /// Gets or sets the remote id.
        /// </summary>
        /// <value>The remote id.</value>
        public String RemoteId { get; set; }
        /// <summary>
        /// Gets or sets the last sync UTC.
        /// </summary>
        /// <value>The last sync UTC.</value>
        public DateTime? LastSyncUtc { get; set; }
    }
}
