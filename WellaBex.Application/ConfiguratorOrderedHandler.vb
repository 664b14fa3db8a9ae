' Walks grid rows and yields each row's bound object as an IOrderedEditableDetail, converting
' custom-field monikers through ReflectAsField.
Imports WellaBex.BusinessLayer

Partial Public Class ConfiguratorOrderedHandler

    Public Iterator Function GetEnumerator(ByVal collection As IEnumerable(Of Janus.Windows.GridEX.GridEXRow)) As IEnumerable(Of IOrderedEditableDetail)
        ' Passing Nothing means every data row of the grid is enumerated.
        If collection Is Nothing Then
            collection = _grid.GetDataRows
        End If

        For Each it As Janus.Windows.GridEX.GridEXRow In collection
            Dim dr As Object = it.DataRow
            Dim bdt As IOrderedEditableDetail = TryCast(dr, IOrderedEditableDetail)
            If bdt Is Nothing Then
                Dim moni As ICustomFieldMoniker = TryCast(dr, ICustomFieldMoniker)
                If moni IsNot Nothing Then
                    bdt = moni.ReflectAsField
                End If
            End If
            ' Nothing is yielded when the row object matches neither type, so callers must check
            ' each item.
            Yield (bdt)
        Next

    End Function

End Class
