' Pairs a link label showing a country name with a combo of country codes loaded from the global
' cache. The combo is shown only when a code is set or the link is clicked. The inCodeSet flag
' lets the Code setter change the combo without raising ValueChanged. User selection and
' validation both raise ValueChanged.
Imports System.Windows.Forms
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData

Public Class CountryCodeSelector

    Private inCodeSet As Boolean
    Public Event ValueChanged As EventHandler

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        If Not UIUtils.IsDesignMode(Me) Then
            For Each country As NamedObject In GlobalCache.Instance.GetNamedObjects(ObjectTypeID.CountryID)
                cmbCountry.Items.Add(country.Code)
            Next
        End If
    End Sub

    Public Overrides Property Text() As String
        Get
            ' Returns Nothing while the label does not yet exist, such as during construction.
            If lblShowCountry Is Nothing Then Return Nothing
            Return lblShowCountry.Text
        End Get
        Set(ByVal value As String)
            lblShowCountry.Text = value
        End Set
    End Property

    Public Property Code() As String
        Get
            Return cmbCountry.Text
        End Get
        Set(ByVal value As String)
            If cmbCountry.Text <> value Then
                inCodeSet = True
                cmbCountry.Text = value
                ' An empty or Nothing code hides the combo and shows the link label instead.
                cmbCountry.Visible = Not String.IsNullOrEmpty(value)
                lblShowCountry.Visible = Not cmbCountry.Visible
                inCodeSet = False
            End If
        End Set
    End Property

    Private Sub cmbCountry_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbCountry.Validated
        RaiseEvent ValueChanged(Me, System.EventArgs.Empty)
    End Sub

    Private Sub cmbCountry_SelectedItemChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbCountry.SelectedItemChanged
        ' Skips the event for changes made by the Code setter.
        If inCodeSet Then Return
        RaiseEvent ValueChanged(Me, EventArgs.Empty)
    End Sub

    Private Sub lblShowCountry_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblShowCountry.LinkClicked
        lblShowCountry.Visible = False
        cmbCountry.Visible = True
    End Sub
End Class
