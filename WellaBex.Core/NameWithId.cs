using System;

namespace WellaBex
{
    /// <summary>
    /// A name and the id it stands for, as listed in combo boxes and lookups; it shows as its name.
    /// </summary>
    [Serializable]
    public struct NameWithId : IHasId, IHasName
    {
        public NameWithId(string name, Guid id)
            : this()
        {
            Name = name;
            Id = id;
        }

        /// <summary>
        /// Takes the id of the source and its name when it has one, else its text.
        /// </summary>
        public NameWithId(IHasId source)
            : this()
        {
            if (source == null)
                throw new ArgumentNullException("source");
            Id = source.Id;
            IHasName named = source as IHasName;
            Name = named != null ? named.Name : source.ToString();
        }

        public string Name { get; set; }

        public Guid Id { get; set; }

        public override string ToString()
        {
            return Name;
        }
    }
}
