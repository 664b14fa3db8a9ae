/*
 * Janus GridEX subclass that catches exceptions thrown by base key-down and paint handling and
 * hands them to HandleException, so they never propagate out of those handlers.
 */
using System;
using System.Windows.Forms;
using static WellaBex.GCF;
using Janus.Windows.GridEX;

namespace WellaBex.WinControls
{
    public class SafeGridEX : GridEX
    {
        protected override void OnKeyDown(KeyEventArgs e)
        {
            try { base.OnKeyDown(e); }
            catch (Exception ex) { HandleException(ex); }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            try { base.OnPaint(e); }
            catch (Exception ex) { HandleException(ex); }
        }

        private static void HandleException(Exception ex)
        {
            // Logs with an empty message and returns, so the failed keystroke or paint ends
            // quietly.
            LogService.Log(ex, "");
        }
    }
}
