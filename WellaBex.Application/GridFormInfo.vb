' Persists per-view grid preferences and converts grid layouts between the Janus control and
' serializable settings. Load resolves settings from a local XML file, then a per-user database
' template, then configuration defaults, and always lets a separate layout file override the
' layout. Save writes the same two files, optionally copying the main file to the database.
' GridSettings holds one GridLayoutSettings per grid layout key, built by Parse from stored text
' or by Merge from a live grid; Apply pushes the entry for the grid's current layout back into the
' control.
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

Imports WellaBex.BusinessLayer
Imports WellaBex.FileSystem
Imports GCF
Imports Janus.Windows.GridEX


Public Class GridFormInfo

#Region "Fields"

    Private _path As String
    Private _key As String
    ''' <summary>
    ''' Combined with the view's type key, this identifies the user template record read by Load and
    ''' written by Save.
    ''' </summary>
    Private Shared ReadOnly TemplateID As Guid

    ''' <summary>
    ''' Kept out of the main XML file; it is stored in the separate layout file written by Save.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> Public Layout As GridSettings
    Public ShowFilterEditor As Boolean
    Public ShowDetailsPanel As Boolean = True
    Public ShowTabsPanel As Boolean = True

#End Region

#Region "Public functions"

    ''' <summary>
    ''' Only an instance returned by Load has _path set; a new instance throws. Failures writing the
    ''' main file propagate, database failures are swallowed, and layout-file failures are logged.
    ''' </summary>
    Public Sub Save(ByVal allowDbSave As Boolean)
        If (String.IsNullOrEmpty(_path)) Then
            Throw New InvalidOperationException
        End If

        Using safeWrite As New SafeFileSerializer(_path)
            Using output As Stream = safeWrite.Create
                GetSerializer().Serialize(output, Me)
            End Using
        End Using

        ' Re-reads the file just written, so the database gets exactly the XML stored locally.
        If (allowDbSave) Then
            Try
                Dim content As String = IO.File.ReadAllText(_path)
                If (Not String.IsNullOrEmpty(content)) Then
                    ConnectionManager.Instance.UpdateUserTemplateWithKey(TemplateID, _key, content)
                End If
            Catch ex As Exception

            End Try
        End If

        ' ChangeExtension turns gridinfo.xml into gridinfo.layout.xml in the same folder.
        Try
            Using safeWrite As New SafeFileSerializer(System.IO.Path.ChangeExtension(_path, ".layout.xml"))
                Using output As Stream = safeWrite.Create
                    GetLayoutSerializer().Serialize(output, Layout)
                    Return
                End Using
            End Using
        Catch ex As Exception
            GCF.LogService.Log(ex, "")
        End Try
    End Sub

#End Region

#Region "Private functions"

    Private Shared Function GetSerializer() As XmlSerializer
        Return New XmlSerializer(GetType(GridFormInfo))
    End Function

    Private Shared Function GetLayoutSerializer() As XmlSerializer
        Return New XmlSerializer(GetType(GridSettings))
    End Function

    ''' <summary>
    ''' Builds RootLocalFolder\FormSettings\&lt;typeKey&gt;\gridinfo.xml and creates the folder as a
    ''' side effect, so later writes to that path find it.
    ''' </summary>
    Private Shared Function GetPath(ByVal typeKey As String) As String
        Dim rootPath As String = System.IO.Path.Combine(BizUtils.RootLocalFolder, "FormSettings")
        Dim dir As String = IO.Path.Combine(rootPath, typeKey)
        If (Not System.IO.Directory.Exists(dir)) Then
            IO.Directory.CreateDirectory(dir)
        End If
        Return IO.Path.Combine(dir, "gridinfo.xml")
    End Function

#End Region

#Region "Static functions"

    ''' <summary>
    ''' Uses the type's full name as the key for the folder and the template record. Each source is
    ''' tried only if the previous one gave no instance, and read errors fall through to the next
    ''' source.
    ''' </summary>
    Public Shared Function Load(ByVal type As Type) As GridFormInfo
        Dim typeKey As String = type.FullName
        Dim path As String = GetPath(typeKey)
        Dim info As GridFormInfo = Nothing
        Try
            If (IO.File.Exists(path)) Then
                Using input As IO.FileStream = IO.File.OpenRead(path)
                    info = DirectCast(GetSerializer.Deserialize(input), GridFormInfo)
                End Using
            End If
        Catch

        End Try

        ' No readable local file, so the per-user template stored in the database is tried.
        If (info Is Nothing) Then
            Try
                Dim xml As String = ConnectionManager.Instance.GetUserTemplateWithKey(TemplateID, typeKey)
                If (Not String.IsNullOrEmpty(xml)) Then
                    Using reader As New IO.StringReader(xml)
                        info = DirectCast(GetSerializer.Deserialize(reader), GridFormInfo)
                    End Using
                End If
            Catch ex As Exception

            End Try

            ' Last resort: field defaults apply (filter editor hidden, panels shown), and a
            ' configuration row for the view turns all three panels on and supplies the layout.
            If (info Is Nothing) Then
                info = New GridFormInfo
                Dim entry As ConfigDataSet.ContentViewSettingsRow = WellaBexApp.ConfigDataSet.ContentViewSettings.FindByViewName(typeKey)
                If (Not entry Is Nothing) Then
                    If (Not entry.IsLayoutNull) Then
                        info.Layout = GridSettings.Parse(entry.Layout)
                    End If
                    info.ShowDetailsPanel = True
                    info.ShowTabsPanel = True
                    info.ShowFilterEditor = True
                End If
            End If
        End If

        ' Runs for every source, so a layout file on disk overrides a layout from the database or
        ' configuration.
        Dim layoutpath As String = IO.Path.ChangeExtension(path, ".layout.xml")
        If (IO.File.Exists(layoutpath)) Then
            Try
                ' FileShare.ReadWrite lets the file be read while another handle has it open for
                ' writing.
                Using s As FileStream = IO.File.Open(layoutpath, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
                    info.Layout = DirectCast(GetLayoutSerializer.Deserialize(s), GridSettings)
                End Using
            Catch ex As Exception
                GCF.LogService.Log(ex, "")
            End Try
        End If

        ' Set last, so Save writes back to the path and key this instance was loaded from.
        info._path = path
        info._key = typeKey
        Return info
    End Function

#End Region


#Region "Properties"

    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Public WriteOnly Property LayoutXml() As String
        Set(ByVal value As String)
            ' Empty text or text that Parse rejects leaves Layout at the default GridSettings,
            ' whose Layouts list is Nothing.
            If (Not String.IsNullOrEmpty(value)) Then
                Try
                    Layout = GridSettings.Parse(value)
                    Return
                Catch ex As Exception

                End Try
            End If
            Layout = Nothing
        End Set

    End Property

#End Region

End Class


''' <summary>
''' Holds the saved settings of each grid layout, told apart by LayoutKey.
''' </summary>
Public Structure GridSettings

    Public Layouts As List(Of GridLayoutSettings)

#Region "Public functions"

    ''' <summary>
    ''' Produces the XML that Parse reads back through its '&lt;' branch.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim writer As XmlSerializer = New XmlSerializer(Me.GetType)
        Dim sb As New Text.StringBuilder()
        Using cfg As XmlWriter = XmlWriter.Create(sb)
            writer.Serialize(cfg, Me)
        End Using
        Return sb.ToString
    End Function

    Public Sub Apply(ByVal grid As GridEX)
        If (Layouts IsNot Nothing) AndAlso (grid.CurrentLayout IsNot Nothing) Then
            ' With no matching key, FirstOrDefault yields a default GridLayoutSettings whose empty
            ' LayoutKey makes its Apply return at once, so an unmatched layout changes nothing.
            Layouts.FirstOrDefault(Function(x) x.LayoutKey = grid.CurrentLayout.Key).Apply(grid)
        End If
    End Sub

#End Region

#Region "Static functions"

    ''' <summary>
    ''' s must be non-empty. Text starting with '&lt;' is GridSettings XML; anything else is read as
    ''' Base64 of a UTF-8 Janus GridEX layout file.
    ''' </summary>
    Public Shared Function Parse(ByVal s As String) As GridSettings

        If (s.Chars(0) = "<"c) Then
            Dim reader As XmlSerializer = New XmlSerializer(GetType(GridSettings))
            Using stringReader As New System.IO.StringReader(s)
                Using cfg As XmlReader = XmlReader.Create(stringReader)
                    Return DirectCast(reader.Deserialize(cfg), GridSettings)
                End Using
            End Using
        End If

        Dim doc As New XmlDocument()
        ' With no resolver, external DTDs and entities are not fetched while loading.
        doc.XmlResolver = Nothing
        Dim layoutXml As String = System.Text.Encoding.UTF8.GetString(System.Convert.FromBase64String(s))
        If (layoutXml.StartsWith("<?xml")) Then
            ' The search starts at index 5, past "<?xml", so the next '<' opens the root element.
            ' For "<?xml version="1.0"?><GridEXLayoutFile>" it is index 21, and everything before
            ' it is removed.
            Dim columnLayoutsInx As Integer = layoutXml.IndexOf("<"c, 5)
            If (columnLayoutsInx > 0) Then
                layoutXml = layoutXml.Remove(0, columnLayoutsInx)
            End If
        End If
        doc.LoadXml(layoutXml)

        Dim grid As New GridSettings
        grid.Layouts = New List(Of GridLayoutSettings)
        For Each gridLayout As XmlNode In doc.SelectSingleNode("GridEXLayoutFile/Layouts").ChildNodes
            Dim layout As GridLayoutSettings = New GridLayoutSettings
            layout.LayoutKey = gridLayout.SelectSingleNode("Key").InnerText

            Dim table As XmlNode = gridLayout.SelectSingleNode("LayoutString/GridEXLayoutData/RootTable")
            ' Sort keys name columns by their position in the Columns list, so each column is
            ' stored under its zero-based order.
            Dim colDict As New Dictionary(Of Integer, GridColumnInfo)
            Dim colIndex As Integer = 0
            Dim columns As New List(Of GridColumnInfo)
            For Each c As XmlNode In table.SelectSingleNode("Columns").ChildNodes
                Dim col As New GridColumnInfo
                col.Key = c.SelectSingleNode("Key").InnerText

                Dim n As XmlNode = c.SelectSingleNode("Width")
                If (Not n Is Nothing) Then
                    ' TryParse leaves 0 when the text is not an integer.
                    Int32.TryParse(n.InnerText, col.Width)
                End If

                n = c.SelectSingleNode("Position")
                If (Not n Is Nothing) Then
                    Int32.TryParse(n.InnerText, col.Position)
                End If

                n = c.SelectSingleNode("Visible")
                If (Not n Is Nothing) Then
                    ' Only a Visible value of "False", in any case, hides the column; a missing
                    ' node or other text keeps it shown.
                    col.Hidden = n.InnerText.Equals("False", StringComparison.InvariantCultureIgnoreCase)
                End If

                colDict.Add(colIndex, col)
                columns.Add(col)
                colIndex += 1
            Next
            layout.Columns = columns.ToArray

            Dim sortKeys As XmlNode = table.SelectSingleNode("SortKeys")
            If (Not sortKeys Is Nothing) Then
                Dim list As New List(Of SortKey)

                For Each sk As XmlNode In sortKeys.ChildNodes
                    Dim n As XmlNode = sk.SelectSingleNode("ColIndex")
                    ' A sort key without ColIndex, or pointing at an unknown column, discards the
                    ' whole sort list, and the layout then keeps no sort.
                    If (n Is Nothing) Then
                        list = Nothing
                        Exit For
                    End If

                    Dim sort As New SortKey
                    Dim colInx As Integer
                    ' With columns A, B, C, a ColIndex of 2 maps to C's key.
                    If (Int32.TryParse(n.InnerText, colInx)) AndAlso (colDict.ContainsKey(colInx)) Then
                        sort.Key = colDict.Item(colInx).Key

                        n = sk.SelectSingleNode("SortOrder")
                        ' Any SortOrder starting with "d", such as "Descending", means descending;
                        ' anything else stays ascending.
                        If (Not n Is Nothing) AndAlso (Not n.InnerText Is Nothing) AndAlso (n.InnerText.StartsWith("d", StringComparison.InvariantCultureIgnoreCase)) Then
                            sort.IsDescending = True
                        End If
                        list.Add(sort)
                    Else
                        list = Nothing
                        Exit For
                    End If
                Next

                If (Not list Is Nothing) Then
                    layout.Sort = list.ToArray
                End If
            End If

            grid.Layouts.Add(layout)
        Next

        Return grid
    End Function

#End Region


#Region "Implemented functions"

    ''' <summary>
    ''' Replaces any saved entry for the grid's current layout key with a snapshot of the grid,
    ''' adding the entry if none exists. The grid must have a current layout.
    ''' </summary>
    Public Sub Merge(ByVal grid As GridEX)
        If (Layouts Is Nothing) Then
            Layouts = New List(Of GridLayoutSettings)
        End If

        Layouts.RemoveAll(Function(x) x.LayoutKey = grid.CurrentLayout.Key)
        Layouts.Add(New GridLayoutSettings(grid))
    End Sub

#End Region

End Structure

Partial Public Structure GridLayoutSettings
    Public Columns As GridColumnInfo()
    Public GroupByAreaVisible As Boolean
    Public Groups As GroupData()

    ''' <summary>
    ''' Held as a list so the Sort setter can filter entries, while the getter hands out a new array
    ''' on each read.
    ''' </summary>
    Private l_sort As List(Of SortKey)

    Public Filter As FilterCondition
    Public FormatConditions As FormatCondition()
    Public GridLines As String
    Public GridLineStyle As String

    Public HeaderStyle As FormatStyle
    Public RowStyle As FormatStyle

    Public LayoutKey As String

#Region "Properties"

    Public Property Sort() As SortKey()
        Get
            Return If(l_sort Is Nothing, Nothing, l_sort.ToArray)
        End Get
        Set(ByVal value As SortKey())
            ' Entries with an empty key are dropped, and only the first of keys equal ignoring
            ' case is kept. For "Name", "name", "Date", the stored order is "Name", "Date".
            If (value Is Nothing) Then
                l_sort = Nothing
            Else
                l_sort = New List(Of SortKey)
                Dim usedKeys As New List(Of String)
                For Each s As SortKey In value
                    Dim k As String = s.Key
                    If Not String.IsNullOrEmpty(k) Then
                        k = k.ToLower
                        If (Not usedKeys.Contains(k)) Then
                            usedKeys.Add(k)
                            l_sort.Add(s)
                        End If
                    End If
                Next
            End If
        End Set
    End Property

    ''' <summary>
    ''' Sort keys that already match are not re-applied automatically at 1000 rows or more;
    ''' ForceApplySort overrides this.
    ''' </summary>
    Public Shared Function CanApplySort(ByVal grid As GridEX) As Boolean
        Return grid.RowCount < 1000
    End Function

    ''' <summary>
    ''' Re-applies the saved sort even when the grid already matches it, and ignores the row limit.
    ''' </summary>
    Public Property ForceApplySort As Boolean

#End Region

#Region "Public functions"

    Public Sub Apply(ByVal grid As GridEX)
        ' A default entry, such as one returned for an unmatched key, changes nothing.
        If String.IsNullOrEmpty(LayoutKey) Then Return

        If Not String.IsNullOrEmpty(GridLines) Then
            ' Enum.Parse needs a valid member name of the Janus enum; other text throws.
            grid.GridLines = CType([Enum].Parse(GetType(Janus.Windows.GridEX.GridLines), GridLines), Janus.Windows.GridEX.GridLines)
        End If

        If Not String.IsNullOrEmpty(GridLineStyle) Then
            grid.GridLineStyle = CType([Enum].Parse(GetType(Janus.Windows.GridEX.GridLineStyle), GridLineStyle), Janus.Windows.GridEX.GridLineStyle)
        End If

        HeaderStyle.Apply(grid.HeaderFormatStyle)
        RowStyle.Apply(grid.RowFormatStyle)

        ' Binding and layout are suspended until all sections are applied and resumed together at
        ' the end.
        grid.SuspendBinding()
        grid.SuspendLayout()

        Dim table As GridEXTable = grid.RootTable


#Region "Columns"

        If (Not Columns Is Nothing) Then
            Dim iterations As Integer = 0

            ' GridColumnInfo.Apply returning True for any column runs another full pass, up to 11
            ' passes; a pass where every result is False ends the loop. Saved columns missing from
            ' the grid are skipped.
            Do
                Dim skip As Boolean = False
                For Each columnCfg As GridColumnInfo In Me.Columns
                    If table.Columns.Contains(columnCfg.Key) Then
                        Dim column As GridEXColumn = table.Columns(columnCfg.Key)
                        If columnCfg.Apply(column) Then
                            skip = True
                        End If
                    End If
                Next
                If Not skip Then
                    Exit Do
                End If

                iterations += 1
            Loop While (iterations <= 10)
        End If

#End Region

#Region "Sort Keys"

        ' ApplySortKeys
        If (Not Sort Is Nothing) AndAlso (Sort.Any) Then
            ' Set when a saved sort key names a column the grid lacks; the saved sort is then
            ' ignored.
            Dim r As Boolean = False
            Dim renewSortKeys As Boolean = False
            For Each sortItem As SortKey In Sort
                If (Not table.Columns.Contains(sortItem.Key)) Then
                    r = True
                    Exit For
                End If
            Next

            ' bidning to a DataView/DataTable results in removing sortkeys from table.Columns[].SortKeys
            If (Not r) Then
                ' The grid's sort keys are compared in order with the saved ones; any difference
                ' in count, column or direction marks them for rebuilding.
                If (Sort.Count <> table.SortKeys.Count) Then
                    renewSortKeys = True
                Else
                    For i As Integer = 0 To Sort.Count - 1
                        Dim backupKey As GridEXSortKey = table.SortKeys.Item(i)
                        Dim current As SortKey = Me.Sort(i)
                        If current.Key <> backupKey.Column.Key Then
                            renewSortKeys = True
                        Else
                            If current.IsDescending Then
                                If backupKey.SortOrder <> Janus.Windows.GridEX.SortOrder.Descending Then
                                    renewSortKeys = True
                                End If
                            Else
                                If backupKey.SortOrder <> Janus.Windows.GridEX.SortOrder.Ascending Then
                                    renewSortKeys = True
                                End If
                            End If
                        End If
                        If renewSortKeys Then Exit For
                    Next
                End If

                If (renewSortKeys OrElse ForceApplySort) Then
                    ' The grid's sort keys are cleared and rebuilt in saved order; a key that
                    ' fails to add is skipped and the rest are still added.
                    If (CanApplySort(grid) OrElse ForceApplySort) Then
                        table.SortKeys.Clear()

                        For Each s As SortKey In Me.Sort
                            Try
                                Dim gridKey As GridEXSortKey = table.SortKeys.Add(table.Columns(s.Key))
                                If (s.IsDescending) Then
                                    gridKey.SortOrder = Janus.Windows.GridEX.SortOrder.Descending
                                Else
                                    gridKey.SortOrder = Janus.Windows.GridEX.SortOrder.Ascending
                                End If
                            Catch

                            End Try
                        Next
                    End If
                End If
            End If
        End If

#End Region

#Region "GroupBy"

        ' Group-by box visibility is always applied. Groups are replaced only when every saved
        ' group's column exists, otherwise the grid's groups stay as they are.
        grid.GroupByBoxVisible = Me.GroupByAreaVisible
        If (Not Groups Is Nothing) AndAlso (Groups.Any) AndAlso (Not Groups.Any(Function(x) Not table.Columns.Contains(x.Key.Key))) Then

            table.Groups.Clear()
            For Each grp As GroupData In Groups
                Dim group As New GridEXGroup(table.Columns(grp.Key.Key))
                If Not String.IsNullOrEmpty(grp.Interval) Then
                    ' Interval text must be a GroupInterval member name.
                    group.GroupInterval = CType([Enum].Parse(GetType(GroupInterval), grp.Interval), GroupInterval)
                End If

                If grp.Key.IsDescending Then
                    group.SortOrder = Janus.Windows.GridEX.SortOrder.Descending
                Else
                    group.SortOrder = Janus.Windows.GridEX.SortOrder.Ascending
                End If
                table.Groups.Add(group)
            Next
        End If

#End Region

#Region "FilterCondition"

        ' ApplyFilterCondition
        If Filter.Enabled Then
            Dim condition As New GridEXFilterCondition
            ' A snapshot of the grid's current filter, so an unchanged filter is not applied
            ' again.
            Dim currentCondition As New FilterCondition(table.FilterCondition)
            If Not Filter.Equals(currentCondition) Then
                ' Applied only when the saved filter differs and can be built against this table.
                If (Filter.Apply(condition, table)) Then
                    table.ApplyFilter(condition)

                End If
            End If
        End If


#End Region

#Region "FormatConditions"

        'FormatConditions
        If (Not FormatConditions Is Nothing AndAlso FormatConditions.Any) Then
            ' Only conditions that report they fit this table are kept; if none do, the grid's
            ' existing conditions stay.
            Dim list As New List(Of FormatCondition)
            For Each fc As FormatCondition In FormatConditions
                If (fc.CanApply(table)) Then
                    list.Add(fc)
                End If
            Next

            If list.Any Then
                table.FormatConditions.Clear()

                For Each fc As FormatCondition In list
                    Dim condition As New GridEXFormatCondition
                    ' The condition is added to the table before its style is set.
                    If (fc.ApplyConditionWithoutStyle(condition, table)) Then
                        table.FormatConditions.Add(condition)
                        fc.ApplyStyle(condition)
                    End If
                Next
            End If
        End If

#End Region

        grid.ResumeBinding()
        grid.ResumeLayout()
    End Sub

#End Region

End Structure
