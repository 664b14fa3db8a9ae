using DevExpress.Data.Filtering;
using DevExpress.Data.Filtering.Helpers;
using System.Windows.Forms;
using WellaBex.WinControls.WinDX.DXFilter;
using Xunit;

namespace WellaBex.WinControls.Tests
{
    public class DXFilterTests
    {
        private class FilterControl : DXFilterControl
        {
            public ClauseType NewCondition(string field) { return OnGetDefaultOperation(new OperandProperty(field), ClauseType.Equals); }
        }

        [Fact]
        public void SubscribersChooseTheClauseOfANewCondition()
        {
            using (FilterControl filter = new FilterControl())
            {
                Assert.Equal(ClauseType.Equals, filter.NewCondition("Name"));
                filter.GetDefaultOperation += (s, e) => { if (e.OperandProperty.Name == "Name") e.ClauseType = ClauseType.Contains; };
                Assert.Equal(ClauseType.Contains, filter.NewCondition("Name"));
                Assert.Equal(ClauseType.Equals, filter.NewCondition("City"));
            }
        }

        [Fact]
        public void FilterWithAnEmptyOperandCannotBeApplied()
        {
            using (DXFilterBuilderForm form = new DXFilterBuilderForm())
            {
                Control ok = (Control)form.AcceptButton;
                form.SetContainsCriteria("Name", null);
                Assert.False(ok.Enabled);
                form.SetContainsCriteria("Name", "Acme");
                Assert.True(ok.Enabled);
            }
        }
    }
}
