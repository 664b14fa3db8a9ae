using System;
using System.Runtime.Serialization;
using Microsoft.Win32;

namespace WellaBex.WCF
{
    /// <summary>
    /// The signed-in user and local database of the running program, handed to the Outlook workers.
    /// The program stores it under HKCU\Software\WellaBex\ConnectionInfo when a user signs in.
    /// </summary>
    [DataContract(Name = "ClarityConnectionInfo", Namespace = "http://schemas.datacontract.org/2004/07/WellaBex.WCF")]
    public class ClarityConnectionInfo
    {
        internal const string RegistryKeyPath = @"Software\WellaBex\ConnectionInfo";

        [DataMember]
        public string DbName { get; set; }

        [DataMember]
        public Guid UserId { get; set; }

        [DataMember]
        public string UserName { get; set; }

        [DataMember]
        public string UserEmail { get; set; }

        /// <summary>
        /// The stored connection; an empty one (no user, no database) when none was stored.
        /// </summary>
        public static ClarityConnectionInfo FromRegistry()
        {
            var info = new ClarityConnectionInfo();
            using (RegistryKey key = Registry.CurrentUser.OpenSubKey(RegistryKeyPath))
            {
                if (key != null)
                {
                    Guid userId;
                    info.DbName = key.GetValue("DbName") as string;
                    info.UserName = key.GetValue("UserName") as string;
                    info.UserEmail = key.GetValue("UserEmail") as string;
                    if (Guid.TryParse(key.GetValue("UserId") as string, out userId))
                        info.UserId = userId;
                }
            }
            return info;
        }

        public static void SaveToRegistry(ClarityConnectionInfo info)
        {
            if (info == null)
                throw new ArgumentNullException("info");
            using (RegistryKey key = Registry.CurrentUser.CreateSubKey(RegistryKeyPath))
            {
                key.SetValue("DbName", info.DbName ?? "");
                key.SetValue("UserId", info.UserId.ToString());
                key.SetValue("UserName", info.UserName ?? "");
                key.SetValue("UserEmail", info.UserEmail ?? "");
            }
        }
    }
}
