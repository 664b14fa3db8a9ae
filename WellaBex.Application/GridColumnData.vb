Partial Public Structure GridColumnData

    ''' <summary>
    ''' An extra column keyed by key and shown under caption. A column whose source is disabled is hidden like an
    ''' explicitly hidden one. dataType and width are not kept: extra columns are always made as text columns of
    ''' the grid's default width (see the grid adapters' CreateExtraColumn).
    ''' </summary>
    Public Shared Function Create(ByVal caption As String, ByVal key As String, ByVal dataType As Type, ByVal hidden As Boolean, ByVal width As Integer, ByVal enabled As Boolean) As GridColumnData
        Return New GridColumnData(key, New FieldCaption(key, caption)) With {.Hidden = hidden OrElse Not enabled}
    End Function

End Structure
