' Scans a report templates folder for Excel-type files and builds one FileReportingIconInfo per
' template. Each entry picks up optional satellite files found through the file-system helper: a
' .png icon, a .d.xml query read into Query, and, only when that query is valid, a .v.xml list of
' key/value pairs. Each entry then acts as an IIconProvider: its caption is the file name, its id
' is the full path, and its image comes from Icon or the first icon file. QueryField exposes each
' serialized query field as an IParameter and stores its value as an invariant-culture string.
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports WellaBex.WinControls.Skins

Public NotInheritable Class FileReportingIconInfo
    Implements IIconProvider

    Public Query As Query
    Public Values As Dictionary(Of String, String)
    Public SourceFile As String
    Public IconFiles As List(Of String) = New List(Of String)
    Public Icon As Drawing.Icon

    Private ReadOnly Property IIconProvider_Caption As String Implements IIconProvider.Caption
        Get
            Return Path.GetFileNameWithoutExtension(Me.SourceFile)
        End Get
    End Property

    Private ReadOnly Property IIconProvider_Description As String Implements IIconProvider.Description
        Get
            Return Nothing
        End Get
    End Property

    Public Function GetIcon(preferredSize As Drawing.Size) As Drawing.Image Implements IIconProvider.GetIcon
        ' An assigned Icon takes precedence over icon files. preferredSize does not affect the
        ' result.
        If Me.Icon IsNot Nothing Then
            Return Me.Icon.ToBitmap()
        End If

        If Me.IconFiles IsNot Nothing AndAlso Me.IconFiles.Any() Then
            ' A missing or unreadable image file is swallowed and falls through to return Nothing.
            Try
                Return Drawing.Image.FromFile(Me.IconFiles(0))
            Catch
            End Try
        End If

        Return Nothing
    End Function

    Private ReadOnly Property IIconProvider_Id As String Implements IIconProvider.Id
        Get
            Return Me.SourceFile
        End Get
    End Property

    Public Shared Function ReadFromRelFolder(folderName As String, anyValid As Boolean) As List(Of FileReportingIconInfo)
        ' The folder searched is Reports\<folderName> under the templates folder.
        Dim folder = WellaBexApp.GetTemplatesFolder(Path.Combine("Reports", folderName), True)

        ' Returns Nothing rather than an empty list, here and when no template qualifies, so
        ' callers must test for Nothing.
        If Not Directory.Exists(folder) Then
            Return Nothing
        End If

        Dim res = New List(Of FileReportingIconInfo)
        Dim fsHelper As Excel.IExcelReportingFileSystemHelper = Nothing
        GCF.GetService(fsHelper)

        For Each file In Directory.GetFiles(folder, "*.xl*")
            ' Skips files whose base name contains ".<extension>_". For example,
            ' "Sales.xlsx_1.xlsx" has base name "Sales.xlsx_1", which contains ".xlsx_", so it is
            ' skipped.
            If Path.GetFileNameWithoutExtension(file).IndexOf("." + Path.GetExtension(file).TrimStart("."c) + "_") >= 0 Then
                Continue For
            End If

            Dim info = New FileReportingIconInfo() With { _
                .SourceFile = file}

            ' Only the first .png satellite is used.
            Dim iconFile = fsHelper.GetSatelliteFileNames(file, ".png").FirstOrDefault()
            If Not String.IsNullOrEmpty(iconFile) Then
                info.IconFiles.Add(iconFile)
            End If

            Dim queryFile = fsHelper.GetSatelliteFileNames(file, ".d.xml").FirstOrDefault()

            If Not String.IsNullOrEmpty(queryFile) Then
                ' Read errors are swallowed, leaving Query at its default value with a Nothing
                ' Where.
                Try
                    Using sr = New StreamReader(queryFile)
                        Using xr = XmlReader.Create(sr)
                            info.Query = CType((New XmlSerializer(GetType(Query))).Deserialize(xr), Query)
                        End Using
                    End Using
                Catch
                End Try

                ' Query is a structure, so it is never Nothing here. A failed read gives IsValid
                ' False, and values are then not loaded.
                If info.Query.IsValid Then
                    ' Drops the last five characters of the query path before looking for the
                    ' values satellite. For example, "C:\R\Sales.d.xml" becomes "C:\R\Sales.".
                    Dim queryValuesFile = fsHelper.GetSatelliteFileNames(queryFile.Substring(0, queryFile.Length - 5), ".v.xml").FirstOrDefault()

                    If Not String.IsNullOrEmpty(queryValuesFile) Then
                        Try
                            ' The dictionary is created before reading, so a failed read can leave
                            ' it empty or partly filled. Without a values file, Values stays
                            ' Nothing.
                            info.Values = New Dictionary(Of String, String)()

                            Using sr = New StreamReader(queryValuesFile)
                                Using xr = XmlReader.Create(sr)
                                    For Each r As DictPair In CType((New XmlSerializer(GetType(DictPair()))).Deserialize(xr), DictPair())
                                        ' A repeated key overwrites the earlier value.
                                        info.Values(r.Key) = r.Value
                                    Next
                                End Using
                            End Using
                        Catch
                        End Try
                    End If
                End If
            End If

            ' Every template that is not skipped is added, even without an icon or query.
            res.Add(info)

            ' With anyValid set, the scan stops after the first template added, whatever its
            ' query, so the list has one entry.
            If anyValid Then
                Exit For
            End If
        Next

        If Not res.Any() Then
            Return Nothing
        End If

        Return res
    End Function

End Class

''' <summary>
''' XML shape of a query definition: Where and the arrays are child elements, each array item is an
''' "add" element, and Calculator is an attribute.
''' </summary>
Public Structure Query

    Public Where As String

    <XmlAttribute("calculator")>
    Public Calculator As String

    <XmlArrayItem("add")>
    Public Fields As QueryField()

    <XmlArrayItem("add")>
    Public Properties As String()

    <XmlArrayItem("add")>
    Public FormattedProperties As QueryFormattedField()

    ''' <summary>
    ''' Requires a non-empty Where plus at least one entry in Properties or FormattedProperties.
    ''' Fields is not checked.
    ''' </summary>
    Public ReadOnly Property IsValid() As Boolean
        Get
            Return _
                Not String.IsNullOrEmpty(Me.Where) AndAlso _
                ( _
                    Me.Properties IsNot Nothing AndAlso Me.Properties.Any() OrElse _
                    Me.FormattedProperties IsNot Nothing AndAlso Me.FormattedProperties.Any() _
                )
        End Get
    End Property
End Structure

Public Class QueryField
    Implements IParameter

    <XmlAttribute("title")>
    Public Title As String

    <XmlAttribute("type")>
    Public EditorType As EditorType

    <XmlAttribute("value")>
    Public Value As String

    <XmlAttribute("minValue")>
    Public MinValue As String

    <XmlAttribute("maxValue")>
    Public MaxValue As String

    <XmlAttribute("name")>
    Public Name As String

    ''' <summary>
    ''' A hidden field keeps its definition or prefilled value and is not offered for editing.
    ''' </summary>
    <XmlAttribute("hidden")>
    Public Hidden As Boolean

    <XmlAttribute("pName")>
    Public ParameterName As String

    <XmlAttribute("inOut")>
    Public Direction As QueryFieldDirection

    ''' <summary>
    ''' Converts Value with the invariant culture, and only for DateTime and Numeric editors. For
    ''' example, "12.5" yields 12.5D whatever the current culture. Other editor types, an empty
    ''' Value or a failed conversion all give Nothing.
    ''' </summary>
    Public Function Deserialize() As Object
        If Not String.IsNullOrEmpty(Me.Value) Then
            Try
                Dim ci = Globalization.CultureInfo.InvariantCulture

                Select Case Me.EditorType
                    Case EditorType.DateTime
                        Return Convert.ToDateTime(Me.Value, ci)
                    Case EditorType.Numeric
                        Return Convert.ToDecimal(Me.Value, ci)
                End Select
            Catch
            End Try
        End If

        Return Nothing
    End Function

    Private ReadOnly Property IParameter_Caption As String Implements IParameter.Caption
        Get
            Return Me.Title
        End Get
    End Property

    Private ReadOnly Property IParameter_Editor As EditorType Implements IParameter.Editor
        Get
            Return Me.EditorType
        End Get
    End Property

    ''' <summary>
    ''' Returns the stored string unconverted, as does MinValue.
    ''' </summary>
    Private ReadOnly Property IParameter_MaxValue As Object Implements IParameter.MaxValue
        Get
            Return Me.MaxValue
        End Get
    End Property

    Private ReadOnly Property IParameter_MinValue As Object Implements IParameter.MinValue
        Get
            Return Me.MinValue
        End Get
    End Property

    ''' <summary>
    ''' Current value of the parameter
    ''' </summary>
    Private Property IParameter_Value As Object Implements IParameter.Value
        Get
            Return Me.Value
        End Get
        Set(newValue As Object)
            ' ValueChanged is raised on every set, even when the stored text is unchanged.
            Me.SetValue(newValue)
            RaiseEvent ValueChanged(Me, EventArgs.Empty)
        End Set
    End Property

    Friend Sub SetValue(v As Object)
        If v Is Nothing Then
            Me.Value = Nothing
            Return
        End If

        ' Formats with the invariant culture so Deserialize can read the value back. For example,
        ' 12.5D is stored as "12.5".
        Me.Value = Convert.ToString(v, Globalization.CultureInfo.InvariantCulture)
    End Sub

    Public Event ValueChanged As EventHandler Implements IParameter.ValueChanged
End Class
