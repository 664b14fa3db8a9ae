// Stand-in for DevExpress.Data, DevExpress.Data.Filtering(.Helpers) and DevExpress.Data.Linq (DevExpress 13.2):
// sort/unbound enums, criteria objects that hold their operands, and LINQ sources that hand the grid the rows of
// the query their GetQueryable handler (or QueryableSource) gives.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;

namespace DevExpress.Data
{
    public enum ColumnSortOrder { None, Ascending, Descending }
    public enum UnboundColumnType { Bound, Integer, Decimal, DateTime, String, Boolean, Object }

    public class SelectionChangedEventArgs : EventArgs
    {
        public SelectionChangedEventArgs(CollectionChangeAction action, int controllerRow) { Action = action; ControllerRow = controllerRow; }
        public CollectionChangeAction Action { get; }
        public int ControllerRow { get; }
    }
    public delegate void SelectionChangedEventHandler(object sender, SelectionChangedEventArgs e);
}

namespace DevExpress.Data.Filtering
{
    public enum FunctionOperatorType { None, IsNull, IsNullOrEmpty, Contains, StartsWith, EndsWith }
    public enum BinaryOperatorType { Equal, NotEqual, Greater, Less, LessOrEqual, GreaterOrEqual, Like }

    public abstract class CriteriaOperator
    {
    }

    public class OperandProperty : CriteriaOperator
    {
        public OperandProperty() { }
        public OperandProperty(string propertyName) { Name = propertyName; }
        public string Name { get; set; }
        public override string ToString() => "[" + Name + "]";
    }

    public class OperandValue : CriteriaOperator
    {
        public OperandValue() { }
        public OperandValue(object value) { Value = value; }
        public object Value { get; set; }
        public override string ToString() => Value == null ? "?" : Value is string s ? "'" + s.Replace("'", "''") + "'" : Convert.ToString(Value);
    }

    public class BinaryOperator : CriteriaOperator
    {
        public BinaryOperator() { }
        public BinaryOperator(CriteriaOperator left, CriteriaOperator right, BinaryOperatorType type) { LeftOperand = left; RightOperand = right; OperatorType = type; }
        public CriteriaOperator LeftOperand { get; set; }
        public CriteriaOperator RightOperand { get; set; }
        public BinaryOperatorType OperatorType { get; set; }
        public override string ToString() => LeftOperand + (OperatorType == BinaryOperatorType.Equal ? " = " : OperatorType == BinaryOperatorType.NotEqual ? " <> "
            : OperatorType == BinaryOperatorType.Greater ? " > " : OperatorType == BinaryOperatorType.Less ? " < " : OperatorType == BinaryOperatorType.LessOrEqual ? " <= "
            : OperatorType == BinaryOperatorType.GreaterOrEqual ? " >= " : " Like ") + RightOperand;
    }

    public class CriteriaOperatorCollection : List<CriteriaOperator> { }

    public class FunctionOperator : CriteriaOperator
    {
        public FunctionOperator(FunctionOperatorType type, params CriteriaOperator[] operands) { OperatorType = type; Operands.AddRange(operands); }
        public FunctionOperatorType OperatorType { get; set; }
        public CriteriaOperatorCollection Operands { get; } = new CriteriaOperatorCollection();
        public override string ToString() => OperatorType + "(" + string.Join(", ", Operands.Select(o => Convert.ToString(o))) + ")";
    }
}

namespace DevExpress.Data.Filtering.Helpers
{
    public enum ClauseType
    {
        Equals, DoesNotEqual, Greater, Less, GreaterOrEqual, LessOrEqual, Like, NotLike, Between, NotBetween,
        Contains, DoesNotContain, BeginsWith, EndsWith, AnyOf, NoneOf, IsNull, IsNotNull, IsNullOrEmpty, IsNotNullOrEmpty
    }
}

namespace DevExpress.Data.Linq
{
    public class GetQueryableEventArgs : EventArgs
    {
        public IQueryable QueryableSource { get; set; }
        public bool AreSourceRowsThreadSafe { get; set; }
        public object Tag { get; set; }
    }

    public class LinqServerModeExceptionThrownEventArgs : EventArgs
    {
        public LinqServerModeExceptionThrownEventArgs(Exception ex) { Exception = ex; }
        public Exception Exception { get; }
    }

    public class LinqServerModeInconsistencyDetectedEventArgs : EventArgs
    {
        public bool Handled { get; set; }
    }

    // Base of the two sources: the grid reads the rows through IListSource; Refresh tells bound grids to read again.
    public abstract class LinqSourceBase : Component, IListSource, ISupportInitialize
    {
        internal event EventHandler Refreshed;
        public bool ContainsListCollection => false;
        public abstract IList GetList();
        public virtual void Refresh() => Refreshed?.Invoke(this, EventArgs.Empty);
        public void BeginInit() { }
        public void EndInit() { }
        protected static IList ToList(IQueryable q) => q == null ? new ArrayList() : new ArrayList(q.Cast<object>().ToList());
    }

    public class LinqInstantFeedbackSource : LinqSourceBase
    {
        public bool AreSourceRowsThreadSafe { get; set; }
        public event EventHandler<GetQueryableEventArgs> GetQueryable;
        public event EventHandler<GetQueryableEventArgs> DismissQueryable;

        private GetQueryableEventArgs current;
        private bool fetching;

        // Asks the handler for the query when it holds none, and reads its rows; the query is kept until the
        // source is refreshed or disposed, then handed back for disposal.
        public override IList GetList()
        {
            if (fetching) return new ArrayList();
            if (current == null)
            {
                var e = new GetQueryableEventArgs { AreSourceRowsThreadSafe = AreSourceRowsThreadSafe };
                fetching = true;
                try { GetQueryable?.Invoke(this, e); }
                finally { fetching = false; }
                current = e;
            }
            // The real source reads the rows on a background thread: a failed read leaves the grid empty, the caller goes on.
            try { return ToList(current.QueryableSource); }
            catch (Exception ex) { System.Diagnostics.Trace.TraceError("LinqInstantFeedbackSource: " + ex); return new ArrayList(); }
        }

        // A refresh asked for while the handler is still making the query is that same load (the real source loads apart from the caller).
        public override void Refresh() { if (fetching) return; Dismiss(); base.Refresh(); }

        protected override void Dispose(bool disposing) { if (disposing) Dismiss(); base.Dispose(disposing); }

        private void Dismiss()
        {
            var e = current;
            current = null;
            if (e != null) DismissQueryable?.Invoke(this, e);
        }
    }

    public class LinqServerModeSource : LinqSourceBase
    {
        private IQueryable _source;
        public IQueryable QueryableSource { get => _source; set { _source = value; Refresh(); } }
        public event EventHandler<LinqServerModeExceptionThrownEventArgs> ExceptionThrown;
        public event EventHandler<LinqServerModeInconsistencyDetectedEventArgs> InconsistencyDetected;

        public override IList GetList()
        {
            try { return ToList(_source); }
            catch (Exception ex)
            {
                if (ExceptionThrown == null) throw;
                ExceptionThrown(this, new LinqServerModeExceptionThrownEventArgs(ex));
                return new ArrayList();
            }
        }
    }
}
