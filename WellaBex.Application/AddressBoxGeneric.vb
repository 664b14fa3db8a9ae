Imports WellaBex.BusinessLayer

'Address box with zip / city / state / country
Partial Public Class AddressBoxGeneric
    Implements IHasDefaultAddress

    ''' <summary>
    ''' Get IEnumerator for all contained controls.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property AllControls() As IEnumerable(Of Control)
        <System.Diagnostics.DebuggerStepThrough()> _
        Get
            Return TableLayoutPanel1.Controls.Cast(Of Control)()
        End Get
    End Property

    ''' <summary>
    ''' Gets or sets the margin around all the child controls.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>This replaces the default margin property</remarks>
    <System.ComponentModel.DefaultValue(GetType(Padding), "3,3,3,3")> _
    Public Property ControlMargin() As Padding
        Get
            Return _controlMargin
        End Get
        Set(ByVal value As Padding)
            _controlMargin = value
            ' Only direct children of TableLayoutPanel1 get this margin; the controls inside
            ' TableLayoutPanel2 keep theirs, and the resize handler later overwrites the top.
            For Each ctl As Control In AllControls
                ctl.Margin = value
            Next
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the width of the captions of each row. This sets the width of the first column of the table.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.DefaultValue(60)> _
    Public Property CaptionsWidth() As Integer
        Get
            Return CInt(TableLayoutPanel1.ColumnStyles.Item(0).Width)
        End Get
        Set(ByVal value As Integer)
            TableLayoutPanel1.ColumnStyles.Item(0).Width = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the gap between the captions and the input controls.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.DefaultValue(10)> _
    Public Property CaptionsGap() As Integer
        Get
            Return CInt(TableLayoutPanel1.ColumnStyles.Item(1).Width)
        End Get
        Set(ByVal value As Integer)
            TableLayoutPanel1.ColumnStyles.Item(1).Width = value
        End Set
    End Property


#Region " IHasDefaultAddress implementation "


    Public Property DefaultAddress() As BusinessLayer.ContactAddress Implements IHasDefaultAddress.DefaultAddress
        Get
            Dim addr As New ContactAddress
            addr.Address1 = txtAddress1.Text
            addr.Address2 = txtAddress2.Text
            addr.City = txtCity.Text
            addr.Country = CountrySelector.Code
            addr.CountryName = CountrySelector.Text
            addr.State = cmbProvince.SelectedCode
            ' State codes longer than 32 characters are cut to their first 32, so a 40-character
            ' code comes back as characters 0 to 31; a null state is passed through unchanged.
            If addr.State IsNot Nothing AndAlso addr.State.Length > 32 Then addr.State = addr.State.Substring(0, 32)
            addr.Zip = txtZip.Text
            Return addr
        End Get
        Set(ByVal value As BusinessLayer.ContactAddress)
            ' The setter reads every member of value, so value must not be Nothing.
            txtAddress1.Text = value.Address1
            txtAddress2.Text = value.Address2
            txtCity.Text = value.City
            CountrySelector.Code = value.Country
            ' An empty or null name leaves the selector's text as it is after the code was set.
            If Not String.IsNullOrEmpty(value.CountryName) Then CountrySelector.Text = value.CountryName
            ' The state is set after the country because a country change can reload the province
            ' list and clear the state in cmbCountry_ValueChanged, which would discard a state set
            ' earlier.
            cmbProvince.SelectedCode = value.State
            txtZip.Text = value.Zip

        End Set
    End Property

    ''' <summary>
    ''' Need to trigger revalidation of address, since changing any address member can change other members.
    ''' For example setting a different zip in the USA will change the state and city.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtAddress1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAddress1.Validated, txtAddress2.Validated, txtCity.Validated, txtZip.Validated, cmbProvince.Validated
        ' Validate(False) validates regardless of AutoValidate, and OnValidated then raises this
        ' control's own Validated event for anyone subscribed to it.
        Me.Validate(False)
        'Someone may be hooked to us though, so generate that event
        Me.OnValidated(EventArgs.Empty)
    End Sub

#End Region

#Region " Overrides "

    ''' <summary>
    ''' Gets or sets alignment of labels.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.DefaultValue(GetType(ContentAlignment), "TopRight")> _
    Public Overloads Property TextAlign() As ContentAlignment
        Get
            Return Me.defAlign
        End Get
        Set(ByVal value As ContentAlignment)
            Me.defAlign = value
            LabelAddress.TextAlign = Me.defAlign
            LabelAddress2.TextAlign = Me.defAlign
            LabelCity.TextAlign = Me.defAlign
            LabelCountry.TextAlign = Me.defAlign
            LabelState.TextAlign = Me.defAlign
            LabelZip.TextAlign = Me.defAlign
        End Set
    End Property

#End Region

    Private _controlMargin As Padding

    Private defAlign As ContentAlignment

    Private Sub cmbCountry_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CountrySelector.ValueChanged
        Try
            'Set country of province combo, so it can load provinces
            'Reload codes in provinces.
            'make sure we are selecting the correct province if any. State changes 
            'when the country changes.
            Dim stateCode As String = cmbProvince.SelectedCode
            ' The previous country is captured before CountryCode changes, so a country being
            ' cleared can be told apart from one that was never set.
            Dim oldCountryCode As String = cmbProvince.CountryCode
            cmbProvince.CountryCode = CountrySelector.Code
            ' FillItems runs before IsMatch is read, so the match is tested against the new
            ' country's provinces.
            cmbProvince.FillItems()

            Dim bClearStateAndProvince As Boolean = False
            ' Clearing a previously chosen country clears the state unless it still matches an
            ' item.
            If String.IsNullOrEmpty(CountrySelector.Code) AndAlso Not String.IsNullOrEmpty(oldCountryCode) AndAlso Not String.IsNullOrEmpty(stateCode) Then
                'only if not custom state/prov from before. If state and province are leftover from previous selections, we still have an issue.
                'Ignore if custom entry in province, cmbProvince.IsMatch = False
                If Not cmbProvince.IsMatch Then
                    bClearStateAndProvince = True
                End If
            End If
            ' With a country selected, province text that matches none of its provinces is treated
            ' as stale and cleared.
            If Not String.IsNullOrEmpty(CountrySelector.Code) AndAlso Not cmbProvince.IsMatch AndAlso Not String.IsNullOrEmpty(cmbProvince.Text) Then
                bClearStateAndProvince = True
            End If
            If bClearStateAndProvince Then
                'Force any bindings to update from the controls, only those related to country
                For index As Integer = 0 To CountrySelector.DataBindings.Count - 1
                    ' Bindings are written in order: country first, then the cleared province,
                    ' then this control's own bindings.
                    CountrySelector.DataBindings.Item(index).WriteValue()
                Next

                ' Both code and text are cleared, since free text could otherwise remain.
                cmbProvince.SelectedCode = ""
                cmbProvince.Text = ""
                'Force any bindings to update from the controls, only those related to state

                For index As Integer = 0 To cmbProvince.DataBindings.Count - 1
                    cmbProvince.DataBindings.Item(index).WriteValue()
                Next
                For index As Integer = 0 To Me.DataBindings.Count - 1
                    Me.DataBindings.Item(index).WriteValue()
                Next
            End If
        Catch ex As Exception
            ' Errors are shown instead of propagated, which leaves the state as far as it got.
            WellaBexApp.ShowEx(ex)

        End Try


    End Sub

    Private Sub LabelCountry_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelCountry.Click
        'Expand tree, combo drop down etc. to show the selected country
        CountrySelector.ShowCode()
    End Sub


    ''' <summary>
    ''' Returns control in the edit/input row of the control, such as the email address box. Even though layout changed from a table to flow layout, kept this name.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.Diagnostics.DebuggerStepThrough()> _
    Public Function GetInputControls() As IEnumerable(Of Control)
        Return TableLayoutPanel1.Controls.OfType(Of Control)()
    End Function

    Private Sub TableLayoutPanel1_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TableLayoutPanel1.Resize
        ' Five rows of 20% each give one row height; at 135 pixels a row is 27, so a 20-pixel box
        ' gets (27 - 20) / 2 = 3.5, which CInt rounds to 4.
        Dim k As Double = TableLayoutPanel1.Height / 5
        For Each ctrl As Control In GetInputControls()
            Dim m As Padding = ctrl.Margin
            Dim newTop As Integer = CInt((k - ctrl.Height) / 2)
            ' Only assigning when the value differs avoids an extra layout pass for each control
            ' on every resize.
            If m.Top <> newTop Then
                m.Top = newTop
                ctrl.Margin = m
            End If
        Next
    End Sub
End Class
