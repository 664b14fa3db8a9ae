/*
 * Builds a search bar as a WinForms user control: a split container with captions on the left and,
 * on the right, the search box above up to three category rows, followed by a panel of command
 * buttons and a checkbox. Hosts fill rows through PlaceCategory1, PlaceCategory2 or
 * PlaceCategories, and label them through PlaceCategories or SetCategoryCaptions. Rows are shown
 * or hidden by index through the parallel placeholders and labels arrays. Each button, the
 * checkbox and the text box feed a private handler that looks up delegates in the component's
 * Events list under a static key and invokes them. Several properties pass straight through to a
 * child control's Visible, Checked or Text.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Janus.Windows.ButtonBar;
using Janus.Windows.EditControls;

namespace WellaBex.WinControls.Skins.JanusSkins
{
   /// <summary>
   /// A search box with up to three host-supplied category rows. It raises events for find,
   /// advanced search, list all and clear.
   /// </summary>
   public class LookupControlWithCategories : UserControl, ILookupTextWithCategories
   {
      /// <summary>
      /// Its length is MaxCategories. The height calculation in PlaceCategories reads
      /// placeholders[1] directly, so the array must hold at least two panels.
      /// </summary>
      Panel[] placeholders;
      /// <summary>
      /// Parallel to placeholders: labels[i] captions row i in the left pane and is shown or hidden
      /// together with it.
      /// </summary>
      Label[] labels;

      public LookupControlWithCategories()
      {
         InitializeComponent();

         // Must follow InitializeComponent, because the designer fields are null before it. Index
         // 0 to 2 maps to category 1 to 3.
         placeholders = new[] { Category1Placeholder, Category2Placeholder, Category3Placeholder};
         labels = new[] {lblType1, lblType2, lblType3};

      }

      #region Public methods
      #region Placing UI Controls
      /// <summary>
      /// Does not make the placeholder visible; PlaceCategories or SetCategoryCaptions does that.
      /// </summary>
      public void PlaceCategory1(Control control)
      {
         // Unlike PlaceCategories, this sets no caption and leaves the split container height
         // alone.
         if (control == null)
            throw new ArgumentNullException("control");

         // The placeholder is 139 by 21 and anchored left and right, so the docked control takes
         // that size and widens with the bar.
         control.Dock = DockStyle.Fill;
         Category1Placeholder.Controls.Add(control);
      }
      /// <summary>
      /// Same as PlaceCategory1, for the second row (placeholders[1]).
      /// </summary>
      public void PlaceCategory2(Control control)
      {
         if (control == null)
            throw new ArgumentNullException("control");

         control.Dock = DockStyle.Fill;
         Category2Placeholder.Controls.Add(control);
      }
      public void PlaceCategories(Control[] controls, string[] captions)
      {
         // Both null hides the command button panel and returns without touching the category
         // rows.
         if (controls == null && captions == null)
         {
            panel4.Visible = false;
            return;
         }

         // Any other call shows the command panel again, undoing an earlier both-null call or a
         // WithoutCategories call to SetCategoryCaptions.
         panel4.Visible = true;
         // Declared outside the loop because its final value, the number of rows filled, drives
         // the height and the hiding loop below.
         int i = 0;
         // Only reachable with controls non-null, since both-null returned above. The command
         // panel is already visible when this throws.
         if (captions == null)
            throw new ArgumentNullException("captions");

         // The loop counts controls when given, otherwise captions. Captions must have at least as
         // many entries as controls, and neither may exceed MaxCategories, or indexing throws.
         for (; i < ((controls == null) ? captions.Length : controls.Length); i++)
         {
            // For example, two controls show rows 0 and 1 and leave i at 2.
            placeholders[i].Visible = true;
            labels[i].Visible = true;

            // With controls null, only captions change, and each placeholder keeps whatever was
            // added to it before.
            if(controls != null)
            {
               // A null entry throws NullReferenceException at the Dock assignment, after earlier
               // rows have already been shown.
               Control ctl = controls[i];
               ctl.Dock = DockStyle.Fill;
               // Controls.Add appends, so controls placed by an earlier call stay in the
               // placeholder.
               placeholders[i].Controls.Add(ctl);
            }
            if (captions != null)
               labels[i].Text = captions[i];

         }

         // Empty arrays hide the whole split container, including the search text box.
         if (i == 0)
            splitContainer1.Visible = false;
         else
         {
            // Height runs to the bottom of the last shown row plus one inter-row gap (row 2 top
            // minus row 1 bottom). With rows at 23, 46 and 69, 21 high: three rows give 90 + 46 -
            // 44 = 92, and one row gives 44 + 2 = 46.
            splitContainer1.Height = (placeholders[i - 1].Bottom + placeholders[1].Top) - placeholders[0].Bottom;
            // Needed because an earlier call with empty arrays may have hidden the container.
            splitContainer1.Visible = true;
         }


         // Continues from the last filled row, so a shorter call hides rows left visible by a
         // longer one.
         for (; i < placeholders.Length; i++)
         {
            placeholders[i].Visible = false;
            labels[i].Visible = false;
         }

      }

      /// <summary>
      /// Upper limit on the number of entries PlaceCategories accepts.
      /// </summary>
      public int MaxCategories
      {
         // Three, from the constructor's arrays.
         get { return placeholders.Length; }

      }
      #endregion

      /// <summary>
      /// Uses CancelEventHandler so a subscriber can veto clearing the search text.
      /// </summary>
      public event CancelEventHandler CommandTextClear
      {
         // AddHandler combines delegates stored under the same key, so several subscribers each
         // get called.
         add { Events.AddHandler(EventKeyCommandTextClear, value); }
         remove { Events.RemoveHandler(EventKeyCommandTextClear, value); }
      }
      /// <summary>
      /// Raised from the checkbox's CheckedChanged handler.
      /// </summary>
      public event EventHandler ListAllChanged
      {
         add { Events.AddHandler(EventKeyListAllChanged, value); }
         remove { Events.RemoveHandler(EventKeyListAllChanged, value); }
      }

      /// <summary>
      /// Raised from the search box's TextChanged handler with EventArgs.Empty, so subscribers read
      /// Text for the new value.
      /// </summary>
      public event EventHandler CommandTextChanged
      {
         add { Events.AddHandler(EventKeyCommandTextChanged, value); }
         remove { Events.RemoveHandler(EventKeyCommandTextChanged, value); }
      }
      /// <summary>
      /// Raised when btnLookup is clicked; FindButton exposes that same button.
      /// </summary>
      public event EventHandler CommandFind
      {
         add { Events.AddHandler(EventKeyCommandFind, value); }
         remove { Events.RemoveHandler(EventKeyCommandFind, value); }
      }
      public event EventHandler CommandAdvancedSearch
      {
         add { Events.AddHandler(EventKeyCommandAdvancedSearch, value); }
         remove { Events.RemoveHandler(EventKeyCommandAdvancedSearch, value); }
      }
      public event EventHandler CommandListAll
      {
         add { Events.AddHandler(EventKeyCommandListAll, value); }
         remove { Events.RemoveHandler(EventKeyCommandListAll, value); }
      }

      #endregion

      #region Properties

      /// <summary>
      /// The checkbox starts hidden.
      /// </summary>
      public bool ListAllVisible
      {
         get { return chbAutoListAll.Visible; }
         set { chbAutoListAll.Visible = value; }
      }
      /// <summary>
      /// Starts checked.
      /// </summary>
      public bool ListAll
      {
         get { return chbAutoListAll.Checked; }
         set { chbAutoListAll.Checked = value; }

      }
      /// <summary>
      /// Toggles the List All button (btnListAll), not the Find button.
      /// </summary>
      public bool ButtonFindAllVisible
      {
         get { return btnListAll.Visible; }
         set { btnListAll.Visible = value; }
      }
      public bool ButtonAdvancedSearchVisible
      {
         get { return btnAdvancedSearch.Visible; }
         set { btnAdvancedSearch.Visible = value; }
      }
      #endregion

      #region Implementation of ISkin

      /// <summary>
      /// Returns the control itself, so hosts add it to their forms directly.
      /// </summary>
      public Control Skin
      {
         get { return this; }
      }

      #endregion

      #region Helper methods

      /// <summary>
      /// Only rows 1 and 2 are touched. Row 3 and the split container height keep their current
      /// state. A null or empty caption hides that row.
      /// </summary>
      public void SetCategoryCaptions(LookupWithCategoriesVisualType visualType, string caption1, string caption2)
      {

         // Like the both-null case of PlaceCategories, this hides only the command panel and
         // leaves captions and rows as they are.
         if (visualType == LookupWithCategoriesVisualType.WithoutCategories)
         {
            panel4.Visible = false;
            return;
         }

         panel4.Visible = true;

         // Captions are written even when null or empty; the rows are then hidden below.
         lblType1.Text = caption1;
         lblType2.Text = caption2;

         placeholders[0].Visible = !String.IsNullOrEmpty(caption1);
         placeholders[1].Visible = !String.IsNullOrEmpty(caption2);

         labels[0].Visible = !String.IsNullOrEmpty(caption1);
         labels[1].Visible = !String.IsNullOrEmpty(caption2);

      }
      #endregion

      /// <summary>
      /// Subscribers may set Cancel to keep the text; otherwise it is cleared and focus returns to
      /// the box.
      /// </summary>
      private void btnClearFind_Click(object sender, EventArgs e)
      {
         // Cancel starts false, so with no subscribers the text is always cleared.
         CancelEventArgs cancelEventArgs = new CancelEventArgs(false);

         // Events returns null when nobody has subscribed.
         CancelEventHandler eventHandler = (CancelEventHandler)Events[EventKeyCommandTextClear];
         if (eventHandler != null) eventHandler(this, cancelEventArgs);

         // Every subscriber gets the same args, so the last one to set Cancel decides.
         if (!cancelEventArgs.Cancel)
         {
            txtAccountName.Text = "";
            txtAccountName.Focus();
         }
      }
      private void btnLookup_Click(object sender, EventArgs e)
      {
         // The delegate is fetched at raise time, so handlers added or removed after construction
         // are honoured.
         EventHandler eventHandler = (EventHandler)Events[EventKeyCommandFind];
         if (eventHandler != null) eventHandler(this, EventArgs.Empty);
      }
      private void btnAdvancedSearch_Click(object sender, EventArgs e)
      {
         EventHandler eventHandler = (EventHandler)Events[EventKeyCommandAdvancedSearch];
         if (eventHandler != null) eventHandler(this, EventArgs.Empty);
      }
      private void btnListAll_Click(object sender, EventArgs e)
      {
         EventHandler eventHandler = (EventHandler)Events[EventKeyCommandListAll];
         if (eventHandler != null) eventHandler(this, EventArgs.Empty);
      }
      private void txtAccountName_TextChanged(object sender, EventArgs e)
      {
         EventHandler eventHandler = (EventHandler)Events[EventKeyCommandTextChanged];
         if (eventHandler != null) eventHandler(this, EventArgs.Empty);
      }
      /// <summary>
      /// The designer sets Checked to true before attaching this handler, so the initial state
      /// raises nothing.
      /// </summary>
      private void chbAutoListAll_CheckedChanged(object sender, EventArgs e)
      {
         EventHandler eventHandler = (EventHandler)Events[EventKeyListAllChanged];
         if (eventHandler != null) eventHandler(this, EventArgs.Empty);
      }

      /// <summary>
      /// Typed as IButtonControl, so a host can use it wherever that interface is expected, such as
      /// a form's AcceptButton.
      /// </summary>
      public IButtonControl FindButton
      {
         get { return btnLookup; }
      }
      /// <summary>
      /// Reads and writes the search box text, not the control's own caption.
      /// </summary>
      public string Text
      {
         get { return txtAccountName.Text; }
         set { txtAccountName.Text = value; }
      }

      /// <summary>
      /// Components added to this container are disposed together with the control.
      /// </summary>
      public System.ComponentModel.IContainer SkinContainer
      {
         // Created in InitializeComponent and already holding ImageList1.
         get { return components; }
      }
      private void txtAccountName_KeyDown(object sender, KeyEventArgs e)
      {
      }
      #region Component Designer generated code
      /// <summary>
      /// Each key is a distinct object, so the per-event delegate lists in Events stay separate.
      /// </summary>
      private static readonly object EventKeyCommandTextClear = new object();
      private static readonly object EventKeyListAllChanged = new object();
      private static readonly object EventKeyCommandTextChanged = new object();
      private static readonly object EventKeyCommandFind = new object();
      private static readonly object EventKeyCommandAdvancedSearch = new object();
      private static readonly object EventKeyCommandListAll = new object();
      #endregion

      /// <summary>
      /// Controls placed by the host are children of the placeholders, so base.Dispose disposes
      /// them with the bar.
      /// </summary>
      protected override void Dispose(bool disposing)
      {
         // components is disposed only on an explicit Dispose, not from the finalizer.
         if (disposing)
         {
            if (components != null)
            {
               components.Dispose();
            }
         }
         base.Dispose(disposing);
      }

      /// <summary>
      /// panel1 holds splitContainer1 docked to the top (100 high, labels 73 wide) and panel4
      /// filling the rest. Layout is suspended while children are added and resumed at the end.
      /// </summary>
      private void InitializeComponent()
      {
         this.components = new System.ComponentModel.Container();
         System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(LookupControlWithCategories));
         this.ImageList1 = new System.Windows.Forms.ImageList(this.components);
         this.chbAutoListAll = new Janus.Windows.EditControls.UICheckBox();
         this.btnAdvancedSearch = new Janus.Windows.EditControls.UIButton();
         this.Label1 = new System.Windows.Forms.Label();
         this.btnListAll = new Janus.Windows.EditControls.UIButton();
         this.btnLookup = new Janus.Windows.EditControls.UIButton();
         this.panel1 = new System.Windows.Forms.Panel();
         this.panel4 = new System.Windows.Forms.Panel();
         this.splitContainer1 = new System.Windows.Forms.SplitContainer();
         this.lblType1 = new System.Windows.Forms.Label();
         this.lblType3 = new System.Windows.Forms.Label();
         this.lblType2 = new System.Windows.Forms.Label();
         this.btnClearFind = new Janus.Windows.EditControls.UIButton();
         this.txtAccountName = new Janus.Windows.GridEX.EditControls.EditBox();
         this.Category3Placeholder = new System.Windows.Forms.Panel();
         this.Category2Placeholder = new System.Windows.Forms.Panel();
         this.Category1Placeholder = new System.Windows.Forms.Panel();
         this.panel1.SuspendLayout();
         this.panel4.SuspendLayout();
         ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).BeginInit();
         this.splitContainer1.Panel1.SuspendLayout();
         this.splitContainer1.Panel2.SuspendLayout();
         this.splitContainer1.SuspendLayout();
         this.SuspendLayout();
         // 
         // ImageList1
         // 
         this.ImageList1.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("ImageList1.ImageStream")));
         this.ImageList1.TransparentColor = System.Drawing.Color.Transparent;
         this.ImageList1.Images.SetKeyName(0, "Clear 13 x21.png");
         this.ImageList1.Images.SetKeyName(1, "Clear 13 x21 RO.png");
         // 
         // chbAutoListAll
         // 
         this.chbAutoListAll.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
         this.chbAutoListAll.BackColor = System.Drawing.Color.Transparent;
         this.chbAutoListAll.Checked = true;
         this.chbAutoListAll.CheckState = System.Windows.Forms.CheckState.Checked;
         this.chbAutoListAll.Location = new System.Drawing.Point(46, 90);
         this.chbAutoListAll.Name = "chbAutoListAll";
         this.chbAutoListAll.Size = new System.Drawing.Size(145, 18);
         this.chbAutoListAll.TabIndex = 3;
         this.chbAutoListAll.Text = "Auto List All";
         this.chbAutoListAll.Visible = false;
         this.chbAutoListAll.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007;
         this.chbAutoListAll.CheckedChanged += new System.EventHandler(this.chbAutoListAll_CheckedChanged);
         // 
         // btnAdvancedSearch
         // 
         this.btnAdvancedSearch.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
         this.btnAdvancedSearch.ImageHorizontalAlignment = Janus.Windows.EditControls.ImageHorizontalAlignment.Left;
         this.btnAdvancedSearch.ImageSize = new System.Drawing.Size(24, 24);
         this.btnAdvancedSearch.Location = new System.Drawing.Point(106, 28);
         this.btnAdvancedSearch.Name = "btnAdvancedSearch";
         this.btnAdvancedSearch.Size = new System.Drawing.Size(113, 17);
         this.btnAdvancedSearch.TabIndex = 1;
         this.btnAdvancedSearch.Text = "Advanced Search";
         this.btnAdvancedSearch.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007;
         this.btnAdvancedSearch.Click += new System.EventHandler(this.btnAdvancedSearch_Click);
         // 
         // Label1
         // 
         this.Label1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                     | System.Windows.Forms.AnchorStyles.Right)));
         this.Label1.AutoEllipsis = true;
         this.Label1.Location = new System.Drawing.Point(3, 3);
         this.Label1.Name = "Label1";
         this.Label1.Size = new System.Drawing.Size(67, 13);
         this.Label1.TabIndex = 0;
         this.Label1.Text = "Find";
         this.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
         // 
         // btnListAll
         // 
         this.btnListAll.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
         this.btnListAll.Location = new System.Drawing.Point(106, 51);
         this.btnListAll.Name = "btnListAll";
         this.btnListAll.Size = new System.Drawing.Size(113, 17);
         this.btnListAll.TabIndex = 2;
         this.btnListAll.Text = "List All";
         this.btnListAll.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007;
         this.btnListAll.Click += new System.EventHandler(this.btnListAll_Click);
         // 
         // btnLookup
         // 
         this.btnLookup.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
         this.btnLookup.ImageHorizontalAlignment = Janus.Windows.EditControls.ImageHorizontalAlignment.Left;
         this.btnLookup.ImageSize = new System.Drawing.Size(24, 24);
         this.btnLookup.Location = new System.Drawing.Point(106, 5);
         this.btnLookup.Name = "btnLookup";
         this.btnLookup.Size = new System.Drawing.Size(113, 17);
         this.btnLookup.TabIndex = 0;
         this.btnLookup.Text = "Find";
         this.btnLookup.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007;
         this.btnLookup.Click += new System.EventHandler(this.btnLookup_Click);
         // 
         // panel1
         // 
         this.panel1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                     | System.Windows.Forms.AnchorStyles.Right)));
         this.panel1.Controls.Add(this.panel4);
         this.panel1.Controls.Add(this.splitContainer1);
         this.panel1.Location = new System.Drawing.Point(0, 3);
         this.panel1.Name = "panel1";
         this.panel1.Size = new System.Drawing.Size(222, 224);
         this.panel1.TabIndex = 22;
         // 
         // panel4
         // 
         this.panel4.Controls.Add(this.btnLookup);
         this.panel4.Controls.Add(this.btnAdvancedSearch);
         this.panel4.Controls.Add(this.btnListAll);
         this.panel4.Controls.Add(this.chbAutoListAll);
         this.panel4.Dock = System.Windows.Forms.DockStyle.Fill;
         this.panel4.Location = new System.Drawing.Point(0, 100);
         this.panel4.Margin = new System.Windows.Forms.Padding(0);
         this.panel4.Name = "panel4";
         this.panel4.Size = new System.Drawing.Size(222, 124);
         this.panel4.TabIndex = 23;
         // 
         // splitContainer1
         // 
         this.splitContainer1.Dock = System.Windows.Forms.DockStyle.Top;
         this.splitContainer1.Location = new System.Drawing.Point(0, 0);
         this.splitContainer1.Margin = new System.Windows.Forms.Padding(0);
         this.splitContainer1.Name = "splitContainer1";
         // 
         // splitContainer1.Panel1
         // 
         this.splitContainer1.Panel1.Controls.Add(this.lblType1);
         this.splitContainer1.Panel1.Controls.Add(this.lblType3);
         this.splitContainer1.Panel1.Controls.Add(this.lblType2);
         this.splitContainer1.Panel1.Controls.Add(this.Label1);
         // 
         // splitContainer1.Panel2
         // 
         this.splitContainer1.Panel2.Controls.Add(this.btnClearFind);
         this.splitContainer1.Panel2.Controls.Add(this.txtAccountName);
         this.splitContainer1.Panel2.Controls.Add(this.Category3Placeholder);
         this.splitContainer1.Panel2.Controls.Add(this.Category2Placeholder);
         this.splitContainer1.Panel2.Controls.Add(this.Category1Placeholder);
         this.splitContainer1.Size = new System.Drawing.Size(222, 100);
         this.splitContainer1.SplitterDistance = 73;
         this.splitContainer1.TabIndex = 24;
         this.splitContainer1.TabStop = false;
         // 
         // lblType1
         // 
         this.lblType1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                     | System.Windows.Forms.AnchorStyles.Right)));
         this.lblType1.AutoEllipsis = true;
         this.lblType1.Location = new System.Drawing.Point(3, 23);
         this.lblType1.Name = "lblType1";
         this.lblType1.Size = new System.Drawing.Size(67, 13);
         this.lblType1.TabIndex = 1;
         this.lblType1.Text = "Category 1";
         this.lblType1.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
         this.lblType1.Visible = false;
         // 
         // lblType3
         // 
         this.lblType3.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                     | System.Windows.Forms.AnchorStyles.Right)));
         this.lblType3.AutoEllipsis = true;
         this.lblType3.Location = new System.Drawing.Point(3, 69);
         this.lblType3.Name = "lblType3";
         this.lblType3.Size = new System.Drawing.Size(67, 13);
         this.lblType3.TabIndex = 3;
         this.lblType3.Text = "Category 2";
         this.lblType3.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
         this.lblType3.Visible = false;
         // 
         // lblType2
         // 
         this.lblType2.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                     | System.Windows.Forms.AnchorStyles.Right)));
         this.lblType2.AutoEllipsis = true;
         this.lblType2.Location = new System.Drawing.Point(3, 46);
         this.lblType2.Name = "lblType2";
         this.lblType2.Size = new System.Drawing.Size(67, 13);
         this.lblType2.TabIndex = 2;
         this.lblType2.Text = "Category 2";
         this.lblType2.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
         this.lblType2.Visible = false;
         // 
         // btnClearFind
         // 
         this.btnClearFind.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
         this.btnClearFind.HotImageIndex = 1;
         this.btnClearFind.ImageHorizontalAlignment = Janus.Windows.EditControls.ImageHorizontalAlignment.Right;
         this.btnClearFind.ImageIndex = 0;
         this.btnClearFind.ImageList = this.ImageList1;
         this.btnClearFind.ImageSize = new System.Drawing.Size(14, 21);
         this.btnClearFind.Location = new System.Drawing.Point(128, 0);
         this.btnClearFind.Name = "btnClearFind";
         this.btnClearFind.Size = new System.Drawing.Size(14, 21);
         this.btnClearFind.TabIndex = 1;
         this.btnClearFind.TextHorizontalAlignment = Janus.Windows.EditControls.TextAlignment.Far;
         this.btnClearFind.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007;
         this.btnClearFind.Click += new System.EventHandler(this.btnClearFind_Click);
         // 
         // txtAccountName
         // 
         this.txtAccountName.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                     | System.Windows.Forms.AnchorStyles.Right)));
         this.txtAccountName.ButtonText = "X";
         this.txtAccountName.Location = new System.Drawing.Point(3, 0);
         this.txtAccountName.Name = "txtAccountName";
         this.txtAccountName.Size = new System.Drawing.Size(126, 20);
         this.txtAccountName.TabIndex = 0;
         this.txtAccountName.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtAccountName_KeyDown);
         this.txtAccountName.TextChanged += new System.EventHandler(this.txtAccountName_TextChanged);
         // 
         // Category3Placeholder
         // 
         this.Category3Placeholder.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                     | System.Windows.Forms.AnchorStyles.Right)));
         this.Category3Placeholder.Location = new System.Drawing.Point(3, 69);
         this.Category3Placeholder.Name = "Category3Placeholder";
         this.Category3Placeholder.Size = new System.Drawing.Size(139, 21);
         this.Category3Placeholder.TabIndex = 4;
         this.Category3Placeholder.Visible = false;
         // 
         // Category2Placeholder
         // 
         this.Category2Placeholder.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                     | System.Windows.Forms.AnchorStyles.Right)));
         this.Category2Placeholder.Location = new System.Drawing.Point(3, 46);
         this.Category2Placeholder.Name = "Category2Placeholder";
         this.Category2Placeholder.Size = new System.Drawing.Size(139, 21);
         this.Category2Placeholder.TabIndex = 3;
         this.Category2Placeholder.Visible = false;
         // 
         // Category1Placeholder
         // 
         this.Category1Placeholder.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                     | System.Windows.Forms.AnchorStyles.Right)));
         this.Category1Placeholder.Location = new System.Drawing.Point(3, 23);
         this.Category1Placeholder.Name = "Category1Placeholder";
         this.Category1Placeholder.Size = new System.Drawing.Size(139, 21);
         this.Category1Placeholder.TabIndex = 2;
         this.Category1Placeholder.Visible = false;
         // 
         // LookupControlWithCategories
         // 
         this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
         this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
         this.BackColor = System.Drawing.Color.Transparent;
         this.Controls.Add(this.panel1);
         this.Name = "LookupControlWithCategories";
         this.Size = new System.Drawing.Size(222, 394);
         this.panel1.ResumeLayout(false);
         this.panel4.ResumeLayout(false);
         this.splitContainer1.Panel1.ResumeLayout(false);
         this.splitContainer1.Panel2.ResumeLayout(false);
         this.splitContainer1.Panel2.PerformLayout();
         ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).EndInit();
         this.splitContainer1.ResumeLayout(false);
         this.ResumeLayout(false);

      }

      /// <summary>
      /// Holds btnClearFind's normal image at index 0 and its hot image at index 1.
      /// </summary>
      private ImageList ImageList1;
      private UICheckBox chbAutoListAll;
      private UIButton btnAdvancedSearch;
      private Label Label1;
      private UIButton btnListAll;
      private UIButton btnLookup;
      private Panel panel1;
      private Panel panel4;
      /// <summary>
      /// Panel1 holds Label1 and the row captions. Panel2 holds the search box, the clear button
      /// and the placeholders, at matching heights.
      /// </summary>
      private SplitContainer splitContainer1;
      private Label lblType1;
      private Label lblType3;
      private Label lblType2;
      private Panel Category3Placeholder;
      private Panel Category2Placeholder;
      private Panel Category1Placeholder;
      private UIButton btnClearFind;
      /// <summary>
      /// The search box that Text reads and writes, and that btnClearFind empties.
      /// </summary>
      private Janus.Windows.GridEX.EditControls.EditBox txtAccountName;
      private System.ComponentModel.IContainer components;
   }
}
