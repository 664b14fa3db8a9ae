' Builds a one-row DataTable describing a single contact or account for reporting. Each public
' function loads the entity by id, collects its name/value pairs and hands them to
' FillExportTable. If the entity is not found, the table comes back with no columns and no rows.
Imports System.Windows.Forms
Imports WellaBex.BusinessLayer

Public Class ReportingDataSetHelper

    Public Shared Function GetDataTableContact(ByVal id As Guid) As DataTable
        Dim result As New DataTable("Contact Details")
        Dim foundContact = Contact.GetContact(id)

        If foundContact IsNot Nothing Then
            Dim values = FieldValueInfo.GetNameValues(foundContact.GetSerializedInfo.CoreInfo).ToArray()
            FillExportTable(result, values)
        End If

        Return result
    End Function

    Public Shared Function GetDataTableAccount(ByVal id As Guid) As DataTable
        Dim result As New DataTable("Account Details")
        Dim foundAccount = Account.GetAccount(id)

        If foundAccount IsNot Nothing Then
            ' The account's own values come first, followed by those from its serialized info;
            ' Union drops any values that compare equal.
            Dim values = FieldValueInfo.GetNameValues(foundAccount).Union(FieldValueInfo.GetNameValues(foundAccount.GetSerializedInfo.Info)).ToArray()
            FillExportTable(result, values)
        End If

        Return result
    End Function

    Private Shared Sub FillExportTable(ByVal dt As DataTable,
                                       ByVal values As FieldValueInfo())
        Dim columns = New Dictionary(Of FieldValueInfo, DataColumn)

        For Each fv As FieldValueInfo In values
            ' A display name already taken by an earlier value is skipped, so the first value with
            ' that name wins; a column that cannot be added is silently skipped as well.
            If Not dt.Columns.Contains(fv.LocalizedDisplayName) Then
                Try
                    Dim col = dt.Columns.Add(fv.LocalizedDisplayName)
                    col.Caption = fv.LocalizedDisplayName
                    col.DataType = fv.DataType
                    columns.Add(fv, col)
                Catch ex As Exception
                End Try
            End If
        Next

        Dim row = dt.NewRow

        For Each kvp In columns
            Dim value = kvp.Key.Value
            ' Null and DBNull values leave the cell at its default, so the row is still added with
            ' those cells empty.
            If value IsNot Nothing AndAlso value IsNot DBNull.Value Then
                row.Item(kvp.Value) = value
            End If
        Next

        dt.Rows.Add(row)
    End Sub

End Class
