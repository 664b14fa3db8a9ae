' A DevExpress rich-text editor control that loads and returns HTML, runs spell checking, and
' collects the document's images. At load time, spell-check dictionaries are added to
' SpellChecker1 and a culture is picked for it. For export, GetImages gathers image bytes and
' ResolveHtml passes them to a UriProvider, which points each exported img src at a matching
' entry. ParseImageData does the same kind of rewrite on a raw HTML string, using a regex.
' Generated image names share one prefix per process, and an index passed ByRef keeps their
' numbers apart.
Imports System.ComponentModel
Imports System.IO
Imports System.Text.RegularExpressions
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData
Imports DevExpress.Office.Services
Imports DevExpress.Office.Utils
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraRichEdit.API.Native
Imports DevExpress.XtraRichEdit.Export
Imports DevExpress.XtraRichEdit.Export.Html
Imports DevExpress.XtraRichEdit.UI
Imports DevExpress.XtraSpellChecker

Partial Public Class HtmlDevXRichEditor : Inherits SafeUserControl

    Sub New()
        InitializeComponent()
        NewDocument()
    End Sub
#Region " Formatting Code "
    ''' <summary>
    ''' Sets the document's default font, not the selection's, so it affects text that has no font
    ''' of its own.
    ''' </summary>
    Private Sub OnChangeFontName()
        Me.RichEditControl1.Document.DefaultCharacterProperties.FontName = CStr(ChangeFontNameItem4.EditValue)
    End Sub
    Private Sub OnChangeFontSize()
        Me.RichEditControl1.Document.DefaultCharacterProperties.FontSize = Convert.ToSingle(ChangeFontSizeItem3.EditValue)
    End Sub
#End Region
    <DefaultValue(False)> _
  Public Property [ReadOnly]() As Boolean
        Get
            Return RichEditControl1.ReadOnly
        End Get
        Set(ByVal value As Boolean)
            RichEditControl1.ReadOnly = value
        End Set
    End Property
    ''' <summary>
    ''' DevExpress editors host an inner TextBoxMaskBox, so when that has focus its parent editor is
    ''' returned and checked instead.
    ''' </summary>
    Protected Overridable Function GetActiveControl() As Control
        Dim ctrl As Control = Me.ActiveControl
        If TypeOf (ctrl) Is TextBoxMaskBox Then
            ctrl = ctrl.Parent
        End If
        Return ctrl
    End Function

    Protected Overridable Sub DoCheck()
        Me.SpellChecker1.Check(GetActiveControl())
    End Sub
    ''' <summary>
    ''' Passing Nothing makes the dictionary manager load every dictionary without adding any to a
    ''' collection.
    ''' </summary>
    Public Shared Sub PreloadDictionaries()
        PreloadDictionaries(Nothing)
    End Sub
    ''' <summary>
    ''' Adds the current culture's dictionary and its custom dictionary, falling back to the default
    ''' when the current one has none. The default pair is also added when its culture name differs.
    ''' The returned culture is the current or default dictionary's culture, else the first other
    ''' dictionary that loads, else Nothing.
    ''' </summary>
    Private Shared Function PreloadDictionaries(ByVal dict As DictionaryCollection) As Globalization.CultureInfo
        Dim manager As DictionaryManager = WellaBexApp.DictionaryManager
        Dim currentCultureInfo As DictionaryInfo = manager.LoadForCurrentCulture()
        Dim defaultCultureInfo As DictionaryInfo = manager.LoadDefault()
        If currentCultureInfo.Dictionary Is Nothing Then currentCultureInfo = defaultCultureInfo
        Dim result As Globalization.CultureInfo = Nothing
        If currentCultureInfo.Dictionary IsNot Nothing Then
            result = currentCultureInfo.Dictionary.Culture
            If dict IsNot Nothing Then
                dict.Add(currentCultureInfo.Dictionary)
                dict.Add(currentCultureInfo.CustomDictionary)
                If defaultCultureInfo.Dictionary IsNot Nothing AndAlso defaultCultureInfo.Dictionary.Culture.Name <> currentCultureInfo.Dictionary.Culture.Name Then
                    dict.Add(defaultCultureInfo.Dictionary)
                    dict.Add(defaultCultureInfo.CustomDictionary)
                End If
            End If
        End If

        ' Load other dictionaries
        For Each culture As Globalization.CultureInfo In manager.EnumerateDictionaryCultures()
            If currentCultureInfo.Dictionary Is Nothing OrElse currentCultureInfo.Dictionary.Culture.Name <> culture.Name Then
                Dim dictinfo As DictionaryInfo = manager.LoadDictionary(culture)
                If dictinfo.Dictionary IsNot Nothing Then
                    If result Is Nothing Then result = dictinfo.Dictionary.Culture
                    If dict IsNot Nothing Then
                        dict.Add(dictinfo.Dictionary)
                        dict.Add(dictinfo.CustomDictionary)
                    End If
                End If
            End If
        Next culture
        Return result
    End Function

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        Try
            ' The culture from the dictionaries wins; the thread culture is used only when no
            ' dictionary loaded.
            Dim currentCulture As Globalization.CultureInfo = PreloadDictionaries(SpellChecker1.Dictionaries)
            If currentCulture Is Nothing Then currentCulture = Threading.Thread.CurrentThread.CurrentCulture
            SpellChecker1.Culture = currentCulture
            Me.SpellCheckerCulture = currentCulture
            ' Auto-detection is turned off so the culture set just above is not replaced by one
            ' guessed from the text.
            RichEditControl1.Options.SpellChecker.AutoDetectDocumentCulture = False
            SpellChecker1.SpellCheckMode = SpellCheckMode.OnDemand
            DoCheck()
        Catch ex As Exception
            GCF.LogService.Log(ex, "")
        End Try
    End Sub

    Public Sub RunSpellCheck()
        SpellChecker1.Check(RichEditControl1)
    End Sub

    Friend Property SpellCheckerCulture() As Globalization.CultureInfo
        Get
            Dim checker As ISpellChecker = RichEditControl1.SpellChecker
            If checker Is Nothing Then Return Nothing
            Return checker.Culture
        End Get
        Set(ByVal value As Globalization.CultureInfo)
            ' The check compares references, so an equal but different CultureInfo instance is
            ' still assigned.
            If RichEditControl1.SpellChecker Is Nothing OrElse RichEditControl1.SpellChecker.Culture IsNot value Then
                Me.SpellChecker1.Culture = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Each culture is listed once, in the order its first dictionary appears.
    ''' </summary>
    Friend Function GetSupportedCultures() As IEnumerable(Of Globalization.CultureInfo)
        Dim cultures As List(Of Globalization.CultureInfo) = New List(Of Globalization.CultureInfo)()
        For Each dictionary As ISpellCheckerDictionary In Me.SpellChecker1.Dictionaries
            If Not cultures.Contains(dictionary.Culture) Then
                cultures.Add(dictionary.Culture)
            End If
        Next dictionary
        Return cultures
    End Function
    ''' <summary>
    ''' Matches a base64 data URI prefix and captures the image extension, e.g.
    ''' "data:image/png;base64," gives e = "png". The match length marks where the base64 payload
    ''' starts.
    ''' </summary>
    Private Shared ReadOnly regexInline As New Regex("^data:image/(?<e>\w+);base64,", RegexOptions.IgnoreCase)
    ''' <summary>
    ''' Captures the src value of each img tag as group u, so it can be replaced in place.
    ''' </summary>
    Private Shared ReadOnly regexGetImages As New Regex("<img\s+[^>]*src\s*=[""']?(?<u>[^(""'\s)]*)[""']?.*?>")

    ''' <summary>
    ''' The style removes paragraph and list margins, so new documents start without extra spacing.
    ''' </summary>
    Private Const DefaultHtml As String = "<html><head><title></title><style type=""text/css"">p{margin:0;}ul,ol,li{margin-top:0; margin-bottom:0; margin-right:0; padding:0;}</style></head><body></body></html>"


    Private Sub NewDocument()
        NewDocument(DefaultHtml)
    End Sub

    Public Sub InsertText(ByVal text As String)
        RichEditControl1.Document.InsertText(RichEditControl1.Document.CaretPosition, text)
    End Sub

    ''' <summary>
    ''' The image list is built first and handed to UriProvider, so the src values in the exported
    ''' HTML name the same files as hiData.Images. With EmbedImages off, the exporter asks the
    ''' provider for every image URI.
    ''' </summary>
    Public Function ResolveHtml() As BusinessLayer.HtmlAndImageData
        Dim hiData As BusinessLayer.HtmlAndImageData
        hiData.Images = GetImages.ToArray
        Dim exporterOptions As New HtmlDocumentExporterOptions()
        exporterOptions.CssPropertiesExportType = CssPropertiesExportType.Inline
        exporterOptions.EmbedImages = False
        Dim html As String = RichEditControl1.Document.GetHtmlText(RichEditControl1.Document.Range, New UriProvider(hiData.Images), exporterOptions)
        hiData.Html = html
        hiData.PlainText = RichEditControl1.Document.Text
        Return hiData
    End Function

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property HtmlText() As String
        Get
            Dim exporterOptions As New HtmlDocumentExporterOptions()
            exporterOptions.CssPropertiesExportType = CssPropertiesExportType.Inline
            ' With EmbedImages on, images are written into the HTML itself and no URI provider is
            ' needed.
            exporterOptions.EmbedImages = True
            Return RichEditControl1.Document.GetHtmlText(RichEditControl1.Document.Range, Nothing, exporterOptions)
        End Get
        Set(value As String)
            RichEditControl1.Document.HtmlText = value
        End Set
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property BodyHtml() As String
        Get
            ' Example: for "<html><body>Hi</body></html>", idxStart is 6, idxEnd is 14, 14 > 12,
            ' so Substring(12, 2) returns "Hi". If the tags are not found, the whole HTML is
            ' returned.
            Dim html As String = Me.HtmlText
            Dim idxStart As Integer = html.IndexOf("<body>", StringComparison.InvariantCultureIgnoreCase)
            If idxStart > 0 Then
                Dim idxEnd As Integer = html.LastIndexOf("</body>")
                If idxEnd > idxStart + "<body>".Length Then
                    html = html.Substring(idxStart + "<body>".Length, idxEnd - idxStart - "<body>".Length)
                End If
            End If
            Return html
        End Get
        Set(value As String)
            ' The setter replaces the whole document HTML; it does not wrap the value in the
            ' existing body.
            RichEditControl1.Document.HtmlText = value
        End Set
    End Property

    Public Sub NewDocument(ByVal strHtml As String)
        RichEditControl1.HtmlText = strHtml
    End Sub

    Public ReadOnly Property BodyText() As String
        Get
            Return RichEditControl1.Text
        End Get
    End Property
    ''' <summary>
    ''' Rewrites html through the ByRef parameter and returns the images found. idxCount is captured
    ''' by the lambda, so numbering continues from one match to the next.
    ''' </summary>
    Public Shared Function ParseImageData(ByRef html As String) As ImageData()
        Dim idxCount As Integer = 0
        Dim l As List(Of ImageData) = New List(Of ImageData)()
        Dim replacedHtml As String = regexGetImages.Replace(html, Function(m) ReplaceImageRegex(m, l, idxCount))
        html = replacedHtml
        Return l.ToArray()
    End Function

    Private Shared Function ReplaceImageRegex(ByVal match As Match, ByVal l As List(Of ImageData), ByRef idx As Integer) As String
        Dim t As String = match.Value
        Dim g As System.Text.RegularExpressions.Group = match.Groups("u")
        Dim img As ImageData? = GetImageData(g.Value, idx)
        If img.HasValue Then
            l.Add(img.Value)
            ' The group index is relative to the whole input, so it is moved to be relative to the
            ' matched tag before the src text is replaced.
            Dim offset As Integer = g.Index - match.Index ' local index
            If String.IsNullOrEmpty(img.Value.FileName) AndAlso Not String.IsNullOrEmpty(img.Value.FilePath) Then
                Return t.Remove(offset, g.Length).Insert(offset, EmailContactsModule.FormatFileUri(img.Value.FilePath))
            End If
            Return t.Remove(offset, g.Length).Insert(offset, "file:///" & img.Value.FileName)
        Else
            Return t
        End If
    End Function

    ''' <summary>
    ''' Set once per process and shared by every editor, so generated names from different calls
    ''' share this prefix and differ only by index.
    ''' </summary>
    Private Shared imageRndPrefix As String

    Private Shared Function CreateImageData(ByVal imageContent As Byte(), ByVal imageExtension As String, ByRef idxCount As Integer) As ImageData
        If String.IsNullOrEmpty(imageRndPrefix) Then
            imageRndPrefix = "image" + Guid.NewGuid.ToString("n")
        End If
        ' Example: with idxCount 0 and extension ".png", the name is the prefix followed by
        ' "0.png", and idxCount becomes 1. Only generated images consume an index.
        Dim data As ImageData = New ImageData() With {.FileName = String.Format(imageRndPrefix + "{0}.{1}", idxCount, imageExtension.Trim("."c)), .FileBytes = imageContent}
        idxCount += 1
        Return data
    End Function

    Private Shared Function GetImageData(ByVal img As OfficeImage, ByRef idxCount As Integer) As ImageData?
        ' The image's own URI is tried first; only when it yields nothing is the loaded picture
        ' re-encoded as PNG. Encoding errors leave the result as Nothing.
        Dim iData As ImageData? = GetImageData(img.Uri, idxCount)
        If Not iData.HasValue AndAlso img.IsLoaded Then
            Try
                Dim imgBytes As Byte() = img.GetImageBytesSafe(OfficeImageFormat.Png)
                If imgBytes IsNot Nothing AndAlso imgBytes.Length > 0 Then
                    iData = CreateImageData(imgBytes, "png", idxCount)
                End If
            Catch ex As Exception

            End Try
        End If
        Return iData
    End Function

    Private Shared Function GetImageData(ByVal tUri As String, ByRef idxCount As Integer) As ImageData?
        Dim image As ImageData? = Nothing
        If Not String.IsNullOrEmpty(tUri) Then
            Dim m As Match = regexInline.Match(tUri)
            ' Data URIs return here whether or not decoding succeeded. A bad base64 payload gives
            ' Nothing and is not treated as a file path.
            If m.Success Then
                Try
                    image = CreateImageData(Convert.FromBase64String(tUri.Substring(m.Length)), m.Groups("e").Value, idxCount)
                Catch ex As Exception
                End Try
                Return image
            End If
            Try
                Dim parsedUri As Uri = Nothing
                If Uri.TryCreate(tUri, UriKind.Absolute, parsedUri) Then
                    ' Only file and UNC URIs that exist on disk are read; other schemes return
                    ' Nothing. These entries get FilePath but no FileName.
                    If parsedUri.IsFile OrElse parsedUri.IsUnc Then
                        Dim localPath As String = parsedUri.LocalPath
                        If File.Exists(localPath) Then
                            Dim i As New ImageData() With {.FilePath = localPath}
                            i.FileBytes = FileServices.ReadAllBytes(localPath)
                            image = i
                        End If
                    End If
                End If
            Catch ex As Exception
            End Try
        End If
        Return image
    End Function
    ''' <summary>
    ''' Each document image is converted independently, and images that produce no data are left
    ''' out. The shared idxCount keeps generated names distinct within one call.
    ''' </summary>
    Public Function GetImages() As IEnumerable(Of ImageData)
        Dim idxCount As Integer = 0
        Dim l As List(Of ImageData) = New List(Of ImageData)()
        Dim imgs As DocumentImageCollection = RichEditControl1.Document.Images
        For Each img As DocumentImage In imgs
            Dim image As ImageData? = GetImageData(img.Image, idxCount)
            If image.HasValue Then
                l.Add(image.Value)
            End If
        Next
        Return l
    End Function

    ''' <summary>
    ''' Supplies image and CSS URIs to the HTML exporter, preferring images already collected so
    ''' that exported src values match them.
    ''' </summary>
    Public Class UriProvider : Implements IUriProvider
        Private idxCount As Integer
        Private images As New List(Of ImageData)()

        Public Function CreateCssUri(ByVal rootUri As String, ByVal styleText As String, ByVal relativeUri As String) As String Implements IUriProvider.CreateCssUri
            Return Combine(rootUri, relativeUri).ToString()
        End Function

        Private Shared Function Combine(ByVal rootUri As String, ByVal relativeUri As String) As Uri
            Dim baseUri As Uri = New Uri(rootUri, UriKind.Absolute)
            Return New Uri(baseUri, relativeUri)
        End Function

        ''' <summary>
        ''' Numbering starts at the seeded count, which is never below the number of indices
        ''' GetImages used, so new generated names do not repeat seeded ones.
        ''' </summary>
        Public Sub New(ByVal images As IEnumerable(Of ImageData))
            For Each img As ImageData In images
                Me.images.Add(img)
            Next
            idxCount = Me.images.Count
        End Sub

        Public Function CreateImageUri(ByVal rootUri As String, ByVal image As OfficeImage, ByVal relativeUri As String) As String Implements IUriProvider.CreateImageUri
            Dim resultUri As Uri = Nothing
            ' This converts the image again, which consumes a new index even if a seeded entry is
            ' matched below.
            Dim iData As ImageData? = GetImageData(image, idxCount)
            If iData.HasValue Then
                Dim imgData As ImageData = iData.Value
                If iData.Value.FileBytes IsNot Nothing Then
                    ' Compares bytes one by one against seeded images of equal length, and reuses
                    ' the first identical one so its existing name or path is emitted.
                    For Each i As ImageData In Me.images
                        If i.FileBytes IsNot Nothing AndAlso i.FileBytes.Length = imgData.FileBytes.Length Then
                            Dim bDiff As Boolean = False
                            For idx As Integer = 0 To i.FileBytes.Length - 1
                                If i.FileBytes(idx) <> imgData.FileBytes(idx) Then
                                    bDiff = True
                                    Exit For
                                End If
                            Next
                            If Not bDiff Then
                                imgData = i
                                Exit For
                            End If
                        End If
                    Next
                End If
                If Not Me.images.Contains(imgData) Then
                    Me.images.Add(imgData)
                End If
                ' A real file path takes priority over a generated name, and both are turned into
                ' file URIs.
                If Not String.IsNullOrEmpty(imgData.FilePath) Then
                    Return EmailContactsModule.FormatFileUri(imgData.FilePath)
                ElseIf Not String.IsNullOrEmpty(imgData.FileName) Then
                    Return EmailContactsModule.FormatFileUri(imgData.FileName)
                End If
            End If
            ' When no image data was produced, the image's own absolute URI is used, then rootUri
            ' combined with relativeUri. If both fail, Nothing is returned.
            If Not String.IsNullOrEmpty(image.Uri) Then
                Uri.TryCreate(image.Uri, UriKind.Absolute, resultUri)
            End If
            If resultUri Is Nothing Then
                Try
                    resultUri = Combine(rootUri, relativeUri)
                Catch
                End Try
                If resultUri Is Nothing Then Return Nothing
            End If
            If resultUri.IsFile Then
                Return EmailContactsModule.FormatFileUri(resultUri)
            End If
            Return resultUri.ToString()
        End Function
    End Class

    Private Sub HtmlDevXRichEditor_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ' Every cached checker except SpellChecker1 is disposed here.
        For Each c As SpellChecker In dictSpellCheckers.Values
            If c IsNot SpellChecker1 Then c.Dispose()
        Next
    End Sub

    Private _notChange As Boolean = False

    Private ReadOnly dictSpellCheckers As New Dictionary(Of String, SpellChecker)
    Private Sub ChangeFontNameItem4_EditValueChanged(sender As Object, e As EventArgs) Handles ChangeFontNameItem4.EditValueChanged
        OnChangeFontName()
    End Sub

    Private Sub ChangeFontSizeItem3_EditValueChanged(sender As Object, e As EventArgs) Handles ChangeFontSizeItem3.EditValueChanged
        OnChangeFontSize()
    End Sub
End Class
