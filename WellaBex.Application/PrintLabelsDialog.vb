Imports WellaBex.BusinessLayer

Public Class PrintLabelsDialog

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

    End Sub

    Public Shadows Function Init(ByVal fileNames As String()) As Boolean
        cmbTemplate.Items.Clear()
        cmbTemplate.Items.Add(My.Resources.DefaultItemSelection)
        cmbTemplate.SelectedIndex = 0
        If Not fileNames Is Nothing Then
            Array.Sort(fileNames, StringComparer.InvariantCultureIgnoreCase)
            For Each fileName In fileNames
                cmbTemplate.Items.Add(fileName)
            Next
        End If
        Dim adressTypes = GlobalCache.Instance.GetNamedObjects(Coords.ContactAddressTypeID)
        If adressTypes.Count > 0 Then
            cmbDefaultAddress.Items.Add(My.Resources.DefaultItemSelection, Guid.Empty)
            For Each item In adressTypes
                cmbDefaultAddress.Items.Add(item.Name, item.ID)
            Next
            cmbDefaultAddress.SelectedIndex = 0
            Return True
        End If
        Return False
    End Function

    Public ReadOnly Property TemplateFileName As String
        Get
            If cmbTemplate.SelectedIndex > 0 Then
                Return CStr(cmbTemplate.SelectedItem.Value)
            End If
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property AddressTypeID As Guid
        Get
            If cmbDefaultAddress.Items.Count > 0 AndAlso cmbDefaultAddress.SelectedIndex > 0 Then
                Dim value = cmbDefaultAddress.SelectedValue
                If value Is Nothing Then Return Nothing
                Return value
            Else
                Return Guid.Empty
            End If
        End Get
    End Property

    Public Shared Sub ActOn(contactList As IEnumerable(Of IContactInfo), ctrl As Control)
        Using dlg As New PrintLabelsDialog()
            Dim mmArgs = New LegacyCOM.MailMergeArguments
            Dim frm = ctrl.FindForm()
            Dim allFiles = New List(Of String)
            Dim dirInfo = New IO.DirectoryInfo(LegacyCOM.MailMerge.TemplateFolder)
            For Each fileInfo In dirInfo.EnumerateFiles("*.doc*")
                If fileInfo.Attributes.HasFlag(IO.FileAttributes.Hidden) Then Continue For
                allFiles.Add(fileInfo.Name)
            Next
            If dlg.Init(allFiles.ToArray()) Then
                If dlg.ShowDialog(frm) = System.Windows.Forms.DialogResult.OK Then
                    mmArgs.AddressTypeID = dlg.AddressTypeID
                    mmArgs.FileName = dlg.TemplateFileName
                Else
                    Return
                End If
            End If
            ActionHelper.ShowWait("Please wait...", frm)
            Try
                With New LegacyCOM.MailMerge
                    .PrintLabels(contactList, mmArgs)
                End With
            Catch ex As Exception
                GCF.LogService.ShowEx(ex)
            Finally
                ActionHelper.CloseWait()
            End Try
        End Using
    End Sub

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOk.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Public ReadOnly Property MailMergeArguments As LegacyCOM.MailMergeArguments
        Get
            Dim result = New LegacyCOM.MailMergeArguments
            If cmbDefaultAddress.SelectedIndex > 0 Then
                result.AddressTypeID = cmbDefaultAddress.SelectedValue
            End If
            Return result
        End Get
    End Property
End Class
