Imports Csla
Imports WellaBex.CommonData
Imports WellaBex.DataLayer

Partial Public MustInherit Class ClarityObjectCsla(Of T As {ICslaTransition, BusinessBase(Of T)})

    ''' <summary>
    ''' In native custom-field mode the detail values are columns of the object's own table (as
    ''' DatabaseHelper.ReadExtendedFields reads them): writes each detail value into the column of
    ''' its field name, in the row whose pkFieldName is the object's id.
    ''' </summary>
    Protected Sub UpdateExtensionTable(ByVal tableName As String, ByVal pkFieldName As String)
        Dim details As IEnumerable(Of IBusinessDetailData) = GetDetails()
        If details Is Nothing Then Return
        Dim fields As List(Of IExtendedField) = details.OfType(Of IExtendedField)().Where(Function(f) f.FieldInfo IsNot Nothing).ToList()
        If fields.Count = 0 Then Return
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            cmd.AddParameter("@id", Id)
            Dim sets As New List(Of String)
            For i As Integer = 0 To fields.Count - 1
                sets.Add(String.Format("{0}=@v{1}", DatabaseHelper.EscapeObjectName(fields(i).FieldInfo.Name), i))
                cmd.AddParameter("@v" & i, If(fields(i).UntypedValue, DBNull.Value))
            Next
            Dim succeeded As Boolean
            cmd.ExecuteNonQuery(String.Format("UPDATE {0} SET {1} WHERE {2}=@id", tableName, String.Join(",", sets), pkFieldName), CommandType.Text, succeeded)
        End Using
    End Sub

End Class
