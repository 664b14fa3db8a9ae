using System;
using System.Xml.Serialization;
using Newtonsoft.Json;
using WellaBex.CommonData;

namespace WellaBex.Integration.ApiSyncClient.ApiObjects
{
    /// <summary>
    /// A user as the API sends it; UserId is its key.
    /// </summary>
    public class ApiUser : IHasIdSettable
    {
        public Guid UserId { get; set; }
        public string UserName { get; set; }
        public string FirstName { get; set; }
        public string LastName { get; set; }
        public string Title { get; set; }
        public string Email { get; set; }
        public string Phone { get; set; }
        public string Mobile { get; set; }
        public string Profile { get; set; }
        public bool IsAdmin { get; set; }
        public bool IsInactive { get; set; }

        [JsonIgnore, XmlIgnore]
        public Guid Id
        {
            get { return UserId; }
        }

        public void SetId(Guid id)
        {
            UserId = id;
        }

        /// <summary>
        /// A new CUser on every read.
        /// </summary>
        [JsonIgnore, XmlIgnore]
        public CUser CommonData
        {
            get
            {
                return new CUser
                {
                    Id = UserId,
                    UserName = UserName,
                    FirstName = FirstName,
                    LastName = LastName,
                    Title = Title,
                    Email = Email,
                    Phone = Phone,
                    Mobile = Mobile,
                    Profile = Profile,
                    IsAdmin = IsAdmin,
                    IsInactive = IsInactive,
                };
            }
        }
    }
}
