using System;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using WellaBex.WinControls.JanusWindowsUI;
using WellaBex.WinControls.Skins;
using WellaBex.WinControls.Skins.JanusSkins;
using WellaBex.WinControls.Skins.JanusSkins.Code;
using Xunit;

namespace WellaBex.WinControls.Tests
{
    public class SkinFactoryTests
    {
        private class Icon : IIconProvider
        {
            public Icon(string id) { Id = id; }
            public Image GetIcon(Size preferredSize) { return new Bitmap(preferredSize.Width, preferredSize.Height); }
            public string Caption { get { return "Report " + Id; } }
            public string Description { get { return null; } }
            public string Id { get; private set; }
        }

        private class NotASkin : Control { }

        [Fact]
        public void JanusClassFactoryMakesTheDialogsTheProgramAsksFor()
        {
            new ClassFactory();

            using (IDialogHost<ISelectIcon> host = SkinFactory.Instance.CreateDialogHost<ISelectIcon>())
            {
                Assert.IsType<frmGenericDialog>(host.Form);
                Assert.IsType<SelectIcon>(host.Skin);
                Assert.Same(host.Form, host.Skin.Skin.FindForm());
            }
            using (IDialogHost<IParametersEditor> host = SkinFactory.Instance.CreateDialogHost<IParametersEditor>())
                Assert.IsType<ParametersEditor>(host.Skin);
            Assert.IsType<frmAdvancedMessageBox>(SkinFactory.Instance.CreateAdvancedMessageBoxHost());
            Assert.IsType<LookupControlWithCategories>(SkinFactory.Instance.CreateSkin<ILookupTextWithCategories>());
        }

        [Fact]
        public void RegistrationRefusesTypesThatCannotServeTheInterface()
        {
            SkinFactory f = SkinFactory.Instance;
            Assert.Throws<ArgumentException>(() => f.RegisterSkinType(typeof(string), typeof(ISelectIcon)));
            Assert.Throws<InvalidOperationException>(() => f.RegisterSkinType(typeof(NotASkin), typeof(ISelectIcon)));
            Assert.Throws<ArgumentException>(() => f.RegisterSkinType(typeof(frmGenericDialog), typeof(IDialogHost)));
            Assert.Throws<ArgumentException>(() => f.RegisterSkinType(typeof(SelectIcon), typeof(SelectIcon)));
        }

        [Fact]
        public void DialogAllowsOkOnlyOnceAnIconIsChosen()
        {
            new ClassFactory();
            using (IDialogHost<ISelectIcon> host = SkinFactory.Instance.CreateDialogHost<ISelectIcon>())
            {
                int changes = 0;
                host.Skin.SelectionChanged += delegate { changes++; };
                host.Skin.ShowReports(new[] { new Icon("a"), new Icon("b") });
                Button ok = (Button)host.Form.AcceptButton;
                host.Form.Show();
                Assert.False(ok.Enabled);
                Assert.Null(host.Skin.SelectedId);

                ListView list = host.Skin.Skin.Controls.OfType<ListView>().Single();
                list.Items[1].Selected = true;
                System.Windows.Forms.Application.DoEvents();

                Assert.True(ok.Enabled);
                Assert.True(host.Skin.IsValid);
                Assert.Equal("b", host.Skin.SelectedId);
                Assert.True(changes >= 2);
                ok.PerformClick();
                Assert.Equal(DialogResult.OK, host.Form.DialogResult);
            }
        }
    }
}
