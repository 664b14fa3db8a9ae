/*
 * Holds one merge's target location and group-level settings. PreferredFormat is stored in
 * DefaultTopLevelSettings rather than in this class.
 */
namespace WellaBex.Excel.Reporting.Reporting
{
    public class ExcelMergeSettings
    {
        private GroupLevel _defaultTopLevelSettings;
        public GroupLevel DefaultTopLevelSettings
        {
            // Creates a GroupLevel on first read, so the property never returns null.
            get { return _defaultTopLevelSettings = _defaultTopLevelSettings ?? new GroupLevel(); }
            set { _defaultTopLevelSettings = value; }
        }

        public string TargetFilePath { get; set; }

        public string TargetFolder { get; set; }

        public string PreferredFileName { get; set; }

        public string PreferredFormat
        { get { return DefaultTopLevelSettings.PreferredFormat; } set { DefaultTopLevelSettings.PreferredFormat = value; } }
    }
}
