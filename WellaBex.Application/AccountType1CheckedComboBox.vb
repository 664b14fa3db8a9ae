' A checked combo box whose drop-down lists the cached account types sorted, each bound by
' AccountTypeId and shown by Name. Both member names are fixed, and assignments to them are
' ignored.
Imports WellaBex.BusinessLayer

Public Class AccountType1CheckedComboBox
    Inherits CheckedComboBox

    Sub New()
    End Sub

    Public Overrides Property ValueMember() As String
        Get
            Return "AccountTypeId"
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    Public Overrides Property DisplayMember() As String
        Get
            Return "Name"
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    Protected Overrides Function GetDropDownDataSource() As System.Array
        Return GlobalCache.Instance.GetAccountTypeList().AsSorted(True).ToArray()
    End Function
End Class
