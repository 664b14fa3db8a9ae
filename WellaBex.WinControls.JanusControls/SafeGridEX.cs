/*
 * Extends the GridEX grid so that exceptions thrown while handling keys or painting are logged
 * through a shared helper instead of leaving the control.
 */
using System;
using System.Windows.Forms;
using Janus.Windows.GridEX;

namespace WellaBex.WinControls.JanusControls
{
    public class SafeGridEX : GridEX
    {
        protected override void OnKeyDown(KeyEventArgs e)
        {
            try
            {
                base.OnKeyDown(e);
            }
            catch (Exception ex)
            {
                // The exception is logged and then swallowed, so the caller of OnKeyDown sees a
                // normal return.
                HandleException(ex);
            }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            try
            {
                base.OnPaint(e);
            }
            catch (Exception ex)
            {
                // This also applies to painting, where the paint pass ends without an exception
                // leaving OnPaint.
                HandleException(ex);
            }
        }

        private static void HandleException(Exception ex)
        {
            GCF.LogService.Log(ex, "");
        }
    }
}
