' Feeds the account field list with the visible account columns from the configuration data set.
' Clicks on a field are routed by the field's tag.
Imports System.Windows.Forms


Public Class AccountFieldListViewControl
    Inherits FieldListViewControl

    Sub New()

    End Sub

    Protected Overrides Function GetDetailDescriptors() As CommonData.IDescriptorInfo()
        Return WellaBexApp.ConfigDataSet.GetVisibleAccountColumns()
    End Function

    Friend Overrides Sub FieldViewCtrl_PropertyClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim fieldView As FieldViewControl = CType(sender, FieldViewControl)

        ' The tag holds the field's name. Phone and website fields get their own actions. Name,
        ' any other field and a missing tag all open the current record for editing.
        Select Case CStr(fieldView.Tag)
            Case "Name"
                WellaBexApp.MainForm.EditCurrent()

            Case "CompanyPhone"
                ActOnPhone(fieldView)

            Case "Website"
                ActOnWebsite(fieldView)

            Case Else
                WellaBexApp.MainForm.EditCurrent()

        End Select
    End Sub

End Class
