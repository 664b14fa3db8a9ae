using WellaBex.DataValidation;
using System;

namespace WellaBex.CommonData
{
    /// <summary>
    /// A user record. It is also exposed through IHasName, with UserName serving as the name.
    /// </summary>
    [Serializable]
    public class CUser : IHasId, IHasName
    {
        /// <summary>
        /// Returns a shallow copy of this object.
        /// </summary>
        /// <returns>A copy of the current object, cast to CUser</returns>
        public CUser Clone()
        {
            // This is a shallow copy. Every member is a string, Guid, bool or nullable value, so
            // the copy shares no mutable state.
            return (CUser)MemberwiseClone();
        }

        /// <summary>
        /// Gets or sets the ID for the object.
        /// </summary>
        /// <value>The ID for the object. </value> 
        public Guid Id { get; set; }

        /// <summary>
        /// Gets or sets the user name for the object.
        /// </summary>
        /// <value>The user name for the object. </value> 
        public string UserName { get; set; }


        /// <summary>
        /// Gets or sets the password for the object.
        /// </summary>
        /// <value>The password for the object. </value> 
        public string Password { get; set; }


        /// <summary>
        /// Gets or sets the first name for the object.
        /// </summary>
        /// <value>The first name for the object. </value> 
        public string FirstName { get; set; }


        /// <summary>
        /// Gets or sets the last name for the object.
        /// </summary>
        /// <value>The last name for the object. </value> 
        public string LastName { get; set; }


        /// <summary>
        /// Gets or sets the title for the object.
        /// </summary>
        /// <value>The title for the object.		 </value> 
        public string Title { get; set; }


        /// <summary>
        /// Gets or sets the profile for the object.
        /// </summary>
        /// <value>The profile for the object. </value> 
        public string Profile { get; set; }


        /// <summary>
        /// Gets or sets the phone for the object.
        /// </summary>
        /// <value>The phone for the object.		 </value> 
        public string Phone { get; set; }

        /// <summary>
        /// Gets or sets the mobile number for the object.
        /// </summary>
        /// <value>The mobile number for the object. </value> 
        public string Mobile { get; set; }

        /// <summary>
        /// Gets or sets the email for the object.
        /// </summary>
        /// <value>The email for the object.		 </value> 
        public string Email { get; set; }


        /// <summary>
        /// Gets or sets the ID for the user's supervisor.
        /// </summary>
        /// <value>The ID for the user's supervisor. </value> 
        public Guid? ReportsTo { get; set; }

        /// <summary>
        /// Gets or sets whether or not this is the user is an administrator.
        /// </summary>
        /// <value>Whether it is an administrator or not.</value> 
        public bool IsAdmin { get; set; }

        /// <summary>
        /// Gets or sets is inactive.
        /// </summary>
        /// <value>Is inactive. </value> 
        public bool IsInactive { get; set; }

        public Guid? TimeZoneID { get; set; }

        /// <summary>
        /// Gets or sets the CultureId for the object. 
        /// </summary>
        /// <value>The CultureId for the object.</value> 
        public string CultureId { get; set; }
        /// <summary>
        /// Explicit implementation, so Name is only visible when the user is viewed as IHasName.
        /// </summary>
        string IHasName.Name
        {
            get
            {
                return UserName;
            }
        }

        /// <summary>
        /// Determines the is active.
        /// </summary>
        /// <returns>Is Active.</returns>
        public bool DetermineIsActive()
        {
            // A user counts as active only when not flagged inactive and the profile is not
            // exactly "Terminated". The comparison is ordinal and case-sensitive.
            return !IsInactive && !string.Equals(Profile, Profile_Terminated);
        }

        public const string Profile_Terminated = "Terminated";
        public const string Profile_All = "All";
        /// <summary>
        /// Asserts whether is Active
        /// </summary>
        /// <returns>Is Active.</returns>
        public bool AssertIsActive()
        {
            // An inactive user with a real Id throws UserTerminatedException, while an unsaved
            // user with an empty Id just returns false.
            if (!DetermineIsActive())
            {
                if (Id != Guid.Empty)
                    throw new UserTerminatedException(Id);

                return false;
            }

            return true;
        }
    }
}
