' Displays one labelled field as a caption link beside a value, sized to fit both texts. Setting
' Value formats the data through UserFieldsHelper and shows it as a label or, for "Link" fields,
' as a clickable link. It can also hide an empty row unless the main form shows all detail fields.
' While the bound IDetailData is loading, a timer re-reads the binding. Text changes and resizes
' recompute the caption column width and the row height. Clicking the value swaps in a selected
' text box, and clicking the caption raises PropertyClicked.
Option Explicit On
Imports WellaBex.CommonData
Imports WellaBex.BusinessLayer

Public Class FieldViewControl

    ''' <summary>
    ''' Id, type and format are passed unchanged to UserFieldsHelper.GetViewValue. A type of "Link"
    ''' also switches the display to the link label.
    ''' </summary>
    Private _detailFieldId As Guid
    Private _detailFieldType As String = ""
    Private _detailFieldFormat As String = ""
    ''' <summary>
    ''' Holds the formatted text. The Value getter returns this text, not the object that was
    ''' assigned.
    ''' </summary>
    Private _value As String
    Private _defPropertyName As String


    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Me.Dock = DockStyle.Top
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Property DetailFieldId() As Guid
        Get
            Return _detailFieldId
        End Get
        Set(ByVal Value As Guid)
            _detailFieldId = Value
        End Set
    End Property


    Public Property DetailFieldType() As String
        Get
            Return _detailFieldType
        End Get
        Set(ByVal Value As String)
            _detailFieldType = Value
        End Set
    End Property

    Public Property DetailFieldFormat() As String
        Get
            Return _detailFieldFormat
        End Get
        Set(ByVal Value As String)
            _detailFieldFormat = Value
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <ComponentModel.Browsable(False)> _
    Public Property Value() As Object
        Get
            Return _value
        End Get
        Set(ByVal Value As Object)
            ' Assignments from a non-UI thread are ignored rather than marshalled, so the display
            ' keeps its previous value.
            If Me.InvokeRequired Then Exit Property
            ' Nothing stops polling and clears the label, but it leaves _value, the link text and
            ' the row's visibility as they were.
            If Value Is Nothing Then
                Timer1.Stop()
                Me.lblView.Text = ""
                Exit Property
            End If

            ' While the bound detail data is still loading, the timer keeps re-reading the binding
            ' until the loaded value arrives. Any other kind of value stops polling.
            If TypeOf (Value) Is IDetailData Then
                Timer1.Enabled = CType(Value, IDetailData).IsLoading
            Else
                Timer1.Stop()
            End If

            ' FieldValue goes through its own GetViewValue overload; anything else is formatted
            ' from its ToString text.
            If TypeOf (Value) Is FieldValue Then
                _Value = UserFieldsHelper.GetViewValue( _
                                    _detailFieldType, _
                                    _detailFieldFormat, _
                                    CType(Value, FieldValue), _
                                     _detailFieldId)
            ElseIf Value Is Nothing Then
                _Value = ""
            Else
                _Value = UserFieldsHelper.GetViewValue( _
                                    _detailFieldType, _
                                    _detailFieldFormat, Value.ToString, _detailFieldId)
            End If
            ShowLinkAndValue()

            ' An empty value hides the row only when the main form exists and is not showing all
            ' detail fields; otherwise visibility is left unchanged.
            Dim parForm As MainForm = WellaBexApp.MainForm
            If parForm IsNot Nothing AndAlso Not parForm.ShowAllDetailFields Then
                Me.Visible = Not String.IsNullOrEmpty(_Value)
            End If

            If _detailFieldType = "Link" Then
                lnkValue.Text = _Value
                lblView.Text = ""
            Else
                If String.IsNullOrEmpty(_Value) Then
                    lblView.Text = ""
                Else
                    ' Ampersands are doubled so the label shows them literally rather than as
                    ' mnemonic markers, and lines are joined with commas. For example, "A & B" +
                    ' newline + "C" becomes "A && B, C".
                    lblView.Text = _Value.Replace("&", "&&").Replace(Environment.NewLine, ", ")
                End If
            End If

        End Set
    End Property

    Private Sub ShowLinkAndValue()
        ' The link shows only for Link fields with non-blank text. The value label is always made
        ' visible again, for example after the text box is left.
        lnkValue.Visible = _detailFieldType = "Link" AndAlso Not String.IsNullOrWhiteSpace(_Value)
        lblView.Visible = True
    End Sub

    <ComponentModel.Browsable(True)> _
    Public Property PropertyName() As String
        Get
            ' Returns the displayed caption, which may come from Caption rather than from the
            ' value set here.
            Return Me.LinkLabel1.Text
        End Get
        Set(ByVal Value As String)
            _defPropertyName = Value
            SetCaption()
        End Set
    End Property

    Private Sub SetCaption()
        If String.IsNullOrEmpty(_caption) Then
            Me.LinkLabel1.Text = _defPropertyName
        Else
            LinkLabel1.Text = _caption
        End If
    End Sub
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property Key() As String

    Private _caption As String
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property Caption() As String
        Get
            Return Me.LinkLabel1.Text
        End Get
        Set(ByVal Value As String)
            ' Adds the colon once: "Name" becomes "Name:", while "Name:" stays as it is. An empty
            ' or Nothing caption is stored as is, so SetCaption falls back to PropertyName.
            If Not String.IsNullOrEmpty(Value) AndAlso Not Value.EndsWith(":") Then Value &= ":"
            _caption = Value
            SetCaption()
        End Set
    End Property

    Public Event PropertyClicked As EventHandler

    Private Sub OnPropertyClicked()
        RaiseEvent PropertyClicked(Me, New EventArgs())
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        OnPropertyClicked()
    End Sub

    Public Overrides Function ToString() As String
        ' The caption usually already ends in a colon, so this gives text such as "Name:: Smith".
        Return String.Format("{0}: {1}", Me.LinkLabel1.Text, Me.lblView.Text)
    End Function

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' ReadValue pushes the data-source value through the Value setter again. That setter stops
        ' the timer once IsLoading turns false.
        Dim ctrlBinding As Binding = Me.DataBindings("Value")
        If ctrlBinding Is Nothing Then Exit Sub
        ctrlBinding.ReadValue()
    End Sub

    Private Sub FieldViewControl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        AutoResize()
    End Sub

    Private Sub AutoResize()
        ' Measuring needs a window handle, and a table 10 pixels wide or less leaves too little
        ' room to lay out.
        If Not IsHandleCreated Then Exit Sub
        Dim maxWidth As Integer = TableLayoutPanel1.Width

        If maxWidth <= 10 Then Exit Sub

        Using g As Graphics = Me.CreateGraphics
            Const bufferWidth As Integer = 5

            Dim newColumnWidth As Integer = 0

            'find proper width that allows labels to use minimum height
            Dim maxHeight As Integer = 0
            Dim highestWidths As New List(Of Integer)


            ' For a 210-pixel table, availableWidth is 200, minValueColumnWidth is 20 and the
            ' search step is capped at 5. Caption widths are then tried 5 pixels apart.
            Dim availableWidth = maxWidth - bufferWidth * 2
            Dim minValueColumnWidth As Double = availableWidth / 10 'used to give space to the value column
            Dim maxPropertyColumnWidth As Double = Math.Min(minValueColumnWidth, 5)
            Dim propertyText = LinkLabel1.Text & " :"
            Dim valueText = lblView.Text
            Dim totalLen = propertyText.Length + valueText.Length + 1

            'using the total length of the both texts, calculate the proportional width of the control
            Dim propColumnWidth = propertyText.Length * (availableWidth - minValueColumnWidth * 2) / totalLen


            'find out how much width the property text needs to be displayed vertically in one line with 1 line used and limit it to that
            Dim propMinSize = g.MeasureString(propertyText, LinkLabel1.Font, availableWidth - CInt(minValueColumnWidth))
            ' The proportional estimate is capped at the width the caption needs on a single line.
            ' That one-line height becomes heightLimit, the lowest height reachable.
            If propColumnWidth > propMinSize.Width Then
                propColumnWidth = propMinSize.Width
            End If


            Dim heightLimit As Integer = CInt(Math.Ceiling(propMinSize.Height))

            ' The search runs from the widest to the narrowest caption width. It stays within one
            ' step of the estimate and keeps minValueColumnWidth free for the value. The bounds
            ' are swapped if they cross.
            Dim maxSearchPoint = Math.Min(propMinSize.Width, Math.Min(propColumnWidth + maxPropertyColumnWidth, availableWidth - minValueColumnWidth))
            Dim minSearchPoint = Math.Max(minValueColumnWidth, propColumnWidth - maxPropertyColumnWidth)

            If minSearchPoint > maxSearchPoint Then
                Dim tempMin = minSearchPoint
                minSearchPoint = maxSearchPoint
                maxSearchPoint = tempMin
            End If

            ' A width counts only if the caption fits it and the value fits in the rest. The first
            ' fitting height becomes the best, a lower one replaces it, and a taller one ends the
            ' search.
            For i As Double = maxSearchPoint To minSearchPoint Step -maxPropertyColumnWidth
                Dim propColWidth As Double = i
                Dim sizePropert = g.MeasureString(propertyText, LinkLabel1.Font, CInt(propColWidth) + bufferWidth)
                If sizePropert.Width <= CInt(propColWidth) + bufferWidth Then
                    Dim propHeight As Single = sizePropert.Height

                    Dim valueHeight As Single
                    If String.IsNullOrEmpty(valueText) Then
                        valueHeight = 0
                    Else
                        Dim valLen = Math.Max(availableWidth - CInt(propColWidth) - bufferWidth, bufferWidth * 2)
                        Dim sizeValue = g.MeasureString(valueText, lblView.Font, valLen)
                        ' A value that still fills the whole remaining width has not wrapped to
                        ' fit, so this width is skipped.
                        If sizeValue.Width >= valLen Then
                            Continue For
                        End If
                        valueHeight = sizeValue.Height
                    End If

                    Dim height = CInt(Math.Max(propHeight, valueHeight))

                    If height > 0 Then
                        Dim heightLimited As Boolean = height <= heightLimit
                        ' Eight pixels of padding are added before heights are compared and
                        ' stored.
                        height += 8

                        If maxHeight = 0 OrElse height < maxHeight Then
                            'heigher that takes less width takes precedence, or the first one (initializer)
                            newColumnWidth = propColWidth
                            maxHeight = height
                            highestWidths.Clear()
                        ElseIf height > maxHeight Then
                            'from this point widths become wider and we don't want such options
                            Exit For
                        End If

                        ' Once neither text is taller than the caption's one-line height, no
                        ' narrower width can lower the height further.
                        If heightLimited Then 'we can't find less height
                            Exit For
                        End If


                        If maxHeight = height Then
                            'here we have a series of widths that are equivalent
                            'meaning having the same height but different width
                            'not the same thing as the initializer
                            'we need to find just one equivalent, and any will do
                            ' we may not be able to find an optimum width

                            highestWidths.Add(propColWidth)
                        End If

                    End If
                End If
            Next


            Dim currentHeight As Integer = Me.Height
            With TableLayoutPanel1.ColumnStyles(0)
                Dim colWidth As Single = .Width
                newColumnWidth += bufferWidth
                ' Values are written only when a fit was found and the width or height differs.
                ' Setting Height raises Resize, which runs AutoResize again. For example, a best
                ' width of 95 gives a 100-pixel absolute caption column.
                If maxHeight > 0 AndAlso (Math.Abs(maxHeight - currentHeight) > 0 OrElse Math.Abs(colWidth - newColumnWidth) > 0) Then
                    .SizeType = SizeType.Absolute
                    .Width = newColumnWidth
                    Me.Height = maxHeight
                End If
            End With
        End Using
    End Sub

    ''' <summary>
    ''' Column width and height depend on both texts, so a change to either one needs a new layout.
    ''' </summary>
    Private Sub lblView_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblView.TextChanged
        AutoResize()
    End Sub

    Private Sub LinkLabel1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LinkLabel1.TextChanged
        AutoResize()
    End Sub

    ''' <summary>
    ''' The label is swapped for a text box with its text selected. Newlines still become commas,
    ''' but ampersands are not doubled because a text box shows them literally.
    ''' </summary>
    Private Sub lblView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblView.Click
        If String.IsNullOrEmpty(_Value) Then
            tbView.Text = ""
        Else
            tbView.Text = _Value.Replace(Environment.NewLine, ", ")
        End If

        lblView.Visible = False
        lnkValue.Visible = False
        tbView.Visible = True
        tbView.Focus()
        tbView.SelectAll()
    End Sub

    Private Sub tbView_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbView.Leave
        ' Leaving the text box restores the value label and, for non-blank Link fields, the link.
        tbView.Visible = False
        ShowLinkAndValue()
    End Sub

    Private Sub lnkValue_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkValue.LinkClicked
        ' Blank values are not opened. Any other formatted text is passed to ActionHelper.GotoUrl
        ' along with the hosting form.
        If Not String.IsNullOrWhiteSpace(_Value) Then
            ActionHelper.GotoUrl(_Value, FindForm)
        End If
    End Sub
End Class
