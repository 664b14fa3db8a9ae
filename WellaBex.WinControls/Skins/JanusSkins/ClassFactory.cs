using WellaBex.WinControls;
using WellaBex.WinControls.JanusWindowsUI;
using WellaBex.WinControls.Skins.JanusSkins.Code;

namespace WellaBex.WinControls.Skins.JanusSkins
{
    /// <summary>
    /// Constructing this class registers every concrete form and control below with the shared
    /// SkinFactory, so callers asking for these interfaces receive the Janus-based implementations.
    /// The dialog host, message box and task list are no skins (their interfaces do not derive from
    /// ISkin), so they are registered without the ISkin check.
    /// </summary>
    public class ClassFactory
    {
        public ClassFactory()
        {
            SkinFactory.Instance.RegisterSkinType<LookupControlWithCategories, ILookupTextWithCategories>();
            SkinFactory.Instance.RegisterSkinType(typeof(frmGenericDialog), typeof(WellaBex.WinControls.IDialogHost), null);
            SkinFactory.Instance.RegisterSkinType(typeof(frmScheduledTasks.ScheduledTasksPresenter), typeof(WellaBex.WinControls.IBackgroundProcessListNotification), null);
            SkinFactory.Instance.RegisterSkinType(typeof(frmAdvancedMessageBox), typeof(WellaBex.WinControls.IAdvancedMessageBox), null);
            SkinFactory.Instance.RegisterSkinType<SelectIcon, ISelectIcon>();
            SkinFactory.Instance.RegisterSkinType<ParametersEditor, IParametersEditor>();
        }
    }
}
