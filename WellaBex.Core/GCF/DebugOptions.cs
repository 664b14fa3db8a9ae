using WellaBex;

namespace GCF
{
    /// <summary>
    /// Static face of the debug options (WellaBex.DebugOptions: values under
    /// HKCU\Software\WellaBex\Debug, read once per process).
    /// </summary>
    public class DebugOptions
    {
        protected DebugOptions()
        {
        }

        private static IDebugOptions Options
        {
            get { return WellaBex.DebugOptions.Instance; }
        }

        public static string GetStringDebugOption(string optionName)
        {
            return Options.GetStringDebugOption(optionName);
        }

        public static int? GetIntDebugOption(string optionName)
        {
            return Options.GetIntDebugOption(optionName);
        }

        public static bool? GetBitDebugOption(string optionName)
        {
            return Options.GetBitDebugOption(optionName);
        }
    }
}
