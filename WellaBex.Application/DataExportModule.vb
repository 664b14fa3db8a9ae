Imports WellaBex.BusinessLayer
Imports WellaBex.BusinessLayer.BusinessObjects
Imports WellaBex.CommonData

Friend NotInheritable Class DataExportModule

  Private Const COLID_CONTACT = "Contact"
  Private Const COLID_FIRSTNAME = "First Name"
  Private Const COLID_LASTNAME = "Last Name"

  ''' <summary>
  ''' Picks a free column name by adding "_1", "_2" and so on. For example, if "Amount" and
  ''' "Amount_1" exist, the new column is "Amount_2". A repeated grid caption therefore never
  ''' throws a duplicate-name error.
  ''' </summary>
  Private Shared Function AddColumn(resultTable As DataTable, columnName As String, dataType As Type) As DataColumn
    Dim newColumn As DataColumn = Nothing
    If resultTable.Columns.Contains(columnName) Then
      Dim iCopy = 1
      While newColumn Is Nothing
        Dim newName As String = String.Format("{0}_{1}", columnName, iCopy)
        If resultTable.Columns.Contains(newName) Then
          iCopy += 1
        Else
          newColumn = resultTable.Columns.Add(newName, dataType)
        End If
      End While
    Else
      newColumn = resultTable.Columns.Add(columnName, dataType)
    End If
    Return newColumn
  End Function

  ''' <summary>
  ''' Gets or sets the name to use for the new table created by the export process.
  ''' </summary>
  Public Property TableName As String
  ''' <summary>
  ''' 0 exports only the columns and no rows. A negative value exports every row. A positive value
  ''' caps the row count.
  ''' </summary>
  Public Property MaxRows As Integer
  Public Property ExportInfo As ReportExportInfo

  Public Property ExtraFields As IEnumerable(Of GridColumnData)


  ''' <summary>
  ''' Uses the grid's columns in display order, without hidden columns and without a host.
  ''' </summary>
  Public Function GetXlsExportTable(grid As IGridAdapter) As DataTable

    Return GetXlsExportTable(grid, Nothing, Nothing, False)

  End Function

''' <summary>
''' Specifies whether all the rows shown in the grid should be exported regardless
''' of their selection
''' </summary>
Public Property ExportAllRows As Boolean

  ''' <summary>
  ''' Creates and returns a new System.Data.DataTable containing the same columns
  ''' and rows of data viewed in the grid.
  ''' </summary>
  ''' <param name="grid">The grid adapter containing the data to export.</param>
  ''' <returns>A System.Data.DataTable with the column names set according to the captions of the selected columns and
  ''' the rows set to the underlying data of the grid.</returns>
  Public Function GetXlsExportTable(grid As IGridAdapter, expColumns As IEnumerable(Of IGridColumnAdapter),
    host As IObjectControlHost, includeAllColumns As Boolean) As DataTable

    Dim resultTable As New DataTable(TableName)

    If expColumns Is Nothing Then
      expColumns = grid.GetColumnsInOrder(includeAllColumns)
    End If

    If ExtraFields IsNot Nothing Then

      ' Keys are compared in lower case, so an extra field that matches a shown column only in
      ' letter case is not added. Adding each key to this list also keeps duplicates within
      ' ExtraFields to one column.
      Dim ser = (From c In expColumns Select c.Key.ToLower).ToList()


      Dim extraColumns As New List(Of IGridColumnAdapter)

      For Each c In ExtraFields
        If Not ser.Contains(c.Key.ToLower()) Then
          ser.Add(c.Key.ToLower())
          Dim newCol = grid.CreateExtraColumn(c)
          extraColumns.Add(newCol)
        End If
      Next


      If extraColumns.Any Then
        ' Union also drops any column repeated in expColumns under the default equality
        ' comparer.
        expColumns = expColumns.Union(extraColumns)
      End If
    End If

    Dim includesProperties = False


    ' Loop thru all columns
    ' and generate a corresponding column in the new table
    Dim storageDict As New Dictionary(Of IGridColumnAdapter, DataColumn)

    '>>NOTE: contact special case => export first and last name
    ' as separate fields as well
    Dim firstNameCol As DataColumn = Nothing
    Dim lastNameCol As DataColumn = Nothing
    Dim contactCol As DataColumn = Nothing

    Dim nativeTypesSubstitutionColumns As New Dictionary(Of IGridColumnAdapter, dataColumn)
    For Each col In expColumns

      ' One column that needs its row reloaded switches the whole export to host loading, but
      ' only when the host supports loading in sync.
      If Not includesProperties AndAlso host IsNot Nothing AndAlso host.SupportsLoadInSync AndAlso col.NeedReloadRow() Then
        includesProperties = True
      End If

      Dim colCaptionToExport As String = String.Copy(col.Caption)

      ' Don't export columns that have no friendly name and where the underlying
      '   data member is not specified
      If String.IsNullOrEmpty(colCaptionToExport) Then
        ' Columns with neither a caption nor a data member are left out. Otherwise the data
        ' member becomes the header.
        If String.IsNullOrEmpty(col.DataMember) Then
          Continue For
        Else
          colCaptionToExport = col.DataMember
        End If
      End If

      Dim newCol As DataColumn = Nothing

      ' Only the first contact column creates First Name, Last Name and Contact. It is kept out
      ' of nativeTypesSubstitutionColumns, so only the contact branch below writes these cells.
      If colCaptionToExport = COLID_CONTACT OrElse col.Key = COLID_CONTACT Then
        ' special case => contact => export as 2 columns: FirstName and LastName
        If Not resultTable.Columns.Contains(COLID_CONTACT) Then
          firstNameCol = AddColumn(resultTable, COLID_FIRSTNAME, GetType(String))
          lastNameCol = AddColumn(resultTable, COLID_LASTNAME, GetType(String))
          contactCol = resultTable.Columns.Add(COLID_CONTACT)
        End If
      Else
        Dim colType = col.DataType
        newCol = AddColumn(resultTable, colCaptionToExport, colType)

        newCol.ExtendedProperties.Add("Key", col.Key)
        newCol.ExtendedProperties.Add("Bound", col.DataMember)

        Dim fmt = col.FormatString
        If Not String.IsNullOrEmpty(fmt) Then
          newCol.ExtendedProperties.Add("grid_fmt", fmt)
        End If

        nativeTypesSubstitutionColumns(col) = newCol

        ' A key ending in "Country" gets an extra "<Key>Name" column, for example
        ' "BillingCountry" gives "BillingCountryName". This is skipped when the table already
        ' has that column, or when another exported column has that key, friendly name or data
        ' member.
        If col.Key.EndsWith("Country", StringComparison.CurrentCultureIgnoreCase) Then
          Dim cName = col.Key & "Name"
          If Not resultTable.Columns.Contains(cName) Then
            Dim cn = False

            For Each cc In expColumns
              If cc Is col Then Continue For
              If cc.Key <> cName AndAlso cc.FriendlyName <> cName Then
                If cc.DataMember <> cName Then
                  Continue For
                End If
              End If
              cn = True
              Exit For

            Next
            If Not cn Then
              Dim colName As DataColumn = resultTable.Columns.Add(cName)
              colName.Caption = col.Caption & " Name"

              Storagedict.Add(col, colName)
            End If
          End If

        End If
      End If
    Next

    ' fill the data table with the contents of the grid
    If MaxRows <> 0 Then
      ' create a lookup country code -> country
      Dim localeDict = GlobalCache.Instance.GetNamedObjects(ObjectTypeID.CountryID).ToLookup(
             Function(x) x.Code)


      ' for badly designed grids (with duplicated column names) we need to cache the columns first (in an array because we'll access the items
      '  multiple times
      Dim exColumns As IGridColumnAdapter() = expColumns.ToArray()

      Dim allRows =
        If(ExportAllRows,
           grid.GetAllRows(),
           grid.GetSelectedRows())

      If MaxRows > 0 Then
        allRows = allRows.Take(MaxRows)
      End If

      Using ConnectionManager.BatchAccumulator.MarkStartBatch(False)

        ' Every row object is loaded in one batch before the row loop, so the per-row loads
        ' below work on objects already requested together.
        If includesProperties AndAlso host IsNot Nothing Then
          Dim ctrlObjects As New List(Of Object)()
          For Each row In allRows
            ctrlObjects.Add(row.DataObject)
          Next
          host.EnsureLoadBatchInSync(ctrlObjects)
        End If

        ' Loop thru each row in the grid
        For Each row In allRows
          ' Dict must be set before AddressOf. The delegate binds to a boxed copy of this
          ' structure, so only the shared dictionary reference carries the loaded values back.
          ' When properties are not loaded, Dict stays Nothing and GetCellValue receives
          ' Nothing.
          Dim dictHlp As DictHelper
          If includesProperties AndAlso host IsNot Nothing Then
            dictHlp.Dict = New Dictionary(Of IGridColumnAdapter, Object)()
            host.EnsureLoadInSync(row.DataObject)
            host.LoadRow(row, AddressOf dictHlp.AddValue, exColumns)
          End If
          ' Create a new row in the new table
          Dim newRow As DataRow = resultTable.NewRow()
          ' and loop thru each visible column in the grid
          For iCol = 0 To expColumns.Count - 1

            Dim col = exColumns(iCol)

            If col.Key = COLID_CONTACT OrElse col.Caption = COLID_CONTACT Then
              ' Handle special case => contact => export as first/last name in separate columns
              If contactCol IsNot Nothing Then
                Dim contactInfo = ContactName.GetFrom(row.DataObject)
                newRow(firstNameCol) = contactInfo.FirstName
                newRow(lastNameCol) = contactInfo.LastName
                newRow(contactCol) = contactInfo.GetFullName()
              End If
            End If

            ' Only columns registered in nativeTypesSubstitutionColumns are written. Skipped
            ' columns and contact columns never reach this point.
            If nativeTypesSubstitutionColumns.ContainsKey(col) Then

              Dim fieldData As Object = Nothing

              Dim strFormat As String = Nothing


              fieldData = Nothing
              ' The host's converter is tried first for extra fields. If it returns Nothing, the
              ' value falls back to the grid cell.
              If host IsNot Nothing AndAlso grid.IsExtraColumn(col) Then
                fieldData = host.ExtraFieldExporter.ConvertExtraField(row.DataObject, col, ExportInfo)
              End If

              Dim strFormatFieldData As Object = Nothing

              strFormatFieldData = Nothing

              If fieldData Is Nothing Then fieldData = row.GetCellValue(col, dictHlp.Dict, strFormatFieldData)

              Dim clnCountry = storageDict.ContainsKey(col)

              ' write the cell data
              If fieldData IsNot Nothing AndAlso Not IsDBNull(fieldData) Then

                Dim nc = nativeTypesSubstitutionColumns(col)

                Try

                  ' ensure the item has the proper format in the new table
                  ' by casting it to that type first
                  Select Case nc.DataType
                    ' Typed columns take the value as is. A FormatException leaves the cell
                    ' DBNull and stores the raw text as the column error.
                    Case GetType(Decimal), GetType(DateTime), GetType(Boolean)

                      ' A strFormatFieldData filled by GetCellValue is written in place of
                      ' fieldData.
                      If strFormatFieldData IsNot Nothing Then
                        newRow(nc) = strFormatFieldData
                      ElseIf fieldData IsNot Nothing AndAlso fieldData.ToString <> "" Then

                        ' add the data as is
                        Try

                          newRow(nc) = fieldData
                        Catch ex As FormatException
                          newRow.SetColumnError(nc, fieldData.ToString())
                        End Try
                      End If

                    Case Else

                      Dim s As String

                      ' The grid's format string is applied with the current culture, so the
                      ' exported text follows the user's number and date settings.
                      If TypeOf fieldData Is IFormattable AndAlso Not String.IsNullOrEmpty(col.FormatString) Then
                        s = CType(fieldData, IFormattable).ToString(col.FormatString, Nothing)
                      ElseIf strFormatFieldData IsNot Nothing AndAlso TypeOf strFormatFieldData Is IFormattable AndAlso Not String.IsNullOrEmpty(col.FormatString) Then
                        s = CType(strFormatFieldData, IFormattable).ToString(col.FormatString, Nothing)
                      Else
                        s = fieldData.ToString()
                      End If

                      ' An empty string is not written, so the cell stays DBNull.
                      If Not String.IsNullOrEmpty(s) Then
                        Try

                          newRow(nc) = s
                        Catch ex As FormatException
                          newRow.SetColumnError(nc, s)
                        End Try
                      End If
                  End Select

                  ' also write an additional column in the export if there is a matching native type column
                  '  so that the database (and potentially other data) can be reported against it
                  If clnCountry Then
                    ' A country value that is not a String throws here. The outer Catch then
                    ' puts the exception message on the cell's column error. A code missing from
                    ' the lookup leaves the name cell empty.
                    Dim code = DirectCast(fieldData, String)
                    If localeDict.Contains(code) Then
                      newRow(storageDict(col)) = localeDict(code)(0)
                    End If
                  End If
                Catch ex As Exception
                  newRow.SetColumnError(nc, ex.Message)
                End Try
              End If
            End If
          Next
          ' Add the row to the data table
          resultTable.Rows.Add(newRow)
          ' If the user requested a specific number of rows then
          '   stop exporting when reached
          If MaxRows > 0 AndAlso resultTable.Rows.Count >= MaxRows Then
            Exit For
          End If
        Next

      End Using

    End If
    ' Return the table to the caller
    Return resultTable
  End Function

  ''' <summary>
  ''' Collects the values the host pushes for each column of one row. A later value for the same
  ''' column replaces the earlier one.
  ''' </summary>
  Public Structure DictHelper
    Public Dict As Dictionary(Of IGridColumnAdapter, Object)

    Public Sub AddValue(c As IGridColumnAdapter, value As Object)
      Dict(c) = value
    End Sub

  End Structure

End Class
