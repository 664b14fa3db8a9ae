using System;
using System.Diagnostics;
using System.Text;
using System.Windows.Forms;
using Xunit;

namespace WellaBex.WinControls.Tests
{
    public class SafeGridTests
    {
        private class Grid : WellaBex.WinControls.SafeGridEX
        {
            public void PressKey(Keys key) { OnKeyDown(new KeyEventArgs(key)); }
        }

        private class JanusGrid : WellaBex.WinControls.JanusControls.SafeGridEX
        {
            public void PressKey(Keys key) { OnKeyDown(new KeyEventArgs(key)); }
        }

        private class Recorder : TraceListener
        {
            public readonly StringBuilder Text = new StringBuilder();
            public override void Write(string message) { Text.Append(message); }
            public override void WriteLine(string message) { Text.AppendLine(message); }
        }

        [Fact]
        public void AFailingKeyHandlerIsLoggedNotThrown()
        {
            Recorder log = new Recorder();
            Trace.Listeners.Add(log);
            TraceLevel level = global::GCF.LogService.TraceLevel;
            global::GCF.LogService.TraceLevel = TraceLevel.Error;
            try
            {
                using (Grid grid = new Grid())
                using (JanusGrid janusGrid = new JanusGrid())
                {
                    grid.KeyDown += delegate { throw new InvalidOperationException("grid key failed"); };
                    janusGrid.KeyDown += delegate { throw new InvalidOperationException("janus key failed"); };

                    grid.PressKey(Keys.Delete);
                    janusGrid.PressKey(Keys.Delete);
                }
            }
            finally
            {
                Trace.Listeners.Remove(log);
                global::GCF.LogService.TraceLevel = level;
            }
            Assert.Contains("grid key failed", log.Text.ToString());
            Assert.Contains("janus key failed", log.Text.ToString());
        }
    }
}
