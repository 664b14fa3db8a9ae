using System;

using WellaBex.CommonData.DataValidation;
using EntLib = WellaBex;

namespace WellaBex.CommonData
{
    /// <summary>
    /// Identifies an object type by id and by its full type name, so it can be resolved again
    /// later.
    /// </summary>
    public struct ObjectValidationTypeInfo
    {
        private Guid objectTypeId;
        private string objectTypeName;

        /// <summary>
        /// Gets or sets the object type id.
        /// </summary>
        /// <value>The object type id.</value>
        public Guid ObjectTypeId
        {
            get { return objectTypeId; }
            set { objectTypeId = value; }
        }

        /// <summary>
        /// Gets or sets the name of the object type.
        /// </summary>
        /// <value>The name of the object type.</value>
        public string ObjectTypeName
        {
            get { return objectTypeName; }
            set { objectTypeName = value; }
        }

        /// <summary>
        /// Resolves the type of the object.
        /// </summary>
        /// <returns>The Type.</returns>
        public Type ResolveObjectType()
        {
            // Type.GetType returns null when the name cannot be resolved, for example when it is
            // not assembly-qualified and not found. An empty name returns null as well.
            if (!string.IsNullOrWhiteSpace(ObjectTypeName))
                return Type.GetType(ObjectTypeName);
            return null;
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="ObjectValidationTypeInfo"/> struct.
        /// </summary>
        /// <param name="type">The type.</param>
        /// <param name="typeId">The type id.</param>
        public ObjectValidationTypeInfo(Type type, Guid typeId)
        {
            if (type == null)
                throw new ArgumentNullException("type");

            // Stores the assembly-qualified name, so ResolveObjectType can find types defined in
            // other assemblies.
            objectTypeName = type.AssemblyQualifiedName;
            objectTypeId = typeId;
        }
    }
}
