/*
 * Fills an Excel workbook template with rows from a DataTable by wrapping Infragistics worksheet
 * objects in the accessor interfaces handed to WorksheetMerger. A template is loaded once, from a
 * path or a stream. Merge then runs the merger in one of two ways: once on the template sheet, or
 * in Worksheet mode once per data row on a new sheet built from the template, after which the
 * template sheet is removed. Cells holding %Column% placeholders are then filled from tables in
 * AdditionalData. Formulas pass through the accessors as prefixed strings with the cell's own row
 * number replaced by a marker, so they can be rewritten for the row they land on. Save, or Dispose
 * when FilePath is set, writes the workbook out.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using Infragistics.Documents.Excel;

namespace WellaBex.Excel.Reporting
{
	public sealed class BiffReportingExport : IReportingExportEngine, IDisposable
	{
		/// <summary>
		/// The extension has no leading dot, and is null for any workbook format other than the two
		/// handled here.
		/// </summary>
		public string RequiredFileExtension
		{
			get
			{
				switch (wb.CurrentFormat)
				{
				case WorkbookFormat.Excel2007:
					return "xlsx";
				case WorkbookFormat.Excel97To2003:
					return "xls";
				default:
					return null;
				}
			}
		}

		/// <summary>
		/// Needs a loaded template, because wb stays null until then.
		/// </summary>
		public void Save(string filePath)
		{
			wb.Save(filePath);
		}

		/// <summary>
		/// Both arguments are required, and a template must already be loaded. In Worksheet mode
		/// the template sheet is gone after this returns, so a second Merge call would use
		/// whichever sheet is then first.
		/// </summary>
		public void Merge(GroupLevel topLevel, DataInfo data)
		{
			if (topLevel == null) throw new ArgumentNullException("topLevel");
			if (data == null) throw new ArgumentNullException("data");

			// The first worksheet is the template that every merge reads from.
			var sourceWorksheet = wb.Worksheets[0];
			var dtOrg = data.DataTable;

			DataTable[] sourceTables;
			// Worksheet mode gives each data row its own one-row clone of the table, so 3 rows
			// become 3 tables and 3 new sheets. The other mode merges the whole table once into
			// the template sheet itself.
			if (topLevel.MergeMode == MergeMode.Worksheet)
				sourceTables = dtOrg.Rows.Cast<DataRow>().Select(r => { DataTable t = dtOrg.Clone(); t.Rows.Add(r.ItemArray); return t; }).ToArray();
			else
				sourceTables = new[] { dtOrg };

			foreach (var dt in sourceTables)
			{
				// Sheet names come from a counter held in a field that persists across calls. The
				// first Merge in Worksheet mode on 3 rows creates Merge1, Merge2 and Merge3, and a
				// later call continues at Merge4.
				Worksheet targetWorksheet = topLevel.MergeMode != MergeMode.Worksheet ?
							sourceWorksheet : wb.Worksheets.Add("Merge" + (++sheetIdx).ToString(System.Globalization.CultureInfo.InvariantCulture));
				// Only a newly added sheet needs the template's page setup copied across; the
				// template sheet already has it.
				if (!object.ReferenceEquals(targetWorksheet, sourceWorksheet))
				{
					targetWorksheet.PrintOptions.BottomMargin = sourceWorksheet.PrintOptions.BottomMargin;
					targetWorksheet.PrintOptions.CenterHorizontally = sourceWorksheet.PrintOptions.CenterHorizontally;
					targetWorksheet.PrintOptions.CenterVertically = sourceWorksheet.PrintOptions.CenterVertically;
					targetWorksheet.PrintOptions.DraftQuality = sourceWorksheet.PrintOptions.DraftQuality;
					targetWorksheet.PrintOptions.Footer = sourceWorksheet.PrintOptions.Footer;
					targetWorksheet.PrintOptions.FooterMargin = sourceWorksheet.PrintOptions.FooterMargin;
					targetWorksheet.PrintOptions.Header = sourceWorksheet.PrintOptions.Header;
					targetWorksheet.PrintOptions.HeaderMargin = sourceWorksheet.PrintOptions.HeaderMargin;
					targetWorksheet.PrintOptions.LeftMargin = sourceWorksheet.PrintOptions.LeftMargin;
					targetWorksheet.PrintOptions.MaxPagesHorizontally = sourceWorksheet.PrintOptions.MaxPagesHorizontally;
					targetWorksheet.PrintOptions.MaxPagesVertically = sourceWorksheet.PrintOptions.MaxPagesVertically;
					targetWorksheet.PrintOptions.NumberOfCopies = sourceWorksheet.PrintOptions.NumberOfCopies;
					targetWorksheet.PrintOptions.Orientation = sourceWorksheet.PrintOptions.Orientation;
					targetWorksheet.PrintOptions.PageNumbering = sourceWorksheet.PrintOptions.PageNumbering;
					targetWorksheet.PrintOptions.PageOrder = sourceWorksheet.PrintOptions.PageOrder;
					targetWorksheet.PrintOptions.PaperSize = sourceWorksheet.PrintOptions.PaperSize;
					targetWorksheet.PrintOptions.PrintErrors = sourceWorksheet.PrintOptions.PrintErrors;
					targetWorksheet.PrintOptions.PrintGridlines = sourceWorksheet.PrintOptions.PrintGridlines;
					targetWorksheet.PrintOptions.PrintInBlackAndWhite = sourceWorksheet.PrintOptions.PrintInBlackAndWhite;
					targetWorksheet.PrintOptions.PrintNotes = sourceWorksheet.PrintOptions.PrintNotes;
					targetWorksheet.PrintOptions.PrintRowAndColumnHeaders = sourceWorksheet.PrintOptions.PrintRowAndColumnHeaders;
					targetWorksheet.PrintOptions.Resolution = sourceWorksheet.PrintOptions.Resolution;
					targetWorksheet.PrintOptions.RightMargin = sourceWorksheet.PrintOptions.RightMargin;
					targetWorksheet.PrintOptions.ScalingFactor = sourceWorksheet.PrintOptions.ScalingFactor;
					targetWorksheet.PrintOptions.ScalingType = sourceWorksheet.PrintOptions.ScalingType;
					targetWorksheet.PrintOptions.StartPageNumber = sourceWorksheet.PrintOptions.StartPageNumber;
					targetWorksheet.PrintOptions.TopMargin = sourceWorksheet.PrintOptions.TopMargin;
					targetWorksheet.PrintOptions.VerticalResolution = sourceWorksheet.PrintOptions.VerticalResolution;
				}

				// The merger reads rows through data.DataTable, so it is pointed at the current
				// table here. It is set back to the original table after the loop.
				data.DataTable = dt;
				//Merge worksheet
				var iwm = new WorksheetMerger(new WorksheetAccessor(sourceWorksheet), new WorksheetAccessor(targetWorksheet), data);
				// The first two flags are true only in Worksheet mode; the third is always true.
				iwm.Merge(topLevel, topLevel.MergeMode == MergeMode.Worksheet, topLevel.MergeMode == MergeMode.Worksheet, true);

				// Apply Extra Worksheet data
				if (topLevel.MergeMode == MergeMode.Worksheet)
				{
					// Apply references to original worksheet
					foreach (WorksheetShape shape in sourceWorksheet.Shapes)
					{
						// Only images are copied onto the new sheet. Any other shape leaves
						// shapeNew null and is skipped.
						WorksheetShape shapeNew = null;
						// Re-add image
						WorksheetImage shapeImage = shape as WorksheetImage;
						if (shapeImage != null)
							shapeNew = new WorksheetImage(shapeImage.Image);
						if (shapeNew != null)
						{
							shapeNew.PositioningMode = shape.PositioningMode;
							shapeNew.BottomRightCornerPosition = shape.BottomRightCornerPosition;
							shapeNew.TopLeftCornerPosition = shape.TopLeftCornerPosition;
							// Anchor cells are mapped to the cell at the same row and column on
							// the target sheet, because the shape must not stay attached to the
							// template sheet, which is removed later.
							Converter<WorksheetCell, WorksheetCell> fItmToAnchor = (c) => { return (c == null) ? null : targetWorksheet.Rows[c.RowIndex].Cells[c.ColumnIndex]; };
							shapeNew.BottomRightCornerCell = fItmToAnchor(shape.BottomRightCornerCell);
							shapeNew.TopLeftCornerCell = fItmToAnchor(shape.TopLeftCornerCell);
							// Bounds are copied in twips after the anchors are set, so the new
							// image takes the same place and size as the template's.
							shapeNew.SetBoundsInTwips(targetWorksheet, shape.GetBoundsInTwips(PositioningOptions.None), PositioningOptions.None);
							shapeNew.Outline = shape.Outline;
							shapeNew.Fill = shape.Fill;
							targetWorksheet.Shapes.Add(shapeNew);
						}
					}
				}
			}

            //Single contextual information.
            if (data.AdditionalData != null && data.AdditionalData.Tables.Count > 0)
            {
                // In Worksheet mode sheet 0 is skipped, because it is still the template at
                // this point. Each sheet is matched by name to a table called "Single_" plus the
                // sheet name, so the sheet "Merge2" reads from "Single_Merge2".
                for (var j = topLevel.MergeMode == MergeMode.Worksheet ? 1 : 0; j < wb.Worksheets.Count; j++)
                {
                    // The sheet name is the only link between a worksheet and its table of
                    // placeholder values.
                    var ws = wb.Worksheets[j];

                    const string TABLE_PREFIX = "Single_";
                    var fix = TABLE_PREFIX + ws.Name;

                    if (data.AdditionalData.Tables.Contains(fix))
                    {
                        // Only the first row of the matching table is used; every placeholder on
                        // the sheet reads from it.
                        var singleDataRow = data.AdditionalData.Tables[fix].Rows[0];
                        foreach (var wr in ws.Rows)
                        {
                            foreach (var wc in wr.Cells)
                            {
                                if(wc.Formula == null)// Ignore when formula exits, can't set value
                                {
                                    var key = wc.Value as string;
                                    // A placeholder needs more than three characters, so "%a%" is
                                    // left as text while "%Name%" reads the column "Name". The
                                    // column name is the text between the percent signs.
                                    if (key != null && key.Length > 3 && key[0] == '%' && key[key.Length - 1] == '%')
                                    {
                                        var val = singleDataRow[key.Substring(1, key.Length - 2)];
                                        // Null and DBNull both become an empty string, so an
                                        // unfilled placeholder does not stay visible in the
                                        // output.
                                        if (val == null || val is DBNull)
                                            wc.Value = string.Empty;
                                        else
                                            wc.Value = val;
                                    }
                                }
                            }
                        }
                    }
                }
            }

			//Restore original
			data.DataTable = dtOrg;

			// The template sheet is removed only after every copy has been built and filled,
			// because the image and page-setup copying read from it. The per-row clone tables are
			// disposed; the caller's own table is not among them.
			if (topLevel.MergeMode == MergeMode.Worksheet)
			{
				wb.Worksheets.Remove(sourceWorksheet);
				foreach (var dt in sourceTables)
					dt.Dispose();
			}
		}

		/// <summary>
		/// The file is opened with FileShare.ReadWrite, so a template that is open in another
		/// program can still be read. The format name is matched without regard to case, and an
		/// unknown name only logs a warning and keeps the loaded format.
		/// </summary>
		public void LoadTemplate(string sourcePath, string preferredFormat)
		{
			using (FileStream fs = File.Open(sourcePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
				LoadTemplate(fs);

			if (!string.IsNullOrEmpty(preferredFormat)) switch (preferredFormat.ToUpperInvariant())
				{
					case "XLS": if (wb.CurrentFormat != WorkbookFormat.Excel97To2003) wb.SetCurrentFormat(WorkbookFormat.Excel97To2003); break;
					case "XLSX": if (wb.CurrentFormat != WorkbookFormat.Excel2007) wb.SetCurrentFormat(WorkbookFormat.Excel2007); break;
					default: Trace.TraceWarning("{0}: Unsupported preferred format {1}, current format {2} preserved", GetType().FullName, preferredFormat, wb.CurrentFormat); break;
				}
		}

		#region Convenient interface
		/// <summary>
		/// Path that Dispose saves to; when it is null or empty, disposing writes nothing.
		/// </summary>
		string saveOnDispose;
		public string FilePath { get { return this.saveOnDispose; } set { this.saveOnDispose = value; } }


		/// <summary>
		/// Saving here means a using block around the exporter writes the file when the block ends,
		/// as long as FilePath was set.
		/// </summary>
		public void Dispose()
		{
			if (!string.IsNullOrEmpty(saveOnDispose))
				Save(saveOnDispose);
		}

		#endregion

		#region Helper classes

		/// <summary>
		/// Gives WorksheetMerger row, column and region access to one worksheet.
		/// </summary>
		struct WorksheetAccessor : IWorksheetAccessor
		{
			public Worksheet ws;

			public WorksheetAccessor(Worksheet source)
			{
				ws = source;
			}

			public ICellAccessor GetCell(int row, int column)
			{
				// The row and column are zero-based indexes into the worksheet.
				return new CellAccessor { cell = ws.Rows[row].Cells[column] };
			}

			public IRegionAccessor GetRegion(string address)
			{
                return new RangeAccessor { Region = ws.GetRegion(address) };
			}

			public IEnumerable<IColumnAccessor> Columns
			{
				get { return ws.Columns.Select<WorksheetColumn, IColumnAccessor>(c => new ColumnAccessor(c)); }
			}

            public IColumnAccessor GetColumn(int idx)
            {
                return new ColumnAccessor(ws.Columns[idx]);
            }

            /// <summary>
            /// Only RowFormatInfo values from RangeAccessor.GetRowFormats carry a height. Any other
            /// implementation, or null, is ignored.
            /// </summary>
            public void ApplyRowFormat(int rowID, IRowFormatInfo rowFormat)
            {
                if (rowFormat != null && rowFormat is RowFormatInfo)
                    ws.Rows[rowID].Height = ((RowFormatInfo)rowFormat).RowHeight;
            }
		}

		/// <summary>
		/// Wraps one worksheet column; each property reads or writes the column directly.
		/// </summary>
		struct ColumnAccessor : IColumnAccessor
		{
			public WorksheetColumn Column;

			public ColumnAccessor(WorksheetColumn c)
			{
				this.Column = c;
			}

			public int Index
			{
				get { return this.Column.Index; }
			}

			public int Width
			{
				get { return Column.Width; }
				set { Column.Width = value; }
			}

			public int OutlineLevel
			{
				get { return Column.OutlineLevel; }
				set { Column.OutlineLevel = value; }
			}

			public bool Hidden
			{
				get { return Column.Hidden; }
				set { Column.Hidden = value; }
			}

			public IFormatAccessor GetFormat()
			{
				// A null cell means a column format never carries a merge extent.
				return new CellFormatAccessor(null, Column.CellFormat);
			}
		}

		/// <summary>
		/// Holds a captured cell format, together with the size of the merged block that starts at
		/// the captured cell, so both can be reproduced on another cell.
		/// </summary>
		struct CellFormatAccessor : IFormatAccessor
		{
			IWorksheetCellFormat fmt;
			WorkbookColorInfo color;
			int mergeColsToRight, mergeRows;

			/// <summary>
			/// When the cell is not reported as part of a merged region, the worksheet's regions
			/// are searched for one whose top-left corner is this cell. A region B2:D3 captured at
			/// B2 gives mergeColsToRight = 3 - 1 = 2 and mergeRows = 2 - 1 = 1. The font color is
			/// captured now, so f must not be null.
			/// </summary>
			public CellFormatAccessor(WorksheetCell cell, IWorksheetCellFormat f)
			{
				mergeColsToRight = mergeRows = 0;
				if (cell != null)
				{
					var mr = cell.AssociatedMergedCellsRegion;
					if (mr == null) foreach(var r in cell.Worksheet.MergedCellsRegions)
						if (r.FirstRow == cell.RowIndex && r.FirstColumn == cell.ColumnIndex)
						{
							mr = r;
							break;
						}
					if (mr != null)
					{
						mergeColsToRight = mr.LastColumn - cell.ColumnIndex;
						mergeRows = mr.LastRow - cell.RowIndex;
					}
				}
				fmt = f;
				color = f.Font.ColorInfo;
            }

			/// <summary>
			/// The argument must be a CellAccessor, because it is cast directly. A target cell that
			/// already belongs to a merged region is left unchanged.
			/// </summary>
			public void ApplyFormatTo(ICellAccessor cell)
			{
                var celln = ((CellAccessor)cell).cell;
                var cm = celln.CellFormat;
                
				if (celln.AssociatedMergedCellsRegion == null)
				{
					bool wrapText;
					if (mergeColsToRight > 0 || mergeRows > 0)
					{
						// A merged block of the same size is created with the target cell as its
						// top-left corner, and the format is applied to the region rather than to
						// the single cell.
						cm = celln.Worksheet.MergedCellsRegions.Add(
								celln.RowIndex,
								celln.ColumnIndex,
								celln.RowIndex + mergeRows,
								celln.ColumnIndex + mergeColsToRight
						).CellFormat;
						wrapText = true;
					}
					else wrapText = false;
					this.ApplyFormatTo(cm);

					if (wrapText)
						cm.WrapText = ExcelDefaultableBoolean.True;
				}
			}

			/// <summary>
			/// A top border already present on the target wins over the captured one. It is written
			/// into the shared fmt only for the SetFormatting call and then put back, so fmt is
			/// unchanged for the next target.
			/// </summary>
			private void ApplyFormatTo(IWorksheetCellFormat cf)
			{
                var topBorderStyle = this.fmt.TopBorderStyle;
                var topBorderColorInfo = this.fmt.TopBorderColorInfo;

                bool topBorderChanged = false;

                if (cf.TopBorderStyle != CellBorderLineStyle.None)
                {
                    this.fmt.TopBorderStyle = cf.TopBorderStyle;
                    this.fmt.TopBorderColorInfo = cf.TopBorderColorInfo;
                    topBorderChanged = true;
                }

				cf.SetFormatting(this.fmt);

                if (topBorderChanged)
                {
                    this.fmt.TopBorderStyle = topBorderStyle;
                    this.fmt.TopBorderColorInfo = topBorderColorInfo;
                }

				// The font color captured at construction is applied last, after SetFormatting, so
				// the font color ends up as the one that was captured.
				cf.Font.ColorInfo = color;
			}

			public void ApplyFormatTo(IColumnAccessor column)
			{
				this.ApplyFormatTo(((ColumnAccessor)column).Column.CellFormat);
			}
		}

		/// <summary>
		/// Reads and writes a single worksheet cell, translating formulas to and from a
		/// row-independent text form.
		/// </summary>
		struct CellAccessor : ICellAccessor
		{
			public WorksheetCell cell;
		    private static readonly MatchEvaluator fAdd = m => m.Groups["p"].Value + "@row@";

            public object GetValue()
            {
                return this.Value;
            }

			/// <summary>
			/// When noRewriteFormula is true, a cell that already holds a formula keeps it and the
			/// value is dropped.
			/// </summary>
			public void SetValue(object value, bool noRewriteFormula)
			{
				if (noRewriteFormula && (cell.Formula != null)) return;
				this.Value = value;
			}

			public object Value
			{
				get
				{
					var fo = cell.Formula;
					// Only references that end in this cell's own row number are made relative;
					// for example "=A5*B3" read on row 5 becomes "=A@row@*B3". The row number must
					// follow the column letters directly and end there, so on row 5 the reference
					// "A15" is left alone.
					if (fo != null) return "ExcelFormula:" + Regex.Replace(fo.ToString(), @"(?<p>\b[A-Za-z]+)" + (cell.RowIndex + 1).ToString(System.Globalization.CultureInfo.InvariantCulture) + @"(?!\d)", fAdd);
					return cell.Value;
				}

				set
				{
					//Check excel formula
					var strVal = value as string;
					if (strVal != null)
					{
						const string xlfPrefix = "ExcelFormula:";
						if (strVal.StartsWith(xlfPrefix, StringComparison.Ordinal))
						{
							// The marker is replaced with the target's 1-based row number.
							// "=A@row@*B3" written to row index 7 becomes "=A8*B3".
							cell.ApplyFormula(strVal.Substring(xlfPrefix.Length).Replace("@row@", (cell.RowIndex + 1).ToString(System.Globalization.CultureInfo.InvariantCulture)));
							return;
						}
                        // Longer strings are cut to 32767 characters.
                        if (strVal.Length > 32767)
                            value = strVal.Substring(0, 32767);
					}
					cell.Value = value;
				}
			}

			/// <summary>
			/// The cell's format is copied into a standalone format object, so the accessor keeps
			/// its own copy of the format values. The font object is shared, not copied.
			/// </summary>
			public IFormatAccessor GetFormat()
			{
				var icfd = new InfragisticsCellFormatData();
				icfd.SetFormatting(cell.CellFormat);
				return new CellFormatAccessor(cell, icfd);
			}
		}

        /// <summary>
        /// Standalone IWorksheetCellFormat that only stores values, so a captured format can be
        /// kept and changed without touching any worksheet.
        /// </summary>
        class InfragisticsCellFormatData : IWorksheetCellFormat
        {
            HorizontalCellAlignment alignment;
            Color bottomBorderColor;
            CellBorderLineStyle bottomBorderStyle;
            FillPatternStyle fillPattern;
            Color fillPatternBackgroundColor;
            Color fillPatternForegroundColor;
            IWorkbookFont font;
            string formatString;
            int indent;
            Color leftBorderColor;
            CellBorderLineStyle leftBorderStyle;
            ExcelDefaultableBoolean locked;
            Color rightBorderColor;
            CellBorderLineStyle rightBorderStyle;
            int rotation;
            ExcelDefaultableBoolean shrinkToFit;
            Color topBorderColor;
            CellBorderLineStyle topBorderStyle;
            VerticalCellAlignment verticalAlignment;
            ExcelDefaultableBoolean wrapText;

            public HorizontalCellAlignment Alignment
            {
                get
                {
                    return this.alignment;
                }
                set
                {
                    this.alignment = value;
                }
            }
            public WorkbookColorInfo LeftBorderColorInfo
            {
                get;
                set;
            }
            public WorkbookColorInfo BottomBorderColorInfo
            {
                get;
                set;
            }
            public WorkbookColorInfo TopBorderColorInfo
            {
                get;
                set;
            }
            public WorkbookColorInfo RightBorderColorInfo
            {
                get;
                set;
            }
            public WorkbookColorInfo DiagonalBorderColorInfo
            {
                get;
                set;
            }
            public CellFill Fill
            {
                get;
                set;
            }
            public WorksheetCellFormatOptions FormatOptions
            {
                get;
                set;
            }
            public WorkbookStyle Style
            {
                get;
                set;
            }
            public Color BottomBorderColor
            {
                get
                {
                    return this.bottomBorderColor;
                }
                set
                {
                    this.bottomBorderColor = value;
                }
            }
            public CellBorderLineStyle BottomBorderStyle
            {
                get
                {
                    return this.bottomBorderStyle;
                }
                set
                {
                    this.bottomBorderStyle = value;
                }
            }
            public FillPatternStyle FillPattern
            {
                get
                {
                    return this.fillPattern;
                }
                set
                {
                    this.fillPattern = value;
                }
            }
            public Color FillPatternBackgroundColor
            {
                get
                {
                    return this.fillPatternBackgroundColor;
                }
                set
                {
                    this.fillPatternBackgroundColor = value;
                }
            }
            public Color FillPatternForegroundColor
            {
                get
                {
                    return this.fillPatternForegroundColor;
                }
                set
                {
                    this.fillPatternForegroundColor = value;
                }
            }
            /// <summary>
            /// There is no setter, so the font is set only through SetFormatting.
            /// </summary>
            public IWorkbookFont Font
            {
                get
                {
                    return this.font;
                }
            }
            public string FormatString
            {
                get
                {
                    return this.formatString;
                }
                set
                {
                    this.formatString = value;
                }
            }
            public int Indent
            {
                get
                {
                    return this.indent;
                }
                set
                {
                    this.indent = value;
                }
            }
            public Color LeftBorderColor
            {
                get
                {
                    return this.leftBorderColor;
                }
                set
                {
                    this.leftBorderColor = value;
                }
            }
            public CellBorderLineStyle LeftBorderStyle
            {
                get
                {
                    return this.leftBorderStyle;
                }
                set
                {
                    this.leftBorderStyle = value;
                }
            }
            public ExcelDefaultableBoolean Locked
            {
                get
                {
                    return this.locked;
                }
                set
                {
                    this.locked = value;
                }
            }
            public Color RightBorderColor
            {
                get
                {
                    return this.rightBorderColor;
                }
                set
                {
                    this.rightBorderColor = value;
                }
            }
            public CellBorderLineStyle RightBorderStyle
            {
                get
                {
                    return this.rightBorderStyle;
                }
                set
                {
                    this.rightBorderStyle = value;
                }
            }
            public int Rotation
            {
                get
                {
                    return this.rotation;
                }
                set
                {
                    this.rotation = value;
                }
            }
            /// <summary>
            /// Copies the alignment, border styles, border ColorInfo values, fill, font reference,
            /// number format and style from source. The Color-typed border and fill-pattern
            /// properties, DiagonalBorderStyle and DiagonalBorders are not copied and keep their
            /// defaults. A null source throws.
            /// </summary>
            public void SetFormatting(IWorksheetCellFormat source)
            {
                if (source == null)
                    throw new ArgumentNullException("source");
                this.Alignment = source.Alignment;
                this.BottomBorderStyle = source.BottomBorderStyle;
                this.font = source.Font;
                this.FormatString = source.FormatString;
                this.Indent = source.Indent;
                this.LeftBorderStyle = source.LeftBorderStyle;
                this.Locked = source.Locked;
                this.RightBorderStyle = source.RightBorderStyle;
                this.Rotation = source.Rotation;
                this.ShrinkToFit = source.ShrinkToFit;
                this.TopBorderStyle = source.TopBorderStyle;
                this.VerticalAlignment = source.VerticalAlignment;
                this.WrapText = source.WrapText;
                this.LeftBorderColorInfo = source.LeftBorderColorInfo;
                this.BottomBorderColorInfo = source.BottomBorderColorInfo;
                this.TopBorderColorInfo = source.TopBorderColorInfo;
                this.RightBorderColorInfo = source.RightBorderColorInfo;
                this.DiagonalBorderColorInfo = source.DiagonalBorderColorInfo;
                this.Fill = source.Fill;
                this.FormatOptions = source.FormatOptions;
                this.Style = source.Style;
            }
            public ExcelDefaultableBoolean ShrinkToFit
            {
                get
                {
                    return this.shrinkToFit;
                }
                set
                {
                    this.shrinkToFit = value;
                }
            }
            public Color TopBorderColor
            {
                get
                {
                    return this.topBorderColor;
                }
                set
                {
                    this.topBorderColor = value;
                }
            }
            public CellBorderLineStyle TopBorderStyle
            {
                get
                {
                    return this.topBorderStyle;
                }
                set
                {
                    this.topBorderStyle = value;
                }
            }
            public VerticalCellAlignment VerticalAlignment
            {
                get
                {
                    return this.verticalAlignment;
                }
                set
                {
                    this.verticalAlignment = value;
                }
            }
            public ExcelDefaultableBoolean WrapText
            {
                get
                {
                    return this.wrapText;
                }
                set
                {
                    this.wrapText = value;
                }
            }
            public Color DiagonalBorderColor
            {
                get;
                set;
            }
            public CellBorderLineStyle DiagonalBorderStyle
            {
                get;
                set;
            }
            public DiagonalBorders DiagonalBorders
            {
                get;
                set;
            }
        }

		/// <summary>
		/// Wraps one worksheet region for the merger.
		/// </summary>
		struct RangeAccessor : IRegionAccessor
		{
			public WorksheetRegion Region;

			public IEnumerable<ICellAccessor> GetCells()
            {
                // Yields a CellAccessor for each cell in the region.
                return Region.Select<WorksheetCell, ICellAccessor>(c => new CellAccessor() { cell = c });
			}

			public int FirstColumn
			{
				get { return this.Region.FirstColumn; }
			}

			public int LastColumn
			{
				get { return this.Region.LastColumn; }
			}

			public int CountOfRows
			{
				// Both ends are inclusive, so rows 3 to 7 give 5.
				get { return Region.LastRow - Region.FirstRow + 1; }
			}

			public int FirstRow
			{
				get { return Region.FirstRow; }
			}

            /// <summary>
            /// Returns one height per row in order, starting at FirstRow, ready to pass back
            /// through WorksheetAccessor.ApplyRowFormat.
            /// </summary>
            public IRowFormatInfo[] GetRowFormats()
            {
                List<IRowFormatInfo> rows = new List<IRowFormatInfo>();
                for (int i = Region.FirstRow; i <= Region.LastRow; i++)
                {
                    WorksheetRow wr = Region.Worksheet.Rows[i];
                    rows.Add(new RowFormatInfo() { RowHeight = wr.Height });
                }
                return rows.ToArray();
            }
		}

        struct RowFormatInfo : IRowFormatInfo
        {
            public int RowHeight;
        }

        #endregion

		#region Creation and initialization

		/// <summary>
		/// Null until a template has been loaded.
		/// </summary>
		Workbook wb;

        /// <summary>
        /// Leaves the workbook unloaded; LoadTemplate must be called before any other member is
        /// used.
        /// </summary>
        public BiffReportingExport()
        {
        }

        public BiffReportingExport(Stream stream)
        {
            LoadTemplate(stream);
        }

        /// <summary>
        /// A template can be loaded only once per instance; a second load throws
        /// InvalidOperationException.
        /// </summary>
        private void LoadTemplate(Stream s)
        {
            if (wb != null) throw new InvalidOperationException();

            wb = Workbook.Load(s);
        }

		int sheetIdx;
		#endregion
	}
}
