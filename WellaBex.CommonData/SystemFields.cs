/*
 * Fixed Guids for account, contact and user properties, kept as plain Guid rather than
 * ObjectTypeID; they still convert to ObjectTypeID through its implicit conversion from Guid.
 */
using System;

namespace WellaBex.CommonData
{
    public static class SystemFields
    {
        public static readonly Guid PROPID_ACCOUNT_MULTITYPE_TYPES = new Guid("FBD3F30F-9AE1-494F-8F72-573BCD33CD34");
        public static readonly Guid PROPID_ACCOUNT_MULTITYPE_PRODUCTS = new Guid("698AA672-0508-4143-AA76-D961A51D9D1B");
        public static readonly Guid PROPID_CONTACT_MULTITYPE_TYPES = new Guid("7F9D2F35-5DE5-40D9-83BE-EB081E871D69");
        public static readonly Guid PROPID_CONTACT_MULTITYPE_PRODUCTS = new Guid("5DFF4EDE-270E-48B3-89CF-986EC1FFA47B");

        public static readonly Guid PROPID_USER_HTMLSIGNATURE = new Guid("CAB88286-0DD5-4F46-AB8D-12A2DA406244");

        public static readonly Guid PROPID_CONTACT_MAILSYSTEMSYNC = new Guid("2C8930DB-A5E2-46C5-9BCF-66FE487C1651");
    }
}
