using System;
using System.Runtime.Serialization;

namespace WellaBex.DataValidation
{
    /// <summary>
    /// Thrown when a saved user is no longer active (inactive, or profile Terminated).
    /// </summary>
    [Serializable]
    public class UserTerminatedException : Exception
    {
        public UserTerminatedException(Guid userId)
            : base(string.Format("The user {0} is no longer active.", userId))
        {
            UserId = userId;
        }

        protected UserTerminatedException(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
            UserId = (Guid)info.GetValue("UserId", typeof(Guid));
        }

        public Guid UserId { get; private set; }

        public override void GetObjectData(SerializationInfo info, StreamingContext context)
        {
            base.GetObjectData(info, context);
            info.AddValue("UserId", UserId);
        }
    }
}
