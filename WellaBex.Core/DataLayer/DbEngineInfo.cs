namespace WellaBex.DataLayer
{
    /// <summary>
    /// Describes a local database engine.
    /// </summary>
    public class DbEngineInfo
    {
        public string Name { get; set; }

        /// <summary>
        /// True when the engine has to be started and stopped by the program.
        /// </summary>
        public bool SupportsStartStop { get; set; }
    }
}
