/*
 * Fills a target worksheet from a source template and a data table by expanding header, item,
 * footer and summary regions for each level of a group tree. Merge first caches every region of
 * the tree from the source, optionally copies column formats, and adds computed DATEPART columns
 * to the data table before calling DoMerge for the top level. DoMerge picks a level's rows, writes
 * one item region per distinct key, recurses into nested levels, then writes the footer and
 * summaries. A row counter passed by reference moves down the target, and running values collected
 * per level feed SUM and COUNT cells and pass up to the parent.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using WellaBex.Excel.Reporting.Reporting;
using System.Data;
using System.Text.RegularExpressions;
using WellaBex.Services;
using System.Globalization;
using System.Runtime.InteropServices;
using Infragistics.Documents.Excel;
using WellaBex.CommonData;
using System.Reflection;
using WellaBex.Excel.Properties;

namespace WellaBex.Excel.Reporting
{
    internal struct WorksheetMerger
    {
        private readonly IWorksheetAccessor sourceWorksheet;
        private readonly IWorksheetAccessor targetWorksheet;
        private DataInfo dataInfo;
        /// <summary>
        /// Regions read from the source, keyed case-insensitively by name; each is read once and
        /// reused for every write of that region.
        /// </summary>
        private readonly Dictionary<string, RangeInfo> cellCache;
        /// <summary>
        /// Summary regions keyed by name, kept across all DoMerge calls so a summary keeps writing
        /// below the rows it wrote before.
        /// </summary>
        private readonly Dictionary<string, SummaryInfo> summaryInfos;

        public IWorksheetAccessor SourceWorksheet { get { return sourceWorksheet; } }
        public IWorksheetAccessor TargetWorksheet { get { return targetWorksheet; } }

        #region RangeInfo (struct)
        /// <summary>
        /// Snapshot of a source region: its column span, row count, first row, cells flattened one
        /// row after another, and optional per-row formats.
        /// </summary>
        private struct RangeInfo
        {
            public int FirstColumn;
            public int LastColumn;
            public int CountOfRows;
            public int StartRow;
            public CellInfo[] Cells;
            public IRowFormatInfo[] RowFormatInfo;
            /// <summary>
            /// Returns null when row formats were not fetched or rowIdx is past the stored formats;
            /// MergeRegion passes that null on to ApplyRowFormat.
            /// </summary>
            public IRowFormatInfo GetRowFormat(int rowIdx)
            {
                if (RowFormatInfo != null && RowFormatInfo.Length > rowIdx)
                    return RowFormatInfo[rowIdx];
                return null;
            }
        }
        
        #endregion

        #region CellInfo (struct)

        /// <summary>
        /// A cell's template value and format, held apart from the source worksheet.
        /// </summary>
        private struct CellInfo
        {
            public object Value;
            public IFormatAccessor Format;
        }
        #endregion
        #region SummaryInfo (class)

        /// <summary>
        /// Write position of one summary region: StartRow is the region's row in the source,
        /// CurrentRow the next target row to write.
        /// </summary>
        private class SummaryInfo
        {
            public int StartRow;
            public int CurrentRow;
            public SummaryRegion Info;
        }
        #endregion

        /// <summary>
        /// The caches are reference types, so copies of this struct share them.
        /// </summary>
        public WorksheetMerger(IWorksheetAccessor source, IWorksheetAccessor target, DataInfo data)
        {
            this.sourceWorksheet = source;
            this.targetWorksheet = target;
            this.dataInfo = data;
            this.cellCache = new Dictionary<string, RangeInfo>(StringComparer.InvariantCultureIgnoreCase);
            this.summaryInfos = new Dictionary<string, SummaryInfo>(StringComparer.InvariantCultureIgnoreCase);
        }

        /// <summary>
        /// Null or empty names and names already cached are skipped, so rowFormat only takes effect
        /// on the first fetch of a region.
        /// </summary>
        private void FetchRegion(string region, bool rowFormat)
        {
            if (!string.IsNullOrEmpty(region) && !cellCache.ContainsKey(region))
            {
                var range = SourceWorksheet.GetRegion(region);
                cellCache.Add(region, new RangeInfo
                {
                    Cells = range.GetCells()
                        .Select(rx => new CellInfo { Format = rx.GetFormat(), Value = rx.GetValue() })
                        .ToArray(),
                    FirstColumn = range.FirstColumn,
                    LastColumn = range.LastColumn,
                    CountOfRows = range.CountOfRows,
                    StartRow = range.FirstRow,
                    RowFormatInfo = rowFormat ? range.GetRowFormats() : null,
                });
            }
        }

        /// <summary>
        /// Walks the level tree depth first, caching the footer, header, item and summary regions
        /// of every level and nested child.
        /// </summary>
        private void FetchCache(GroupLevel level, bool rowFormat)
        {
            FetchRegion(level.FooterRegion, rowFormat);
            FetchRegion(level.HeaderRegion, rowFormat);
            FetchRegion(level.ItemRepeatRegion, rowFormat);
            if (level.Summaries != null)
            {
                foreach (var summary in level.Summaries)
                {
                    FetchRegion(summary.Region, rowFormat);
                }
            }
            if (level.NestedLevels != null)
            {
                foreach (var nestedLevel in level.NestedLevels)
                {
                    FetchCache(nestedLevel.Child, rowFormat);
                }
            }
        }

        /// <summary>
        /// A null copyCellFormats lets header, footer and summary cells take their template formats
        /// while item rows skip them.
        /// </summary>
        public void Merge(GroupLevel topLevel, bool copyColumnFormats, bool copyRowFormats, bool ? copyCellFormats)
        {

            // Must run first: the start-row lookup and MergeRegion read regions only from
            // cellCache.
            FetchCache(topLevel, copyRowFormats);

            if (copyColumnFormats)
            {
                // Each source column's width, outline level, hidden state and format go to the
                // target column with the same index.
                foreach (IColumnAccessor column in SourceWorksheet.Columns)
                {
                    IColumnAccessor target = TargetWorksheet.GetColumn(column.Index);
                    target.Width = column.Width;
                    target.OutlineLevel = column.OutlineLevel;
                    target.Hidden = column.Hidden;
                    column.GetFormat().ApplyFormatTo(target);
                }
            }
            {
                // declaration merge
                int currentRow =
                    !string.IsNullOrEmpty(topLevel.HeaderRegion) ?
                        cellCache[topLevel.HeaderRegion].StartRow :
                        (!string.IsNullOrEmpty(topLevel.ItemRepeatRegion) ?
                            cellCache[topLevel.ItemRepeatRegion].StartRow :
                                (!string.IsNullOrEmpty(topLevel.FooterRegion) ?
                                    cellCache[topLevel.FooterRegion].StartRow :
                                    0
                                    )
                        );
                // Known field names of every level are expanded before any row is written, so
                // computed columns exist when regions are filled and rows filtered.
                foreach (var level in topLevel.EnumerateAllLevels())
                {
                    foreach (var key in level.KnownFieldNames)
                    {
                        ExpandFormula(
                            dataInfo.DataTable,
                            key);
                    }
                }

                // currentRow starts at the source row of the top level's header, else of its item
                // region, else of its footer, else 0, so output begins where the template region
                // sits.
                DoMerge(ref currentRow, null, topLevel, null, GetTotalsAggregator(), copyRowFormats, copyCellFormats);
            }
        }

        /// <summary>
        /// Adds a computed column for a field name that is neither an existing column nor a single
        /// word; the column is named by the full formula text, so a repeat call for the same
        /// formula finds it and does nothing. Only DATEPART(source, part) is accepted; unparsable
        /// text or any other function throws.
        /// </summary>
        private static void ExpandFormula(
            DataTable dtInfo,
            string formula)
        {
            string src = formula;

            // A single word matching ^\w+$ that is not a column is left alone rather than parsed.
            if (!dtInfo.Columns.Contains(src) && !Regex.IsMatch(src, @"^\w+$"))
            {
                FunctionParser p = FunctionParser.FromField(formula);

                if (!p.Success)
                {
                    var ex = new FormulaException(string.Format(CultureInfo.CurrentCulture, Resources.UnableToParseFormula, formula));
                    ex.Formula = formula;
                    throw ex;
                }
                string key = p.FunctionName.ToUpperInvariant();

                switch (key)
                {
                    case ("DATEPART"):
                        {
                            if (p.ArgumentCount < 2)
                            {
                                var ex = new FormulaException(string.Format(CultureInfo.CurrentCulture, "{2} parameters expected for function {1} in formula {0}, 2", formula, p.FunctionName, p.ArgumentCount));
                                ex.Formula = formula;
                                ex.FunctionName = p.FunctionName;
                                ex.ParameterIndex = 2;
                                throw ex;
                            }
                            string srcCol = p.GetArgument(0);

							// The source column must already exist in the table.
							System.Data.DataColumn colSource = dtInfo.Columns[srcCol];
							if (colSource == null)
							{
								var ex = new FormulaException(string.Format(CultureInfo.CurrentCulture, "Error parsing function {1} in formula {0}: field {2} is not found in source data", formula, p.FunctionName, srcCol));
								ex.Formula = formula;
								ex.FunctionName = p.FunctionName;
								ex.ParameterIndex = 0;
								ex.Parameter = srcCol;
								throw ex;
							}
							
                            string datePart = p.GetArgument(1);
                            // The new column holds strings and stays DBNull for rows whose source
                            // is null or cannot be read as a date.
                            var dstDataColumn = new System.Data.DataColumn(src);
                            dstDataColumn.DataType = typeof(string);
                            dstDataColumn.AllowDBNull = true;
                            dtInfo.Columns.Add(dstDataColumn);
                            IFieldValueConverterService converter;
                            GCF.GetService(out converter);

							// A value is read as a date directly when it is a DateTime, through
							// the converter service when it is a string, as an OLE Automation day
							// number when it is another IConvertible, and is skipped otherwise.
							foreach (System.Data.DataRow row in dtInfo.Rows)
							{
								if (!row.IsNull(colSource))
								{
									object value = row[colSource];
									DateTime? date;
									if (value is DateTime)
									{
										date = (DateTime)value;
									}
									else if (value is string)
									{
										date = converter.GetValueDate((string)value);
									}
									else if (value is IConvertible)
									{
										date = DateTime.FromOADate(((IConvertible)value).ToDouble(CultureInfo.InvariantCulture));
									}
									else
									{
										date = null;
									}
									if (date.HasValue)
									{
										DateTime dt = date.Value;
										string newValue;
										// Part codes match case-sensitively. For month 11, Q gives
										// the four-digit year, an underscore and quarter (11 - 1)
										// / 3 + 1 = 4; M gives the year, an underscore and 11; D
										// gives year, two-digit month and two-digit day with no
										// separator.
										switch (datePart)
										{
											case "Y":
											case "YYYY":
												newValue = dt.Year.ToString("0000", CultureInfo.InvariantCulture);
												break;
											case "Q":
												newValue = string.Format(CultureInfo.InvariantCulture, "{0:0000}_{1:0}", dt.Year, ((dt.Month - 1) / 3) + 1);
												break;
											case "M":
												newValue = string.Format(CultureInfo.InvariantCulture, "{0:0000}_{1:00}", dt.Year, dt.Month);
												break;
											case "D":
												newValue = string.Format(CultureInfo.InvariantCulture, "{0:0000}{1:00}{2:00}", dt.Year, dt.Month, dt.Day);
												break;
											// An unsupported part throws at the first row holding
											// a date, after the column has already been added.
											default:
												{
													var ex = new FormulaException(string.Format(CultureInfo.CurrentCulture, "Error parsing function {1} in formula {0}: argument {2} not supported. List of supported arguments: Y,Q,M,D.", formula, p.FunctionName, datePart));
													ex.Formula = formula;
													ex.FunctionName = p.FunctionName;
													ex.ParameterIndex = 1;
													ex.Parameter = datePart;
													throw ex;
												}
										}
										row[dstDataColumn] = newValue;
									}
								}
							}
                        }
                        break;
                    default:
                        throw p.UnknownFunctionException();
                }
            }
        }

        /// <summary>
        /// Tries the current culture, then the invariant culture, and yields 0 when both
        /// conversions fail.
        /// </summary>
        private static decimal ToDecimal(object obj)
        {
            if(!(obj is DBNull) || obj != null)
            try
            {
                return Convert.ToDecimal(obj, CultureInfo.CurrentCulture);
            }
            catch
            {
                try
                {
                    return Convert.ToDecimal(obj, CultureInfo.InvariantCulture);
                }
                catch { }
            }
            return 0;
        }

        /// <summary>
        /// Writes one cached region at currentRow, one target row per region row, leaving
        /// currentRow just below it. A cell holding only %Name% takes that field of data or an
        /// extended field, a cell parsing as SUM or COUNT is computed from runningValues, other
        /// text has its %...% tokens replaced inline, and other values are copied. Empty or
        /// uncached region names write nothing.
        /// </summary>
        private void MergeRegion(ref int currentRow, string region, DataRowView data,
            Dictionary<string, List<object>> runningValues,
            bool isDetail, GroupLevel currentLevel, bool copyRowFormat,
            bool ? applyCellFormat )
        {
            if (string.IsNullOrEmpty(region) || !cellCache.ContainsKey(region))
            {
                return;
            }
            bool noRewriteFormulas = currentLevel.NoRewriteFormulas;
            RangeInfo range = cellCache[region];
            int current = 0;

            for (int i = 0; i < range.CountOfRows; i++)
            {
                // For detail rows the target row number of each written row is recorded under the
                // key "*".
                if (isDetail)
                {
                    if (!runningValues.ContainsKey("*"))
                        runningValues.Add("*", new List<object>());
                    runningValues["*"].Add(currentRow);
                }
                // Tracks placeholders already recorded in this template row, so a field repeated
                // within one row adds one running value, not several.
                HashSet<string> values = new HashSet<string>(StringComparer.InvariantCultureIgnoreCase);
                for (int j = range.FirstColumn; j <= range.LastColumn; j++)
                {
                    // current walks Cells in row order, so Cells must hold CountOfRows ×
                    // (LastColumn − FirstColumn + 1) entries; a 2-row region over columns 3..5
                    // reads indices 0–2 for its first row and 3–5 for its second.
                    CellInfo c = range.Cells[current++];
                    ICellAccessor cell = TargetWorksheet.GetCell(currentRow, j);
                    // A null applyCellFormat counts as true.
                    if (applyCellFormat.GetValueOrDefault(true))
                        c.Format.ApplyFormatTo(cell);
                    var value = c.Value;
                    if (value is string)
                    {
                        string val = c.Value as string;
                        if (!String.IsNullOrEmpty(val))
                        {
                            // Only a cell whose whole text is one %Name% token takes the raw field
                            // value with its type; mixed text goes to the substitution branch
                            // below.
                            if (Regex.IsMatch(val, @"^%[^%]*%$"))
                            {
                                string valueKey = val.Trim('%');
                                // EXTENDED:Name reads Name from the object GetAssociatedObject
                                // returns for this row's FieldKeys values; if that object does not
                                // implement IHasExtendedFields the template text stays in the
                                // cell.
                                if (valueKey.StartsWith("EXTENDED:", StringComparison.OrdinalIgnoreCase))
                                {
                                    if (dataInfo.GetAssociatedObject == null)
                                    {
                                        throw new InvalidOperationException("GetAssociatedObject is not set for current view");
                                    }
                                    var keyValues =
                                        Array.ConvertAll(currentLevel.FieldKeys, s=> data[s]);


                                    IHasExtendedFields entity = dataInfo.GetAssociatedObject(keyValues) as IHasExtendedFields;
                                    if (entity != null)
                                    {
                                        value = entity.GetExtendedFieldValue(valueKey.Substring("EXTENDED:".Length));
                                    }
                                }
                                else
                                {
                                    // With no data row, as in a header over zero rows, the cell is
                                    // written as null.
                                    value = data != null ? data[valueKey] : null;
                                }
                                // The running-value key is the token without its % signs, any
                                // EXTENDED: prefix included.
                                if (values.Add(valueKey))
                                {
                                    if (!runningValues.ContainsKey(valueKey))
                                        runningValues.Add(valueKey, new List<object>());
                                    runningValues[valueKey].Add(value);
                                }
                            }
                            else
                            {
                                // SUM folds every recorded value through ToDecimal and COUNT gives
                                // the number recorded; both give null when nothing was recorded
                                // under that name. With one recorded value Aggregate returns that
                                // value unconverted.
                                var fn = FunctionParser.FromTemplate(val);
                                if (fn.Success)
                                {
                                    switch (fn.FunctionName.ToUpperInvariant())
                                    {
                                        case ("SUM"):
                                            string sm = fn.GetArgument(0);
                                            if (!runningValues.ContainsKey(sm))
                                                value = null;
                                            else
                                                value = runningValues[sm]
                                                    .Aggregate((x, y) => ToDecimal(x) + ToDecimal(y));
                                            break;
                                        case ("COUNT"):
                                            string cnt = fn.GetArgument(0);
                                            if (!runningValues.ContainsKey(cnt))
                                                value = null;
                                            else
                                                value = runningValues[cnt].Count();
                                            break;
                                        default:
                                            throw fn.UnknownFunctionException();
                                    }
                                }
                                else
                                    value = Regex.Replace(val, @"%.+?%",
                                        m =>
                                        {
                                            var v = data != null ? data[m.Value.Trim('%')] : null;
                                            return v == null ? "" : v.ToString();
                                        });
                            }
                        }
                    }
                    // Primitives, decimal, DateTime and null are written typed; other values,
                    // strings included, are written as text, formattable ones through the current
                    // culture.
                    if (value != null &&
                        !value.GetType().IsPrimitive &&
                        value.GetType() != typeof(decimal) &&
                        value.GetType() != typeof(DateTime))
                    {
                        IFormattable formattable = value as IFormattable;
                        if (formattable != null)
                            cell.SetValue(formattable.ToString("", System.Globalization.CultureInfo.CurrentCulture), noRewriteFormulas);
                        else
                            cell.SetValue(value.ToString(), noRewriteFormulas);
                    }
                    else
                        cell.SetValue(value, noRewriteFormulas);
                }
                // Row formats come from the region row at the same offset.
                if (copyRowFormat)
                    TargetWorksheet.ApplyRowFormat(currentRow, range.GetRowFormat(i));
                currentRow++;
            }
        }

        /// <summary>
        /// Lists of values keyed case-insensitively by field name, used for running values and
        /// totals.
        /// </summary>
        private static Dictionary<string, List<object>> GetTotalsAggregator()
        {
            return new Dictionary<string, List<object>>(StringComparer.InvariantCultureIgnoreCase);
        }

        /// <summary>
        /// Writes one group level and its nested levels. parentLevel is null only for the top
        /// level; keyValues, indexed by data-table column ordinal, restrict the rows a nested level
        /// reads. The level's running values are finally appended to totals, which for a nested
        /// call are the parent's running values.
        /// </summary>
        private void DoMerge(ref int currentRow, ChildGroupLevel? parentLevel, GroupLevel currentLevel, object[] keyValues, 
            Dictionary<string, List<object>> totals, bool copyRowFormats, bool ? copyCellFormats)
        {
            DataTable keyValuesTable = null;
            DataTable dt = dataInfo.DataTable;
            var m_LstFillByObjects = new List<KeyValuePair<ObjectSource, bool>>();
            // A nested level takes its object sources from the link leading to it, the top level
            // from itself.
            var currentLevel_FBObjects = parentLevel.HasValue ? parentLevel.Value.FillByObject : currentLevel.FillByObject;
            if (currentLevel_FBObjects != null)
                foreach (var itemFillByObj in currentLevel_FBObjects)
                    m_LstFillByObjects.Add(new KeyValuePair<ObjectSource, bool>(itemFillByObj, false));
            try
            {
                // With object sources, rows are built from objects returned by GetAssociatedObject
                // instead of read from the data table.
                if (m_LstFillByObjects.Count > 0)
                {
                    keyValuesTable = new DataTable(parentLevel.HasValue ? (parentLevel.Value.Key ?? "") : "" );
                    if (dataInfo.GetAssociatedObject == null)
                        throw new NotImplementedException("Current view doesn't implement GetAssociatedObject");
                    foreach (var objKVP in m_LstFillByObjects)
                    {
                        var m_ObjType = objKVP.Key;
                        // At the top level the lookup keys are the first data row's FieldKeys
                        // values, and the source is skipped when the table is empty; a nested
                        // level uses the keys its parent passed.
                        if ((objKVP.Value || !parentLevel.HasValue) && dt.Rows.Count == 0)
                            continue;
                        object[] keys = (objKVP.Value || !parentLevel.HasValue) ? Array.ConvertAll(currentLevel.FieldKeys, s => dt.Rows[0][s]) : keyValues;
                        object obj = dataInfo.GetAssociatedObject(keys);
                        foreach (var col in m_ObjType.Columns)
                        {
                            // Columns are the union over all sources, typed object and nullable.
                            if (!keyValuesTable.Columns.Contains(col.Name))
                                keyValuesTable.Columns.Add(col.Name, typeof(Object)).AllowDBNull = true;
                        }
                        if (obj != null)
                        {
                            // SELF and SELFADD use the associated object itself; any other method
                            // name, with "()" removed, is invoked by reflection with no arguments
                            // and its result must cast to object[].
                            Object[] invokeObj = (m_ObjType.Method == "SELF" || m_ObjType.Method == "SELFADD") ? new object[] { obj } :
                                (object[])obj.GetType().InvokeMember(m_ObjType.Method.Replace("()", ""),
                                                    BindingFlags.InvokeMethod, Type.DefaultBinder, obj, null, CultureInfo.InvariantCulture);

                            foreach (Object item in invokeObj)
                            {
                                Func<string, object> getFieldValues = null;
                                if (item != null)
                                {
                                    DataRow addRow = keyValuesTable.NewRow();
                                    foreach (var col in m_ObjType.Columns)
                                    {
                                        if (getFieldValues == null)
                                            getFieldValues = new Func<string, object>(s =>
                                            {
                                                return FunctionParser.EvaluateChain(item, s);
                                            });

                                        Func<string, object> getFieldValue = getFieldValues;

                                        // Each column value is evaluated as a member chain on the
                                        // item from Source, or Name when Source is null; Source2
                                        // is tried when that gives null, and a null result leaves
                                        // the cell DBNull.
                                        object val = getFieldValue(col.Source ?? col.Name);

                                        // if field value is null try to get value from the alternative source
                                        if (val == null && !string.IsNullOrEmpty(col.Source2))
                                            val = getFieldValue(col.Source2);

                                        if (val != null)
                                            addRow[col.Name] = val;
                                    }
                                    keyValuesTable.Rows.Add(addRow);
                                }
                            }
                        }
                    }

                    //Since we cannnot join datatables nor create
                    //relations between them if they are not in dataset
                    //we copy resulted values to source datarow
                    if (!parentLevel.HasValue)
                    {
                        // At the top level the built table does not supply rows: columns the data
                        // table lacks are added and filled on its first row only, existing columns
                        // keep their values, and the table is dropped so the view below reads the
                        // data table.
                        if (keyValuesTable.Rows.Count > 0 && dt.Rows.Count > 0)
                        {
                            var keyValuesTableRow = keyValuesTable.Rows[0];
                            var dtRow = dt.Rows[0];
                            foreach (DataColumn col in keyValuesTable.Columns)
                            {
                                DataColumn c = dt.Columns[col.ColumnName];
                                if (c == null)
                                {
                                    c = new DataColumn(col.ColumnName, col.DataType);
                                    dt.Columns.Add(c);
                                    dtRow[c] = keyValuesTableRow[col];
                                }
                            }
                        }
                        keyValuesTable = null;
                    }

                }
            }
            catch
            {
                // On failure the partial table is disposed before rethrowing; on success the using
                // below owns it, and a null table there is allowed.
                if (keyValuesTable != null)
                    keyValuesTable.Dispose();
                throw;
            }
            using (keyValuesTable)
            {
                // Nested levels with object sources read their built table; every other level
                // reads the shared data table, sorted by the level's Sort.
                DataView dtView = new DataView(keyValuesTable ?? dt);
                using (dtView)
                {
                    dtView.Sort = currentLevel.Sort;

                    DataRowView[] rows;
                    // Rows are kept when every non-null key matches the column at the same position.
                    // Each row is added at most once.
                    if (keyValuesTable == null && keyValues != null && keyValues.Any(v => v != null))
                    {
                        // Filtering applies only when reading the data table with at least one
                        // non-null key; positions are data-table column ordinals, as the parent
                        // fills them, and values compare with Equals.
                        List<DataRowView> filteredRows = new List<DataRowView>();
                        foreach (DataRowView rv in dtView)
                        {
                            var currentRow2 = rv.Row.ItemArray;
                            bool matches = true;
                            for (int p = 0; p < keyValues.Length; p++ )
                            {
                                if(keyValues[p]!=null && (currentRow2[p]==null
                                || !currentRow2[p].Equals(keyValues[p]))) {
                                    matches = false;
                                    break;
                                }
                            }
                            if (matches)
                                filteredRows.Add(rv);
                        }
                        rows = filteredRows.ToArray();
                    }
                    else
                        rows = dtView.Cast<DataRowView>().ToArray();
                    List<object[]> keysObtained = new List<object[]>();

                    DataTable keyTable = keyValuesTable ?? dt;
                    // Marks which columns form this level's key; with no FieldKeys every column
                    // counts, and a FieldKey missing from the table throws.
                    bool[] keyIndices = new bool[keyTable.Columns.Count];


                    if (currentLevel.FieldKeys == null || !currentLevel.FieldKeys.Any())
                    {
                        for (int i = 0; i < keyTable.Columns.Count; i++)
                        {
                            keyIndices[i] = true;
                        }
                    }
                    else
                    {
                        foreach (string key in currentLevel.FieldKeys)
                        {
                            if (keyTable.Columns.Contains(key))
                            {
                                keyIndices[keyTable.Columns[key].Ordinal] = true;
                            }
                            else
                            {
                                throw new InvalidOperationException(String.Format(CultureInfo.InvariantCulture, "Key {0} not found", key));
                            }
                        }
                    }

                    var runningValues = GetTotalsAggregator();
                    // The header uses the first row, or null when there are none, and its
                    // placeholder values are then cleared, so only item rows and nested levels
                    // feed this level's totals.
                    MergeRegion(ref currentRow, currentLevel.HeaderRegion, rows.FirstOrDefault(), runningValues, false,
                        currentLevel, copyRowFormats, copyCellFormats);
                    runningValues.Clear();

                    foreach (DataRowView rv in rows)
                    {
                        object[] ch = rv.Row.ItemArray;
                        {
                            // A row duplicates an earlier written row when every key column
                            // holding a non-null reference equals that row's value and at least
                            // one such column exists; DBNull counts as a value. Only the first row
                            // of each key combination gets an item region and nested levels.
                            bool exists = false;
                            foreach (object[] objExist in keysObtained)
                            {

                                bool notEqual = false;
                                bool atLeastOne = false;
                                for (int i = 0; i < Math.Min(keyIndices.Length, ch.Length); i++)
                                {
                                    if (keyIndices[i] && ch[i] != null)
                                    {
                                        atLeastOne = true;
                                        if (!Object.Equals(ch[i], objExist[i]))
                                        {
                                            notEqual = true;
                                            break;
                                        }
                                    }
                                }
                                if (!notEqual)
                                {
                                    if (atLeastOne)
                                    {
                                        exists = true;
                                        break;
                                    }
                                }
                            }
                            if (!exists)
                            {
                                keysObtained.Add(ch);
                                // Item rows take cell formats only when copyCellFormats is true.
                                MergeRegion(ref currentRow, currentLevel.ItemRepeatRegion, rv, runningValues, true, currentLevel,
                                    copyRowFormats, copyCellFormats.HasValue ? copyCellFormats.GetValueOrDefault() : false);
                                if (currentLevel.NestedLevels != null)
                                {
                                    // Each nested level starts at the row below this item, and
                                    // tempRow keeps the lowest row any reached. With the item
                                    // ending at row 10, a first level writing to 13 and a second
                                    // to 12 leave currentRow at 13; if the first is WholeRow, the
                                    // second starts at 13 instead.
                                    int tempRow = currentRow;
                                    foreach (var nested in currentLevel.NestedLevels)
                                    {
                                        // Child keys start as a copy of this level's keys, sized
                                        // to the data table's column count, before the item's own
                                        // values are set.
                                        var nestedKeysValues = (object[])Array.CreateInstance(
                                            typeof(object),
                                            dt.Columns.Count);
                                        if (keyValues != null)
                                            keyValues.CopyTo(nestedKeysValues, 0);

                                        DataRowView rrrTemp = rv;
                                        // Without a link this level's FieldKeys values go into the
                                        // same columns; with a link, a pair with ParentValue sets
                                        // that value in ChildKey, otherwise the parent row's
                                        // ParentKey value goes into ChildKey, or into ParentKey
                                        // when ChildKey is empty.
                                        if (nested.Link == null)
                                        {
                                            foreach (var jvPair in currentLevel.FieldKeys)
                                            {
                                                nestedKeysValues[dt.Columns[jvPair].Ordinal] = rrrTemp[jvPair];
                                            }
                                        }
                                        else
                                        {
                                            foreach (var jvPair in nested.Link)
                                            {
                                                if (jvPair.ParentValue != null)
                                                {
                                                    nestedKeysValues[dt.Columns[jvPair.ChildKey].Ordinal] = jvPair.ParentValue;
                                                }
                                                else
                                                {
                                                    string childKey = !string.IsNullOrEmpty(jvPair.ChildKey) ? jvPair.ChildKey : jvPair.ParentKey;
                                                    nestedKeysValues[dt.Columns[childKey].Ordinal] = rrrTemp[jvPair.ParentKey];
                                                }
                                            }
                                        }
                                        int tempRow2 = currentRow;
                                        // runningValues is the child's totals, so values collected
                                        // by the nested level count in this level's footer and
                                        // summaries.
                                        DoMerge(ref tempRow2, nested, nested.Child, nestedKeysValues, runningValues,
                                            copyRowFormats, copyCellFormats);
                                        if (nested.WholeRow)
                                            currentRow = tempRow2;
                                        if (tempRow2 > tempRow)
                                            tempRow = tempRow2;
                                    }
                                    currentRow = tempRow;
                                }
                            }
                        }
                    }
                    // The footer, like the summaries below, uses the last row.
                    MergeRegion(ref currentRow, currentLevel.FooterRegion, rows.LastOrDefault(), runningValues, false,
                        currentLevel, copyRowFormats, copyCellFormats);

                    if (currentLevel.Summaries != null)
                    {
                        foreach (var summaryReg in currentLevel.Summaries)
                        {
                            SummaryInfo info;
                            // The first time a summary region is met its write position starts at
                            // the region's source row; later calls continue from where the last
                            // write ended.
                            if (summaryInfos.ContainsKey(summaryReg.Region))
                            {
                                info = summaryInfos[summaryReg.Region];
                            }
                            else
                            {
                                info = new SummaryInfo();
                                info.Info = summaryReg;
                                info.StartRow = cellCache[summaryReg.Region].StartRow;
                                info.CurrentRow = info.StartRow;
                                summaryInfos.Add(summaryReg.Region, info);
                            }
                            // LimitRows of 0 or less means no limit; otherwise writing stops once
                            // that many rows are written. With limit 3 and a 2-row region: 0 < 3
                            // writes rows 0–1, 2 < 3 writes rows 2–3, then 4 ≥ 3 stops.
                            if (info.Info.LimitRows <= 0 || info.CurrentRow - info.StartRow < info.Info.LimitRows)
                            {

                                // Summaries advance their own row counter, not currentRow, so they
                                // do not push later output down.
                                MergeRegion(
                                    ref info.CurrentRow, 
                                    info.Info.Region, 
                                    rows.LastOrDefault(), 
                                    runningValues, 
                                    false,
                                    currentLevel, copyRowFormats, copyCellFormats);
                            }
                        }
                    }
                    // At the top level totals is a fresh dictionary that Merge does not read
                    // afterwards.
                    foreach (var item in runningValues)
                    {
                        if (!totals.ContainsKey(item.Key))
                            totals.Add(item.Key, new List<object>());
                        totals[item.Key].AddRange(item.Value);
                    }
                }
            }
        }
    }
}
