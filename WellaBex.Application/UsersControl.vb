' Exposes an inner users combo box to callers and collects the non-empty user ids held by its
' items.
Imports WellaBex.BusinessLayer
Imports System.ComponentModel

Public Class UsersControl

#Region " Public methods "

    Friend Function GetAllUserIds() As IEnumerable(Of Guid)

        Dim list As New List(Of Guid)
        For Each item As Janus.Windows.EditControls.UIComboBoxItem In UsersComboBox1.Items
            ' Each item value must be a UserInfo, or DirectCast throws.
            Dim buf As Guid = DirectCast(item.Value, UserInfo).UserId
            ' Items with an empty Guid are skipped, while duplicate ids are kept.
            If buf <> Guid.Empty Then list.Add(buf)
        Next

        Return list

    End Function

#End Region

#Region " Public properties "

    ''' <summary>
    ''' These attributes hide the property from the designer's property grid and keep it out of
    ''' generated form code.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property InnerCombo() As UsersComboBox
        Get
            Return UsersComboBox1
        End Get
    End Property

#End Region

End Class
