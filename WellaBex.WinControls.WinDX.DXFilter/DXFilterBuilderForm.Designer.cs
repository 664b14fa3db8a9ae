namespace WellaBex.WinControls.WinDX.DXFilter
{
    using DevExpress.XtraGrid.Views.Base;
    using System;
    using System.ComponentModel;
    using System.Diagnostics;
    using System.Drawing;
    using System.Windows.Forms;

    public class DXFilterBuilderForm : Form
    {
        private ColumnView view;
        private IContainer components;
        private DXFilterControl filterControl;
        private DevExpress.XtraEditors.PanelControl panelControl1;
        private DevExpress.XtraEditors.SimpleButton btnOk;
        private DevExpress.XtraEditors.SimpleButton btnApply;
        private DevExpress.XtraEditors.SimpleButton btnCancel;

        public DXFilterControl FilterControl => this.filterControl;

        public ColumnView View => this.view;

        public DXFilterBuilderForm(DevExpress.XtraEditors.Filtering.FilterColumnCollection columns, DevExpress.Utils.Menu.IDXMenuManager manager, DevExpress.LookAndFeel.UserLookAndFeel lookAndFeel, DevExpress.XtraGrid.Views.Base.ColumnView view, DevExpress.XtraEditors.Filtering.FilterColumn fColumn)
        {
            this.InitializeComponent();

            this.filterControl.SetFilterColumnsCollection(columns, manager);
            this.filterControl.LookAndFeel.Assign(lookAndFeel);
            this.filterControl.SetDefaultColumn(fColumn);
            this.filterControl.FilterCriteria = view.ActiveFilterCriteria;
            this.filterControl.ShowOperandTypeIcon = view.OptionsFilter.UseNewCustomFilterDialog;

            this.view = view;
        }

        public DXFilterBuilderForm()
        {
            this.InitializeComponent();
        }

        private void simpleButton1_Click(object sender, EventArgs e)
        {
            try
            {
                if (this.ApplyFilter())
                {
                    this.Close();
                }
            }
            catch (Exception ex)
            {
                ShowEx(ex);
            }
        }

        private static bool HasNullValues(DevExpress.Data.Filtering.CriteriaOperator op)
        {
            DevExpress.Data.Filtering.BinaryOperator o1;
            if ((object)op is DevExpress.Data.Filtering.BinaryOperator)
            {
                o1 = (DevExpress.Data.Filtering.BinaryOperator)(object)op;
                return DXFilterBuilderForm.HasNullValues(o1.LeftOperand) || DXFilterBuilderForm.HasNullValues(o1.RightOperand);
            }
            DevExpress.Data.Filtering.FunctionOperator o2;
            if ((object)op is DevExpress.Data.Filtering.FunctionOperator)
            {
                o2 = (object)op as DevExpress.Data.Filtering.FunctionOperator;
                if ((object)o2 != null)
                {
                    foreach (DevExpress.Data.Filtering.CriteriaOperator item_0 in (System.Collections.Generic.List<DevExpress.Data.Filtering.CriteriaOperator>)o2.Operands)
                    {
                        if (DXFilterBuilderForm.HasNullValues(item_0))
                            return true;
                    }
                }
                return false;
            }
            if ((object)op is DevExpress.Data.Filtering.OperandValue)
                return (object)((object)op as DevExpress.Data.Filtering.OperandValue).Value == null;
            return false;
        }

        private bool HasNullValuesInFilter()
        {
            return DXFilterBuilderForm.HasNullValues(this.filterControl.FilterCriteria);
        }

        private bool ApplyFilter()
        {
            if (!this.HasNullValuesInFilter())
            {
                this.filterControl.ApplyFilter();
                return true;
            }
            this.filterControl.Focus();
            MessageBox.Show((IWin32Window)this, "One or more operands have null values, please fill in missing values or cancel", this.FindForm().Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            return false;
        }

        private void ShowEx(Exception ex)
        {
            MessageBox.Show((IWin32Window)this, ex.Message, this.Text, MessageBoxButtons.OK, MessageBoxIcon.Hand);
        }

        public void SetContainsCriteria(string fieldName, string value)
        {
            DevExpress.Data.Filtering.OperandValue operandValue = string.IsNullOrEmpty(value) ? new DevExpress.Data.Filtering.OperandValue() : new DevExpress.Data.Filtering.OperandValue((object)value);
            DevExpress.Data.Filtering.FunctionOperator criteriaOperator = new DevExpress.Data.Filtering.FunctionOperator(DevExpress.Data.Filtering.FunctionOperatorType.Contains, new DevExpress.Data.Filtering.CriteriaOperator[2]
            {
        (DevExpress.Data.Filtering.CriteriaOperator) new DevExpress.Data.Filtering.OperandProperty(fieldName),
        (DevExpress.Data.Filtering.CriteriaOperator) operandValue
            });
            this.filterControl.FilterCriteria = (DevExpress.Data.Filtering.CriteriaOperator)null;
            this.filterControl.FilterCriteria = (DevExpress.Data.Filtering.CriteriaOperator)criteriaOperator;
        }

        private void simpleButton2_Click(object sender, EventArgs e)
        {
            try
            {
                this.ApplyFilter();
            }
            catch (Exception ex)
            {
                this.ShowEx(ex);
            }
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void filterControl_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode != Keys.Escape)
                return;
            this.Close();
        }

        private void filterControl_FilterStringChanged(object sender, EventArgs e)
        {
            try
            {
                bool flag = !this.HasNullValuesInFilter();
                this.btnApply.Enabled = flag;
                this.btnOk.Enabled = flag;
            }
            catch (Exception ex)
            {
                Trace.TraceError(ex.ToString());
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && this.components != null)
                this.components.Dispose();
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.panelControl1 = new DevExpress.XtraEditors.PanelControl();
            this.btnCancel = new DevExpress.XtraEditors.SimpleButton();
            this.btnApply = new DevExpress.XtraEditors.SimpleButton();
            this.btnOk = new DevExpress.XtraEditors.SimpleButton();
            this.filterControl = new DXFilterControl();
            ((ISupportInitialize)this.panelControl1).BeginInit();
            this.panelControl1.SuspendLayout();
            this.SuspendLayout();
            this.panelControl1.Controls.Add((Control)this.btnCancel);
            this.panelControl1.Controls.Add((Control)this.btnApply);
            this.panelControl1.Controls.Add((Control)this.btnOk);
            this.panelControl1.Dock = DockStyle.Bottom;
            this.panelControl1.Location = new Point(0, 377);
            this.panelControl1.Name = "panelControl1";
            this.panelControl1.Size = new Size(653, 43);
            this.panelControl1.TabIndex = 2;
            this.btnCancel.DialogResult = DialogResult.Cancel;
            this.btnCancel.Location = new Point(5, 6);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new Size(121, 30);
            this.btnCancel.TabIndex = 2;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.Click += new EventHandler(this.btnCancel_Click);
            this.btnApply.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.btnApply.Enabled = false;
            this.btnApply.Location = new Point(389, 8);
            this.btnApply.Name = "btnApply";
            this.btnApply.Size = new Size(121, 30);
            this.btnApply.TabIndex = 0;
            this.btnApply.Text = "Apply";
            this.btnApply.Click += new EventHandler(this.simpleButton2_Click);
            this.btnOk.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.btnOk.Enabled = false;
            this.btnOk.Location = new Point(516, 8);
            this.btnOk.Name = "btnOk";
            this.btnOk.Size = new Size(121, 30);
            this.btnOk.TabIndex = 1;
            this.btnOk.Text = "OK";
            this.btnOk.Click += new EventHandler(this.simpleButton1_Click);
            this.filterControl.Cursor = Cursors.Arrow;
            this.filterControl.Dock = DockStyle.Fill;
            this.filterControl.Location = new Point(0, 0);
            this.filterControl.Name = "filterControl";
            this.filterControl.Size = new Size(653, 377);
            this.filterControl.TabIndex = 0;
            this.filterControl.Text = "filterControl1";
            this.filterControl.FilterStringChanged += new EventHandler(this.filterControl_FilterStringChanged);
            this.filterControl.KeyDown += new KeyEventHandler(this.filterControl_KeyDown);
            this.AcceptButton = (IButtonControl)this.btnOk;
            this.AutoScaleDimensions = new SizeF(6f, 13f);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.CancelButton = (IButtonControl)this.btnCancel;
            this.ClientSize = new Size(653, 420);
            this.Controls.Add((Control)this.filterControl);
            this.Controls.Add((Control)this.panelControl1);
            this.DoubleBuffered = true;
            this.Name = "DXFilterBuilderForm";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterParent;
            this.Text = "Filter Builder";
            ((ISupportInitialize)this.panelControl1).EndInit();
            this.panelControl1.ResumeLayout(false);
            this.ResumeLayout(false);
        }
    }
}
