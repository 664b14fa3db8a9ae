' Reads the default Outlook contacts folder through late-bound COM into a DataTable, and prepares
' the mapping grids and the custom-field combo boxes for imports. OutlookContactsDoWork runs on
' bgContactsWorker, reports progress on a 0 to 1,000,000 scale and polls CancellationPending
' between steps. The value for each table column comes from GetContactProperty, using the field
' name in the matching row of gridContactMapping. Each COM object it acquires is passed to NAR
' before it returns, on the normal, cancelled and error paths alike.
Imports System.ComponentModel
Imports Janus.Windows.EditControls
Imports WellaBex.WinControls.Helpers
Imports WellaBex.WinControls
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData
Imports WellaBex.Utility.Windows
Imports WellaBex.CommonData.MetaData

Partial Public Class ImportForm
    Inherits System.Windows.Forms.Form

    Private Function OutlookContactsDoWork(ByVal table As DataTable) As Boolean

        Dim outlookApp As Object = Nothing
        Dim ns As Object = Nothing
        Dim items As Object = Nothing
        Dim aItem As Object = Nothing

        Try

            ' The first 100,000 of the progress scale covers starting Outlook and logging on, and
            ' the remaining 900,000 is shared across the folder's items.
            Me.bgContactsWorker.ReportProgress(50000)

            Dim contactsFolder As Object
            Dim aProgressStart As Double
            Dim aProgressStep As Double

            '  Get and start Outlook (add a reference to the Outlook 11.0 object
            '  library from the COM tab of the Add References dialog to your
            '  project to avoid TypeOf issues in compiled applications).
            Dim progId As String = "Outlook.Application"
            Dim t As Type = Type.GetTypeFromProgID(progId)
            If t Is Nothing Then
                Throw New Exception("Outlook application not found.")
            End If
            outlookApp = Activator.CreateInstance(t)

            ' Create microsoft Outlook mapi namespace and logon
            ns = outlookApp.GetNamespace("MAPI")
            ns.Logon()

            Me.bgContactsWorker.ReportProgress(100000)

            If Me.bgContactsWorker.CancellationPending Then

                ' Clean up
                NAR(ns)
                NAR(outlookApp)

                Return True

            End If


            ' Get the Contacts folder
            contactsFolder = ns.GetDefaultFolder(10)

            ' Get contacts
            items = contactsFolder.Items

            ' The folder is released at once because only its Items collection is used from here
            ' on.
            Runtime.InteropServices.Marshal.ReleaseComObject(contactsFolder)

            '  Enumerate the Contacts folder.

            aProgressStart = 100000

            ' Example: with 200 items the step is 4,500. The step counts every item, not only
            ' contacts, so a folder holding other items can end below 1,000,000 until the final
            ' report.
            aProgressStep = 900000 / items.Count

            Dim oContacts As New List(Of Contact)

            For Each aItem In items

                If aItem.Class = 40 Then

                    If Me.bgContactsWorker.CancellationPending Then

                        ' Clean up
                        NAR(aItem)
                        NAR(items)
                        NAR(ns)
                        NAR(outlookApp)

                        Return True

                    End If

                    ' Add row to table
                    Dim aRow As DataRow = table.NewRow()

                    For i As Integer = 0 To table.Columns.Count - 1

                        ' Column i takes its field name from mapping grid row i, so the table
                        ' columns must follow the grid row order. A cell holding anything other
                        ' than a string gives an empty field name.
                        Dim fieldObj = Me.gridContactMapping.GetRows()(i).Cells(1).Value
                        Dim fieldName As String = CStr(IIf(
                            TypeOf fieldObj Is String, fieldObj, ""))

                        aRow.Item(i) = GetContactProperty(aItem, fieldName).Trim()

                    Next

                    table.Rows.Add(aRow)

                    If Me.bgContactsWorker.CancellationPending Then

                        ' Clean up
                        NAR(aItem)
                        NAR(items)
                        NAR(ns)
                        NAR(outlookApp)

                        Return True

                    End If

                    aProgressStart += aProgressStep

                    ' The check keeps rounding drift from pushing the reported value past the
                    ' scale's maximum.
                    If aProgressStart <= 1000000 Then

                        Me.bgContactsWorker.ReportProgress(CInt(aProgressStart))

                    End If

                End If

                NAR(aItem)
                ' Clearing the variable keeps the Catch block from passing an already handled item
                ' to NAR a second time.
                aItem = Nothing

            Next

            Me.bgContactsWorker.ReportProgress(1000000)

            ' Clean up
            NAR(items)
            NAR(ns)
            NAR(outlookApp)

            ' False means the run finished. True means it stopped on cancellation or an error.
            Return False

        Catch ex As Exception
            ' Only the references assigned before the failure are handed to NAR.
            If aItem IsNot Nothing Then NAR(aItem)
            If items IsNot Nothing Then NAR(items)
            If ns IsNot Nothing Then NAR(ns)
            If outlookApp IsNot Nothing Then NAR(outlookApp)
            ' As in the Excel readers, the error is shown and the run counts as stopped.
            WellaBexApp.ShowEx(ex)
            Return True
        End Try

    End Function

    Private Sub ExcelMapping()

        Dim withHeaders As Boolean = True

        EnableMappingTableSelect()

        Me.Label5.Text = "Select Sheet:"
        Me.Label6.Text = "Select Sheet:"

        ' Add mapping configuration controls.
        TableMapping()

        ' All six mapping grids are relabelled so their mapping column names Excel fields.
        Me.gridAccountMapping.CurrentTable.Columns("MappingField").Caption = "Excel Field"
        Me.gridContactMapping.CurrentTable.Columns("MappingField").Caption = "Excel Field"
        Me.gridOpportunityMapping.CurrentTable.Columns("MappingField").Caption = "Excel Field"
        Me.gridActivityMapping.CurrentTable.Columns("MappingField").Caption = "Excel Field"
        Me.gridQuotationMapping.CurrentTable.Columns("MappingField").Caption = "Excel Field"
        Me.gridSaleMapping.CurrentTable.Columns("MappingField").Caption = "Excel Field"

    End Sub

    ''' <summary>
    ''' Adds one row to dt for every descriptor, paired with an empty mapping, whatever its type.
    ''' The combo lists "(none)" first, then only the descriptors of the two matched field types,
    ''' with text-type fields ahead of numeric ones.
    ''' </summary>
    Private Shared Sub AddCustomFields(
        ByVal dt As DataTable, ByVal fields As IDescriptors,
        ByVal cmb As UIComboBox, ByVal lbl As System.Windows.Forms.Label)

        cmb.Items.Clear()
        cmb.Items.Add("(none)", Nothing)

        Dim textFields As New List(Of IDescriptorInfo)
        Dim numericFields As New List(Of IDescriptorInfo)

        For Each fld As IDescriptorInfo In fields.AllElements

            dt.Rows.Add(fld.Name, "")

            Select Case UserFieldsHelper.GetDatabaseFieldType(fld)

                Case Is = 131104
                    textFields.Add(fld)

                Case Is = 131072
                    numericFields.Add(fld)

            End Select

        Next

        ' With neither type present, the combo keeps only "(none)" and is disabled together with
        ' its label.
        If textFields.Count = 0 AndAlso numericFields.Count = 0 Then
            cmb.Enabled = False
            lbl.Enabled = False
            Return
        Else
            cmb.Enabled = True
            lbl.Enabled = True
        End If

        For Each fld As IDescriptorInfo In textFields
            cmb.Items.Add(fld)
        Next

        ' The separator appears only when both groups are present. For example, two text fields
        ' and no numeric fields give "(none)" followed by the two text fields, with no separator.
        If textFields.Count > 0 AndAlso numericFields.Count > 0 Then
            cmb.Items.Add("").IsSeparator = True
        End If

        For Each fld As IDescriptorInfo In numericFields
            cmb.Items.Add(fld)
        Next


    End Sub

End Class
