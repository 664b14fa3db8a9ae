' Shows account details through a field list view. Two configuration rows get their captions from
' user-defined field values, both on load and on every UpdateControls call. Each UpdateControls
' call then rebinds the list view and refreshes it.
Option Explicit On

Imports System.Data
Imports System.Windows.Forms
Imports WellaBex.CommonData


Public Class AccountDetailControl
    Inherits DetailControl

    Sub New()
        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

    End Sub

    Protected Overrides Sub OnDataSourceChanged()

        ' Binds the list view's DataSource to the "ReflectedDetailDatas" member of this control's
        ' data source, so the list follows whatever record is currently bound here.
        AddBinding(AccountFieldListView1, "DataSource", "ReflectedDetailDatas")
    End Sub

    Public Overrides Sub UpdateControls()
        ' Captions are written first, then the binding, then the list view refresh, so the refresh
        ' runs after the configuration rows are current.
        Me.UpdateLabel()
        OnDataSourceChanged()
        AccountFieldListView1.UpdateControls()

    End Sub

    Private Sub UpdateLabel()
        Dim row As DataRow
        ' Rows are matched by the name in column 1, and the caption goes into column 2. A row
        ' matching neither name is left untouched.
        For Each row In WellaBexApp.ConfigDataSet.AccountDetailsFields.Rows
            'Custom1
            If CStr(row(1)) = "Types1" Then

                row(2) = BusinessLayer.UserFieldsHelper.GetUserDefinedValue(UserDefinedFieldId.Custom1)
            End If

            'Custom2
            If CStr(row(1)) = "Types2" Then

                row(2) = BusinessLayer.UserFieldsHelper.GetUserDefinedValue(UserDefinedFieldId.Custom2)
            End If


        Next row
    End Sub

    Private Sub AccountDetailControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.UpdateLabel()
    End Sub
End Class
