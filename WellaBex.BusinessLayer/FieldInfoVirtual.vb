' A minimal IFieldInfo built from one Guid, which is returned for both Id and FieldId. Every other
' member returns a fixed default: no type, no drop-down list, sort order 0, enabled.
Option Strict On

Public Structure FieldInfoVirtual
    Implements IFieldInfo

    Private ID As Guid

    Public Sub New(ByVal value As Guid)
        Me.ID = value
    End Sub

    ''' <summary>
    ''' One private property implements both interface members, so Id and FieldId are always equal.
    ''' </summary>
    Private ReadOnly Property FieldID() As Guid Implements IFieldInfo.Id, IFieldInfo.FieldId
        Get
            Return Me.ID
        End Get
    End Property

    Private ReadOnly Property FieldType() As String Implements IFieldInfo.FieldType
        Get
            Return Nothing
        End Get
    End Property
    Public Function GetDropDownValueList() As String() Implements IFieldInfo.GetDropDownValueList
        Return Nothing
    End Function
    Public ReadOnly Property SortOrder() As Integer Implements IFieldInfo.SortOrder
        Get
            Return 0
        End Get
    End Property
    Public ReadOnly Property Enabled() As Boolean Implements IFieldInfo.Enabled
        Get
            Return True
        End Get
    End Property
End Structure
