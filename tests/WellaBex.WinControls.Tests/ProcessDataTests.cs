using System.Collections.Generic;
using Xunit;

namespace WellaBex.WinControls.Tests
{
    public class ProcessDataTests
    {
        [Fact]
        public void TextShowsTheStatusUntilAnErrorReplacesIt()
        {
            ProcessData task = new ProcessData();
            List<string> changed = new List<string>();
            task.PropertyChanged += (s, e) => changed.Add(e.PropertyName);

            task.TextCore = "Copy";
            task.StatusDescription = "3 files";
            Assert.Equal("Copy: 3 files", task.Text);

            task.Error = "disk full";
            Assert.Equal("ERROR: Copy: disk full", task.Text);
            Assert.Equal("Error", task.Status);
            Assert.Equal(new[] { "Text", "Text", "Status", "Text" }, changed.ToArray());

            task.SetStatusPercentCompleted(42);
            Assert.Equal("42%", task.Status);
        }
    }
}
