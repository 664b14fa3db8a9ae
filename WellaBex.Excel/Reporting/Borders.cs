/*
 * Declares late-bound IDispatch views of Excel's Borders collection and Border object, whose
 * members are called by the listed dispatch IDs. The indexer with DispId 0 is the default member
 * and returns the Border declared here, which takes precedence over the imported interop type of
 * that name.
 */
using System;
using System.Runtime.InteropServices;
using Microsoft.Office.Interop.Excel;

namespace WellaBex.Excel.Reporting
{
	[ComImport, InterfaceType(ComInterfaceType.InterfaceIsIDispatch),
	 Guid("00020855-0000-0000-C000-000000000046")]
	internal interface Borders
	{
       [DispId(0)]
       Border this[XlBordersIndex Index] { get; }

	}

	[ComImport, InterfaceType(ComInterfaceType.InterfaceIsIDispatch),
	 Guid("00020854-0000-0000-C000-000000000046")]
	internal interface Border
	{
		[DispId(97)]
		object ColorIndex { get; set; }
		[DispId(99)]
		object Color { get; set; }
		[DispId(120)]
		object Weight { get; set; }
		[DispId(119)]
		object LineStyle { get; set; }
		[DispId(2365)]
		object ThemeColor { get; set; }
		[DispId(2366)]
		object TintAndShade { get; set; }
	}
}
