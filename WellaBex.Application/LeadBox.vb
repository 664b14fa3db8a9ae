' Shows a linked lead's name in a text box, or a combo of unlinked lead sources when the lead is
' cleared, not active or the user clicks the unlink link. Setting Value resolves the id through
' the global cache and then calls ShowUnlink. ShowUnlink decides which of the text box, combo and
' link are visible, and whether reads of Value come from the combo. The unlinked sources are
' fetched once per instance and reused on later calls.
Imports System.ComponentModel

Public Class LeadBox

#Region " Properties "
    Private _leadID As Guid

    <DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <Bindable(True)> _
    <Browsable(False)> _
    Public Property Value() As Guid
        Get
            ' In combo mode the user's combo choice, not the stored id, is the value.
            If useComboValue Then
                Return cmbValue.SelectedId
            Else
                Return _leadID
            End If
        End Get
        Set(ByVal value As Guid)
            Try
                If _leadID <> value Then
                    _leadID = value
                End If

                ' In the designer only the id is stored, with no cache lookup or UI change.
                If UIUtils.IsDevStudio Then Exit Property

                If value = Guid.Empty Then
                    txtLead.Text = String.Empty
                    ShowUnlink(True)
                Else
                    Dim objLead As WellaBex.BusinessLayer.Lead = _
                            BusinessLayer.GlobalCache.Instance.FetchActiveLead(value, False)

                    If objLead IsNot Nothing Then
                        txtLead.Text = objLead.Name
                        ' A lead that is found but is not in the Active view mode starts in combo
                        ' mode, with its own name offered as the first combo item.
                        ShowUnlink(objLead.LeadViewModeID <> BusinessLayer.Leads.ViewModeID.Active)
                    Else
                        ' An id the cache cannot resolve is dropped, so the stored id becomes
                        ' Guid.Empty.
                        _leadID = Guid.Empty
                        txtLead.Text = String.Empty
                        ShowUnlink(True)
                    End If
                End If
            Catch ex As Exception
                Throw
            End Try
        End Set
    End Property
#End Region

    Public Sub New()
        InitializeComponent()
    End Sub


    Private Sub ShowUnlink(ByVal unlinked As Boolean)
        If Not initUnlink Then
            initUnlink = True
            unlinkSources = _
                    WellaBex.BusinessLayer.GlobalCache.Instance.GetUnlinkedLeadSources.ToList

            ' With no unlinked sources the control stays a plain text box across its full width,
            ' enabled only while a lead is set.
            If Not unlinkSources.Any Then
                noUnlink = True
                txtLead.Left = 0
                txtLead.Width = Me.Width
                txtLead.Enabled = (Value <> Guid.Empty)
            End If
        End If

        If Not noUnlink Then
                ' Copying the cached sources keeps the inserted current lead out of the shared
                ' list.
                Dim unlinkItems As List(Of NameWithId) = New List(Of NameWithId)(unlinkSources)
                Dim itemValue As NameWithId = _
                     New NameWithId With {.Id = _leadID, .Name = txtLead.Text}
                ' The current lead goes in front unless it is already one of the sources, and it
                ' is then preselected.
                If Not unlinkItems.Any(Function(x) x.Id = _leadID) Then
                    If unlinkItems.Count > 0 Then
                        unlinkItems.Insert(0, itemValue)
                    Else
                        unlinkItems.Add(itemValue)
                    End If
                End If
                cmbValue.Items = unlinkItems.ToArray
                cmbValue.SelectedId = itemValue.Id
        End If

        ' Example: with noUnlink set, showLead is true, so useComboValue is false, the combo and
        ' link are hidden, and only the text box shows.
        If noUnlink Then unlinked = False
        Dim showLead As Boolean = (noUnlink OrElse Not Enabled)

        useComboValue = (unlinked AndAlso Not showLead)
        cmbValue.Visible = (unlinked AndAlso Not showLead)
        lnkUnlink.Visible = (Not unlinked AndAlso Not showLead)
        txtLead.Visible = (Not unlinked OrElse showLead)
    End Sub
    ''' <summary>
    ''' Chooses whether the Value getter reads the combo or the stored id.
    ''' </summary>
    Private useComboValue As Boolean

    ''' <summary>
    ''' Set on the first ShowUnlink call so the sources are fetched only once.
    ''' </summary>
    Private initUnlink As Boolean
    Private noUnlink As Boolean
    Private unlinkSources As List(Of NameWithId)
    Private Sub lnkUnlink_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkUnlink.LinkClicked
        ' Switches from the linked view to the combo of unlinked sources.
        ShowUnlink(True)
    End Sub
End Class
