' Shows the data source's UniqueAdvantages table in a grid. The page is enabled only while that
' table has rows. The binding is redone whenever the grid's visibility changes, so the enabled
' state is re-evaluated each time.
Option Explicit On

Imports System.Windows.Forms
Imports Janus.Windows.GridEX

Imports WellaBex.WinControls
Imports WellaBex.BusinessLayer

Imports WellaBex.CommonData


Public Class UniqueAdvDataTabPageControl

    Inherits DataTabPageControl

    Sub New()
        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

    End Sub

    Protected Overrides Sub OnDataSourceChanged()

        ' A Nothing or DBNull source leaves the previous grid binding and enabled state as they
        ' were.
        If Not DataSource Is Nothing And Not DataSource Is DBNull.Value Then
            Me.GridEX.DataSource = DataSource.UniqueAdvantages

            If DataSource.UniqueAdvantages.Rows.Count > 0 Then
                Me.Enabled = True
            Else
                Me.Enabled = False
            End If
        End If


    End Sub

    Protected Overrides ReadOnly Property CheckObjectAccessParameters() As CheckObjectAccessParameters
        Get
            Dim accessParameters As New CheckObjectAccessParameters
            With accessParameters
                ' Only the owner check is requested; other access parameters keep their defaults.
                .CheckOwner = True
            End With
            Return accessParameters
        End Get
    End Property

    Protected Overrides ReadOnly Property OwnObjectTypeID() As ObjectTypeID
        Get
            Return ObjectTypeID.Unknown
        End Get
    End Property

    Protected Overrides ReadOnly Property ParentObjectTypeID() As ObjectTypeID
        Get
            Return ObjectTypeID.Unknown
        End Get
    End Property

    ''' <summary>
    ''' The empty body returns the Boolean default, False.
    ''' </summary>
    Protected Overrides Function EditInternal() As Boolean

    End Function

    Private Sub GridEX_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX.VisibleChanged

        ' Rebinding here refreshes both the grid's source and the enabled flag from the current
        ' row count.
        OnDataSourceChanged()
    End Sub
End Class
