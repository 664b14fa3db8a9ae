/*
 * Declares managed views of Excel's COM automation objects, from the application's workbooks down
 * to ranges and their fill and font, so reporting code can drive Excel. Every interface is
 * IDispatch-based, so each call is routed by its DispId through IDispatch::Invoke and the .NET
 * member name plays no part in binding. Navigation runs from _Application.Workbooks to a
 * _Workbook, then through Worksheets and Windows, and from a _Worksheet to Range objects. Most
 * properties are typed object, so values cross as variants.
 */
namespace WellaBex.Excel.Reporting
{
    using System;
    using System.Drawing;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Only Visible is declared; setting it shows or hides the window.
    /// </summary>
    [ComImport, Guid("00020893-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    internal interface Window
    {
        [DispId(558)]
        bool Visible { get; set; }
    }

    [ComImport, Guid("00020892-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    internal interface Windows
    {
        /// <summary>
        /// DispId 118 is reused for Count by other interfaces in this file, which is allowed
        /// because dispatch IDs only need to be unique within one interface.
        /// </summary>
        [DispId(118)]
        int Count { get; }

        /// <summary>
        /// DispId 0 marks the default member, so this indexer reaches the collection's default
        /// item; Index is typed object so it is sent as a variant.
        /// </summary>
        [DispId(0)]
        Window this[object Index] { get;}
    }

    [ComImport, Guid("000208DB-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    internal interface Workbooks
    {
        [DispId(118)]
        int Count { get; }

        /// <summary>
        /// LCIDConversion marks the unmanaged signature as taking a locale ID at argument position
        /// 1, after Template; Activate below uses position 0.
        /// </summary>
        [LCIDConversion(1)]
        [DispId(181)]
        _Workbook Add(object Template);

        [DispId(0)]
        _Workbook this[object Index] {get;}
    }

    [ComImport, Guid("000208D5-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    internal interface _Application
    {
        [DispId(572)]
        Workbooks Workbooks { get; }
    }

    [ComImport, Guid("000208D8-0000-0000-C000-000000000046"),
    InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    internal interface _Worksheet
    {
        [DispId(258)]
        Range Rows { get; }
            
        /// <summary>
        /// Two-argument indexed property dispatched to member 197; it returns object, so callers
        /// must cast the result to the interface they expect.
        /// </summary>
        [DispId(197)]
        object this[object Cell1, object Cell2]
        {
            get;
            set;
        }

        [DispId(412)]
        Range UsedRange { get; }

        [DispId(241)]
        Range Columns { get; }
    }

    [ComImport, Guid("000208D7-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    internal interface Sheets
    {
        [DispId(118)]
        int Count { get;}

        /// <summary>
        /// Items come back untyped as object; callers cast them, for example to _Worksheet.
        /// </summary>
        [DispId(0)]
        object this[object Index] { get;}
    }

    [ComImport, Guid("000208DA-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    internal interface _Workbook 
    {
        [DispId(283)]
        void Save();

        [DispId(304), LCIDConversion(0)]
        void Activate();

        [DispId(494)]
        Sheets Worksheets { get; }

        /// <summary>
        /// All three parameters are object, so each is sent as a variant and an omitted argument
        /// can be passed as Type.Missing.
        /// </summary>
        [DispId(277)]
        void Close(object SaveChanges, object Filename, object RouteWorkbook);

        /// <summary>
        /// Both SaveAs overloads dispatch to the same DispId; this one sends only the file name and
        /// leaves the format argument out of the call.
        /// </summary>
        [DispId(1925)]
        void SaveAs([In, MarshalAs(UnmanagedType.BStr)]string Filename);

        /// <summary>
        /// fileFormat is marshalled as a VARIANT (UnmanagedType.Struct), so an enum or integer
        /// format code arrives at the server as a variant.
        /// </summary>
        [DispId(1925)]
        void SaveAs([In, MarshalAs(UnmanagedType.BStr)]string Filename, [In, MarshalAs(UnmanagedType.Struct)]object fileFormat);

        [DispId(430)]
        Windows Windows { get; }

    }

    [ComImport, Guid("00020846-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    internal interface Range 
    {
        [DispId(267)]
        bool HasFormula
        {
            get;
        }

        [DispId(261)]
        object Formula 
        {
            get;
            set;
        }

        [DispId(435)]
        Borders Borders
        {
            get;
        }

        [DispId(129)]
        Interior Interior
        {
            get;
        }

        [DispId(146)]
        Font Font
        {
            get;
        }

        /// <summary>
        /// NumberFormat, Hidden, OutlineLevel and ColumnWidth are typed object, so values are boxed
        /// on set and must be converted on read: a boxed double cast straight to int throws,
        /// whereas Convert.ToInt32 works.
        /// </summary>
        [DispId(193)]
        object NumberFormat
        {
            get;
            set;
        }

        [DispId(268)]
        object Hidden 
        {
            get;
            set;
        }

        [DispId(271)]
        object OutlineLevel 
        {
            get;
            set;
        }

        [DispId(242)]
        object ColumnWidth
        {
            get;
            set;
        }

        /// <summary>
        /// Unlike the variant-typed properties around it, Height is marshalled directly as int.
        /// </summary>
        [DispId(123)]
        int Height
        {
            get;
            set;
        }

        [DispId(238)]
        Range Cells { get; }

        /// <summary>
        /// Default member (DispId 0) indexed by row and column, both passed as variants.
        /// </summary>
        [DispId(0)]
        object this[object RowIndex, object ColumnIndex] { get; set; }

        [DispId(1388)]
        object Value2 {get; set;}
        
        [DispId(258)]
        Range Rows { get; }

        [DispId(257)]
        int Row { get; }

        [DispId(240)]
        int Column { get; }

        [DispId(241)]
        Range Columns { get; }

        [DispId(118)]
        int Count { get; }
    }

    /// <summary>
    /// Values are sent to the server unchanged, so they must keep these numbers; none is defined
    /// below 5 or above 12.
    /// </summary>
    internal enum XlBordersIndex
    {
        xlDiagonalDown = 5,
        xlDiagonalUp = 6,
        xlEdgeLeft = 7,
        xlEdgeTop = 8,
        xlEdgeBottom = 9,
        xlEdgeRight = 10,
        xlInsideVertical = 11,
        xlInsideHorizontal = 12
    }

    /// <summary>
    /// Fill settings of a range, reached through Range.Interior; every property is a variant, and
    /// Gradient is read-only.
    /// </summary>
    [ComImport, Guid("00020870-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    internal interface Interior 
    {
        /// <summary>
        /// DispIds 99, 97, 2365 and 2366 also appear on Font, which is allowed because each
        /// interface has its own dispatch table.
        /// </summary>
        [DispId(99)]
        object Color 
        {
            get;
            set;
        }

        [DispId(97)]
        object ColorIndex 
        {
            get;
            set;
        }

        [DispId(2645)]
        object Gradient 
        {
            get;
        }

        [DispId(132)]
        object InvertIfNegative 
        {
            get;
            set;
        }

        [DispId(95)]
        object Pattern 
        {
            get;
            set;
        }

        [DispId(100)]
        object PatternColor 
        {
            get;
            set;
        }

        [DispId(98)]
        object PatternColorIndex 
        {
            get;
            set;
        }

        [DispId(2643)]
        object PatternThemeColor 
        {
            get;
            set;
        }

        [DispId(2644)]
        object PatternTintAndShade 
        {
            get;
            set;
        }

        [DispId(2365)]
        object ThemeColor 
        {
            get;
            set;
        }

        [DispId(2366)]
        object TintAndShade 
        {
            get;
            set;
        }
    }

    /// <summary>
    /// Character formatting of a range, reached through Range.Font; all members are read-write
    /// variants, so Bold takes a boxed bool and Size a boxed number.
    /// </summary>
    [ComImport, Guid("0002084D-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    internal interface Font 
    {
        [DispId(180)]
        object Background 
        {
            get;
            set;
        }

        [DispId(96)]
        object Bold 
        {
            get;
            set;
        }

        [DispId(99)]
        object Color 
        {
            get;
            set;
        }

        [DispId(97)]
        object ColorIndex 
        {
            get;
            set;
        }

        [DispId(177)]
        object FontStyle 
        {
            get;
            set;
        }

        [DispId(101)]
        object Italic 
        {
            get;
            set;
        }

        [DispId(110)]
        object Name 
        {
            get;
            set;
        }

        [DispId(221)]
        object OutlineFont 
        {
            get;
            set;
        }

        [DispId(103)]
        object Shadow 
        {
            get;
            set;
        }

        [DispId(104)]
        object Size 
        {
            get;
            set;
        }

        [DispId(105)]
        object Strikethrough 
        {
            get;
            set;
        }

        [DispId(179)]
        object Subscript 
        {
            get;
            set;
        }

        [DispId(178)]
        object Superscript 
        {
            get;
            set;
        }

        [DispId(2365)]
        object ThemeColor 
        {
            get;
            set;
        }

        [DispId(2366)]
        object TintAndShade 
        {
            get;
            set;
        }

        [DispId(106)]
        object Underline 
        {
            get;
            set;
        }
    }
}
