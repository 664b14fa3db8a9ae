/*
 * Settings provider for the business layer: reports the fixed application name WellaBex.BizLayer,
 * ignores any assignment to it, and supplies its own fixed preference GUID.
 */
using System;

namespace WellaBex.Windows
{
    public class ClarityBizLayerSettingsProvider : ClaritySettingsProvider
    {
        public override string ApplicationName
        {
            get
            {
                return "WellaBex.BizLayer";
            }
            set
            { }
        }

        protected override Guid PreferenceId
        {
            get { return new Guid("6EBB0417-EB94-428E-813E-D84E96EED1AA"); }
        }
    }
}
