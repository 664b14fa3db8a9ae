using System;
using System.Linq;
using System.Windows.Forms;
using WellaBex.WinControls.JanusWindowsUI;
using WellaBex.WinControls.Skins;
using WellaBex.WinControls.Skins.JanusSkins;
using WellaBex.WinControls.Skins.JanusSkins.Code;
using Xunit;

namespace WellaBex.WinControls.Tests
{
    public class DialogTests
    {
        private class Parameter : IParameter
        {
            public object Value { get; set; }
            public EditorType Editor { get; set; }
            public object MinValue { get; set; }
            public object MaxValue { get; set; }
            public string Caption { get; set; }
            public event EventHandler ValueChanged { add { } remove { } }
        }

        [Fact]
        public void ParameterEditsAreWrittenBackWithinTheirLimits()
        {
            Parameter amount = new Parameter { Caption = "Amount", Editor = EditorType.Numeric, MinValue = "0", MaxValue = "100", Value = "250" };
            Parameter name = new Parameter { Caption = "Name", Editor = EditorType.TextBox, Value = "x" };
            using (ParametersEditor editor = new ParametersEditor())
            {
                editor.SetParameters(new IParameter[] { amount, name });
                TableLayoutPanel table = (TableLayoutPanel)editor.Controls[0];
                NumericUpDown number = table.Controls.OfType<NumericUpDown>().Single();
                TextBox text = table.Controls.OfType<TextBox>().Single(t => !(t.Parent is NumericUpDown));

                Assert.Equal(100m, number.Value);
                number.Value = 42m;
                text.Text = "Pipeline";

                Assert.Equal(42m, amount.Value);
                Assert.Equal("Pipeline", name.Value);
            }
        }

        [Fact]
        public void MessageBoxUsesOwnButtonTextsAndItsCallbackMayKeepItOpen()
        {
            using (frmAdvancedMessageBox box = new frmAdvancedMessageBox())
            {
                IAdvancedMessageBox advanced = box;
                bool allowClose = false;
                advanced.SetButtonText(DialogResult.Yes, "Sync now");
                advanced.SetButtonText(DialogResult.No, "Update now");
                advanced.SetCallback((result, arg) => allowClose, null);
                advanced.Init("Software update", "WellaBex", "Please sync", null, MessageBoxButtons.YesNoCancel,
                    MessageBoxDefaultButton.Button2, AdvancedMessageBoxOptions.DoNotAskAgain, "");
                box.Show();

                Button[] buttons = box.Controls.OfType<FlowLayoutPanel>().Single().Controls.OfType<Button>().ToArray();
                Assert.Equal(new[] { "Sync now", "Update now", "Cancel" }, buttons.Reverse().Select(b => b.Text).ToArray());
                Assert.Equal("Update now", ((Button)box.AcceptButton).Text);
                Assert.True(box.Controls.OfType<CheckBox>().Single().Visible);

                Button update = buttons.Single(b => b.Text == "Update now");
                update.PerformClick();
                Assert.Equal(DialogResult.None, box.DialogResult);
                allowClose = true;
                update.PerformClick();
                Assert.Equal(DialogResult.No, box.DialogResult);
            }
        }

        [Fact]
        public void LookupShowsOnlyTheCategoryRowsGiven()
        {
            using (Form form = new Form())
            {
                LookupControlWithCategories lookup = new LookupControlWithCategories();
                form.Controls.Add(lookup);
                form.Show();
                Label first = new Label(), second = new Label();

                lookup.PlaceCategories(new Control[] { first, second }, new[] { "Type", "Region" });

                Assert.Equal(3, lookup.MaxCategories);
                Assert.True(first.Visible);
                Assert.True(second.Visible);
                Label[] captions = lookup.Controls[0].Controls.OfType<SplitContainer>().Single().Panel1.Controls.OfType<Label>().ToArray();
                Assert.Equal(3, captions.Count(l => l.Visible));
                Assert.Contains(captions, l => l.Visible && l.Text == "Region");

                int changes = 0;
                lookup.CommandTextChanged += delegate { changes++; };
                lookup.Text = "Acme";
                Assert.Equal(1, changes);
            }
        }
    }
}
