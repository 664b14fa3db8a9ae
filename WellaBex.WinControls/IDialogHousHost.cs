/*
 * Defines a form-host hierarchy: a plain form holder, a host with a settable untyped skin, and a
 * disposable host with a read-only typed skin.
 */
using System;
using System.Windows.Forms;
using WellaBex.WinControls.Skins;

namespace WellaBex.WinControls
{
    public interface IFormHost
    {
        Form Form { get; }
    }
    public interface IDialogHost: IFormHost
    {
        ISkin Skin { get; set; }
    }

    public interface IDialogHost<T> : IDisposable, IFormHost where T : ISkin
    {
        T Skin { get; }
    }
}
