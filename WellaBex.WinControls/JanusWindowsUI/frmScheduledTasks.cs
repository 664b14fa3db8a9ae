using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace WellaBex.WinControls.JanusWindowsUI
{
    /// <summary>
    /// Non-modal list of background tasks with their state, following the bound list as it changes.
    /// </summary>
    public class frmScheduledTasks : Form
    {
        private readonly DataGridView grid = new DataGridView();

        public frmScheduledTasks()
        {
            grid.Dock = DockStyle.Fill;
            grid.ReadOnly = true;
            grid.AllowUserToAddRows = false;
            grid.AllowUserToDeleteRows = false;
            grid.RowHeadersVisible = false;
            grid.AutoGenerateColumns = false;
            grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            grid.Columns.Add(new DataGridViewTextBoxColumn { DataPropertyName = "Text", HeaderText = "Task", AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill });
            grid.Columns.Add(new DataGridViewTextBoxColumn { DataPropertyName = "Status", HeaderText = "Status", Width = 70 });
            Controls.Add(grid);
            Text = "Scheduled Tasks";
            ClientSize = new Size(420, 200);
            FormBorderStyle = FormBorderStyle.SizableToolWindow;
            StartPosition = FormStartPosition.Manual;
            ShowInTaskbar = false;
        }

        public void Bind(BindingList<ProcessData> data)
        {
            grid.DataSource = data;
        }

        /// <summary>
        /// Shows the task list beside the given control; one list window at a time, shown again
        /// while open. A control only so that the skin factory can register it.
        /// </summary>
        public class ScheduledTasksPresenter : Control, IBackgroundProcessListNotification
        {
            private static frmScheduledTasks form;

            public void Create(BindingList<ProcessData> data, Control position)
            {
                if (form == null || form.IsDisposed)
                {
                    form = new frmScheduledTasks();
                    form.FormClosed += delegate { form = null; };
                }
                form.Bind(data);
                if (position != null)
                {
                    Point p = position.PointToScreen(new Point(0, position.Height));
                    form.Location = p;
                }
                Form owner = position == null ? null : position.FindForm();
                if (!form.Visible)
                    form.Show(owner);
                else
                    form.Activate();
            }
        }
    }
}
