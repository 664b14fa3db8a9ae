' Feeds the field-list editor base the contact columns that the config data set reports visible.
Imports System.Windows.Forms

Public Class ContactFieldListEditControl
    Inherits FieldListEditControl

    Public Sub New()
    End Sub

    Protected Overrides Function GetDetailFields() As CommonData.IDescriptorInfo()
        Return WellaBexApp.ConfigDataSet.GetVisibleContactColumns
    End Function

End Class
