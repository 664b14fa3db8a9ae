' Checked drop-down listing the contact products from the global cache, sorted through
' AsSorted(True). ValueMember is fixed to ContactProductId and DisplayMember to Name. Their
' setters ignore assignments and the designer does not serialize them, so a form cannot rebind the
' columns.
Imports WellaBex.BusinessLayer
Imports System.ComponentModel


''' <summary>
''' Represents a CheckedComboBox control.
''' </summary>
Public Class ContactType2CheckedComboBox
    Inherits CheckedComboBox

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Overrides Property ValueMember As String
        Get
            Return "ContactProductId"
        End Get
        Set(ByVal value As String)
        End Set
    End Property
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Overrides Property DisplayMember As String
        Get
            Return "Name"
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Protected Overrides Function GetDropDownDataSource() As Array
        Return GlobalCache.Instance.GetContactProductList.AsSorted(True).ToArray
    End Function
End Class
