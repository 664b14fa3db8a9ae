// Stand-in for the cell value classes of Infragistics.Documents.Excel: ErrorValue (Excel error
// codes), FormattedString (rich text) and Formula (a cell's formula text).
namespace Infragistics.Documents.Excel
{
    public sealed class ErrorValue
    {
        private readonly string text;
        private ErrorValue(string text, byte code) { this.text = text; Code = code; }

        /// <summary>The error code in the file formats (as NPOI's FormulaError).</summary>
        internal byte Code { get; private set; }

        public static readonly ErrorValue EmptyCellRangeIntersection = new ErrorValue("#NULL!", 0x00);
        public static readonly ErrorValue DivisionByZero = new ErrorValue("#DIV/0!", 0x07);
        public static readonly ErrorValue WrongOperandType = new ErrorValue("#VALUE!", 0x0F);
        public static readonly ErrorValue InvalidCellReference = new ErrorValue("#REF!", 0x17);
        public static readonly ErrorValue WrongFunctionName = new ErrorValue("#NAME?", 0x1D);
        public static readonly ErrorValue ValueRangeOverflow = new ErrorValue("#NUM!", 0x24);
        public static readonly ErrorValue ArgumentOrFunctionNotAvailable = new ErrorValue("#N/A", 0x2A);
        public static readonly ErrorValue Circularity = new ErrorValue("#CIRCULAR!", 0xFF);

        internal static ErrorValue FromCode(byte code)
        {
            foreach (var e in new[] { EmptyCellRangeIntersection, DivisionByZero, WrongOperandType, InvalidCellReference, WrongFunctionName, ValueRangeOverflow, ArgumentOrFunctionNotAvailable })
                if (e.Code == code) return e;
            return Circularity;
        }

        public override string ToString() { return text; }
    }

    public class FormattedString
    {
        public FormattedString(string unformattedString) { UnformattedString = unformattedString; }
        public string UnformattedString { get; set; }
        public override string ToString() { return UnformattedString; }
    }

    public class Formula
    {
        private readonly string text;
        internal Formula(string formula) { text = formula.StartsWith("=") ? formula.Substring(1) : formula; }

        /// <summary>The formula without its leading '='.</summary>
        internal string Text { get { return text; } }

        public override string ToString() { return "=" + text; }
    }
}
