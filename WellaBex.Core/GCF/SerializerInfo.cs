using System.Xml.Serialization;

namespace GCF
{
    /// <summary>
    /// One serializer to try for a type; a failure of the default one is a real error.
    /// </summary>
    public class SerializerInfo
    {
        public SerializerInfo(XmlSerializer xmlSerializer, bool isDefault)
        {
            XmlSerializer = xmlSerializer;
            IsDefault = isDefault;
        }

        public XmlSerializer XmlSerializer { get; private set; }
        public bool IsDefault { get; private set; }
    }
}
