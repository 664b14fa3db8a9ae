using System;

namespace WellaBex.DataLayer
{
    /// <summary>
    /// Names the property in an upload packet: Name replaces the property name (empty keeps it),
    /// Excluded leaves the property out of the packet.
    /// </summary>
    [AttributeUsage(AttributeTargets.Property, AllowMultiple = false, Inherited = true)]
    public sealed class PacketObjectPropertyAttribute : Attribute
    {
        public PacketObjectPropertyAttribute()
        {
        }

        public PacketObjectPropertyAttribute(string name)
        {
            Name = name;
        }

        public string Name { get; private set; }

        public bool Excluded { get; set; }
    }
}
