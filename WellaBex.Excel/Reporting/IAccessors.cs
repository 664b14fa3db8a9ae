/*
 * Abstracts a worksheet into cells, columns and regions so report code can read and write values
 * and copy formats without touching COM types. A format is taken from one cell or column with
 * GetFormat and then applied to another through ApplyFormatTo; row formats work the same way, read
 * from a region by GetRowFormats and replayed with ApplyRowFormat.
 */
namespace WellaBex.Excel.Reporting
{
    using System.Collections.Generic;

    internal interface ICellAccessor 
    {
        IFormatAccessor GetFormat();

        object GetValue();

        void SetValue(object value, bool noRewriteFormulas);
    }

    internal interface IFormatAccessor 
    {
        void ApplyFormatTo(IColumnAccessor column);

        void ApplyFormatTo(ICellAccessor cell);
    }

    internal interface IColumnAccessor 
    {
        int Index { get; }

        int Width { get; set; }

        int OutlineLevel { get; set; }

        bool Hidden { get; set; }

        IFormatAccessor GetFormat();
    }

    internal interface IRegionAccessor 
    {
        IEnumerable<ICellAccessor> GetCells();

        int FirstColumn { get; }

        int LastColumn { get; }

        int FirstRow { get; }

        int CountOfRows { get; }

        IRowFormatInfo[] GetRowFormats();
    }

    internal interface IWorksheetAccessor 
    {
        ICellAccessor GetCell(int row, int column);

        IRegionAccessor GetRegion(string address);

        IEnumerable<IColumnAccessor> Columns { get; }

        IColumnAccessor GetColumn(int idx);

        void ApplyRowFormat(int rowID, IRowFormatInfo rowFormat);
    }
}
