namespace WellaBex.WinControls.WinDX.DXFilter
{
    using DevExpress.Data.Filtering;
    using DevExpress.Data.Filtering.Helpers;
    using DevExpress.XtraEditors;
    using System;

    /// <summary>
    /// Filter editor of the filter builder form; lets its owner choose the clause a new condition on a field starts with.
    /// </summary>
    public class DXFilterControl : FilterControl
    {
        public event EventHandler<GetDefaultOperationEventArgs> GetDefaultOperation;

        /// <summary>
        /// Asks the GetDefaultOperation subscribers for the clause of a new condition on the given field;
        /// without subscribers the proposed clause stays.
        /// </summary>
        protected internal virtual ClauseType OnGetDefaultOperation(OperandProperty property, ClauseType operation)
        {
            GetDefaultOperationEventArgs e = new GetDefaultOperationEventArgs(property, operation);
            this.GetDefaultOperation?.Invoke(this, e);
            return e.ClauseType;
        }
    }
}
