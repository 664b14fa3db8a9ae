' Carries search criteria, including per-field detail conditions, for business-layer lookups.
' Legacy custom-field values are converted by the descriptor's data type when custom fields are
' not explicit. GetCriteriaByDetails runs one query per detail condition and intersects the
' resulting entity ids. The two subclasses only add list or type/product filter fields.
Imports WellaBex.DataLayer


<Serializable()> _
Public Class FindCriteriaBase
    Inherits FindCriteriaWorker

    Public Sub AddDetailData(Of T As {CommonData.IExtendedField, IDetailData})(ByVal field As T)
        MyBase.AddDetailData(Of T)(field, ConnectionManager.CustomFieldsExplicit)
    End Sub

    Public AsyncOpHost As IAsyncOpHost

    Public SortOrder As ObjectSortOrderBase

    ''' <summary>
    ''' Converts only when custom fields are not explicit and the field's descriptor has a non-blank
    ''' DataType; every other case falls to the base conversion.
    ''' </summary>
    Protected Overrides Function GetLegacyDbValue(ByVal data As String, ByVal fieldId As System.Guid) As String
        If Not ConnectionManager.CustomFieldsExplicit Then
            Dim detType = ""
            If Descriptors IsNot Nothing Then
                Dim detDescriptor = Descriptors.GetItem(fieldId)
                If detDescriptor IsNot Nothing Then
                    detType = detDescriptor.DataType
                End If
            End If
            If Not String.IsNullOrWhiteSpace(detType) Then
                Return UserFieldsHelper.GetDbValue(detType, data)
            End If
        End If

        Return MyBase.GetLegacyDbValue(data, fieldId)
    End Function

    ''' <summary>
    ''' Returns Nothing when there are no detail conditions, which means no filtering, and an empty
    ''' set when nothing matches all of them.
    ''' </summary>
    Public Function GetCriteriaByDetails(tableName As String, fieldDefID As String, fieldEntityID As String) As HashSet(Of System.Guid)
        GetCriteriaByDetails = Nothing

        If DetailDatas IsNot Nothing AndAlso DetailDatas.Any Then
            For Each dd In DetailDatas
                Using cmd = WellaBex.DataLayer.DatabaseHelper.Instance.CreateCommand(False)
                    Dim sqlCrit = GetSqlCriteria(fieldDefID, dd, cmd, "d", "")
                    Dim newIDs As New HashSet(Of Guid)
                    Using rdr = New SafeExclusiveDataReader( _
                        cmd.ExecuteReader("Select " & fieldEntityID & " From " & tableName & " as d Where " & sqlCrit))
                        While rdr.Read
                            Dim id = rdr.GetGuid(0)
                            newIDs.Add(id)
                        End While
                    End Using

                    If GetCriteriaByDetails Is Nothing Then
                        GetCriteriaByDetails = newIDs
                    Else
                        'DetailDatas are ANDed together
                        For Each id In GetCriteriaByDetails.ToArray
                            If Not newIDs.Contains(id) Then
                                GetCriteriaByDetails.Remove(id)
                            End If
                        Next
                    End If

                    ' Once the intersection is empty, no later condition can add ids back, so the
                    ' remaining queries are skipped.
                    If GetCriteriaByDetails.Count = 0 Then Exit For
                End Using
            Next
        End If
    End Function
End Class

<Serializable()> _
Public Class FindCriteriaArray
    Inherits FindCriteriaBase

    Public ListCrit As ListCritBase
End Class

<Serializable()> _
Public Class AdvancedFindCriteriaBase
    Inherits FindCriteriaBase
    Public Types() As Guid
    Public Products() As Guid
End Class
