using System;
using System.Collections.Generic;
using System.Xml.Serialization;

namespace GCF
{
    /// <summary>
    /// XML serializers for the data sent to and from the server, in the order to try them; the
    /// last one is the default. Serializers are built once per type.
    /// </summary>
    public class Serializers
    {
        protected Serializers()
        {
        }

        private static readonly Dictionary<Type, SerializerInfo[]> cache = new Dictionary<Type, SerializerInfo[]>();

        public static IEnumerable<SerializerInfo> GetSerializers(Type type)
        {
            if (type == null)
                throw new ArgumentNullException("type");
            lock (cache)
            {
                SerializerInfo[] result;
                if (!cache.TryGetValue(type, out result))
                    cache[type] = result = new[] { new SerializerInfo(new XmlSerializer(type), true) };
                return result;
            }
        }
    }
}
