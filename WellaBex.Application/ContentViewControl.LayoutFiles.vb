' Lists candidate layout file paths for a view, from most specific to most general: a path from db
' when it is set, then the application layout path for the view key's file, then one path per
' default layout file name attribute on the owner's type.
Imports System.Security.Permissions
Imports System.Windows.Forms
Imports WellaBex.WinControls
Imports WellaBex.BusinessLayer
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns

Partial Public Class ContentViewControl

#Region "Properties"
#Region "Protected"

    Protected Partial Structure LayoutStreamInfo

        Public Iterator Function GetLayoutFiles(ByVal owner As Object) As IEnumerable(Of String)
            Dim key As String = ViewKey
            If db IsNot Nothing Then
                Yield db.GetLayoutXmlPath(key)
            End If
            Yield WellaBexApp.GetLayoutPath(key & ".xml")
            ' Passing True also finds the attribute when it is declared on a base class of the
            ' owner's type.
            Dim attributes As Object() = owner.GetType().GetCustomAttributes(GetType(DefaultLayoutFileNameAttribute), True)
            If attributes IsNot Nothing Then
                For Each attribute As DefaultLayoutFileNameAttribute In attributes
                    Yield WellaBexApp.GetLayoutPath(attribute.FileName & ".xml")
                Next
            End If
        End Function

    End Structure

#End Region
#End Region
#Region "Methods"

#Region "Public"


#End Region
#End Region
End Class
