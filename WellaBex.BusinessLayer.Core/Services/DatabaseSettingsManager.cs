using WellaBex.CommonData;
using WellaBex.CommonData.DataFactory;
using System.Globalization;

namespace WellaBex.BusinessLayer.Services
{
    /// <summary>
    /// Manages access to relevant database options
    /// </summary>
    [DefaultService(typeof(DatabaseSettingsManager))]
    public class DatabaseSettingsManager
    {
        IDbOptionsFactory _optionsFactory;

        /// <summary>
        /// Creates a new instance of the database settings manager
        /// </summary>
        /// <param name="optionsFactory">Options factory (used to acccess patabase options)</param>
        public DatabaseSettingsManager(IDbOptionsFactory optionsFactory)
        {
            this._optionsFactory = optionsFactory;
        }

        /// <summary>
        /// Retrieves the current option for the RequireExplicitSharedPermissions
        /// </summary>
        /// <returns>Required setting</returns>
        public RequireExplicitSharedPermissionMode RequireExplicitSharedPermissions()
        {
            // A blank value, or one that is not plain digits, reads as Disabled. NumberStyles.None
            // also rejects signs and whitespace.
            string value = _optionsFactory.GetValue((int)UserDefinedFieldId.RequireExplicitSharedPermissions);
            int intval;
            if (!string.IsNullOrEmpty(value) && int.TryParse(value, NumberStyles.None, CultureInfo.InvariantCulture, out intval))
            {
                // The integer is cast without a range check, so it can give a value that is not a
                // named member.
                return (RequireExplicitSharedPermissionMode)intval;
            }
            else
            {
                return RequireExplicitSharedPermissionMode.Disabled;
            }
        }
    }
}
