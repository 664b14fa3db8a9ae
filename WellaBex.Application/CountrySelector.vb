' Edits a country through a code combo kept in step with a name selector, cmbCountry, whose
' SelectedCode both sides write. User changes in either combo go through SetCountry or
' cmbCountry_ValueChanged and raise ValueChanged. The Code setter writes both controls and uses
' inCodeSet to keep the handlers from looping back into it. The code combo is shown only while a
' code is set, and hiding it from the setter moves focus to a neighbouring field.
Imports System.Windows.Forms
Imports WellaBex.BusinessLayer
Imports System.ComponentModel
Imports WellaBex.CommonData

Public Class CountrySelector
    Inherits SafeUserControl
    Public Sub New()
        InitializeComponent()
    End Sub
    Private ShowBlankCountry As Boolean = True
    Private inCodeSet As Boolean

    Public Event ValueChanged As EventHandler

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        ' Set before the base OnLoad so it is already in effect when Load handlers run.
        cmbCountry.AllowText = True
        MyBase.OnLoad(e)
        If Not UIUtils.IsDesignMode(Me) Then
            Try
                InitializeComboBox()
            Catch exp As Exception
                ' Errors while filling the list are reported instead of escaping from the form's
                ' load.
                GCF.LogService.ShowEx(exp)
            End Try
        End If
    End Sub

    Private Sub InitializeComboBox()

        If (ShowBlankCountry) Then
            ' Placeholder at index 0; the Code getter maps it to an empty string, and SetCountry
            ' clears it because it is longer than two characters.
            cmbCountryCode.Items.Add("(blank)")
        End If

        ' Only enabled countries that have a code are listed, sorted by Order and then by code
        ' ignoring case, so with equal Order "de" follows "AT".
        For Each country As NamedObject In GlobalCache.Instance.GetNamedObjects(ObjectTypeID.CountryID).Where(Function(x) (x.Enabled AndAlso Not String.IsNullOrWhiteSpace(x.Code))).OrderBy(Function(x) x.Order).ThenBy(Function(x) x.Code.ToUpperInvariant)
            cmbCountryCode.Items.Add(country.Code)
        Next
    End Sub

    
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property Code() As String
        Get

            If (ShowBlankCountry AndAlso cmbCountryCode.SelectedIndex = 0) Then
                Return ""
            Else
                Return cmbCountryCode.Text
            End If
        End Get
        Set(ByVal value As String)
            ' Guards re-entry: if setting cmbCountry.SelectedCode raises its ValueChanged, that
            ' handler's write back to Code returns here.
            If inCodeSet Then Return
            inCodeSet = True


            Dim wasVisible As Boolean = cmbCountryCode.Visible
            cmbCountryCode.Visible = Not String.IsNullOrEmpty(value)
            ' Focus moves only when the combo is being hidden. It goes to the sibling tab stop
            ' with the next higher TabIndex, or else the nearest lower one. With TabIndex 3 and
            ' siblings at 1, 2 and 5, focus goes to 5, or to 2 if there is no 5.
            If wasVisible AndAlso Not cmbCountryCode.Visible Then
                'tab to the field after this one
                If Me.Parent IsNot Nothing Then

                    Dim f = From c As Control In Me.Parent.Controls
                            Where c.CanFocus AndAlso c.TabStop Select c
                    Dim otherField = (From f2 In f Where f2.TabIndex > Me.TabIndex Order By f2.TabIndex).FirstOrDefault
                    If otherField Is Nothing Then
                        'didn't find a later tabindex, so find the nearest earlier one
                        otherField = (From f2 In f Where f2.TabIndex < Me.TabIndex Order By f2.TabIndex Descending).FirstOrDefault
                    End If
                    If otherField IsNot Nothing Then
                        otherField.Focus()
                    End If
                End If
            End If
            If cmbCountryCode.Text <> value Then
                cmbCountryCode.Text = value
            End If

            If cmbCountry.SelectedCode <> value Then
                cmbCountry.SelectedCode = value
            End If

            inCodeSet = False
        End Set

    End Property

    Public Sub ShowCode()

        cmbCountryCode.Visible = True
        cmbCountryCode.Focus()
        cmbCountryCode.DroppedDown = True
    End Sub

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property CountryInfo() As CountryInfo
        Get
            Dim info As New CountryInfo
            With info
                .Code = Code
                .Name = Text
            End With
            Return info
        End Get
        Set(ByVal value As CountryInfo)
            Dim countryInfoTemp As CountryInfo = GlobalCache.Instance.ResolveCountry(value)
            ' Text is set after Code so the resolved name is what cmbCountry keeps, even if
            ' selecting the code altered its text.
            Code = countryInfoTemp.Code
            Text = countryInfoTemp.Name

        End Set
    End Property

    ''' <summary>
    ''' The window caption is never Nothing, though Text may be: Mono's windowing takes the caption from Text.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            If cp.Caption Is Nothing Then cp.Caption = ""
            Return cp
        End Get
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Overrides Property Text() As String
        Get
            If cmbCountry Is Nothing Then Return Nothing
            Dim t As String = cmbCountry.Text
            ' Names longer than 64 characters are cut to their first 64.
            If t IsNot Nothing AndAlso t.Length > 64 Then
                Return t.Substring(0, 64)
            End If
            Return t
        End Get
        Set(ByVal value As String)
            'warning - Don't be tempted to 'trim' the value lest you break the next line of code.
            If cmbCountry.Text <> value Then
                cmbCountry.Text = value
            End If
        End Set
    End Property

    Private Sub SetCountry()
        Dim c As String = cmbCountryCode.Text

        ' Anything longer than two characters, such as the "(blank)" placeholder, counts as no
        ' code.
        If c.Length > 2 Then c = ""
        cmbCountry.SelectedCode = c

        ' Hides the combo directly, without the focus move done in the Code setter.
        cmbCountryCode.Visible = Not String.IsNullOrEmpty(c)
        RaiseEvent ValueChanged(Me, System.EventArgs.Empty)

    End Sub

    Private Sub cmbCountry_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbCountryCode.Validated
        SetCountry()
    End Sub

    Private Sub cmbCountry_SelectedItemChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbCountryCode.SelectedItemChanged
        If inCodeSet Then Return
        SetCountry()
    End Sub
    Private Sub cmbCountry_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbCountry.ValueChanged
        ' Copies the chosen name's code back; while the Code setter is running, this only raises
        ' the event.
        Code = cmbCountry.SelectedCode
        RaiseEvent ValueChanged(Me, EventArgs.Empty)
    End Sub
End Class
