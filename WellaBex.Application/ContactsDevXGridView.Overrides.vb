' Overrides for the contacts grid view: an edit-mode form, the extra-field exporter, the contact
' object type, a total row count and the map button image.
Imports WellaBex.WinControls.DevExpress
Partial Public Class ContactsDevXGridView

    Inherits GridDevXViewBase
    Implements ISearchResultBanners

    Friend Overrides Function GetDataEditForm() As DataForm
        Dim dataForm As New ContactsDataForm(DataFormMode.Edit) With {.Text = "Edit Contacts"}
        Return dataForm
    End Function

    Protected Overrides ReadOnly Property ExtraFieldExporter() As IExtraFieldExporter
        Get
            Return _extraFieldExporter
        End Get
    End Property

    Protected Overrides Function GetFullRecordCount() As Integer
        Dim recordCount As Integer
        ' Each call opens its own data context and disposes of it once the contacts view has been
        ' counted.
        Using dataContext As BusinessLayer.Linq.ClarityGridDataContext = BusinessLayer.Linq.ClarityGridDataContext.CreateWrapped()
            recordCount = dataContext.ContactsViews.Count()
        End Using
        Return recordCount
    End Function

    Public Overrides ReadOnly Property ObjectTypeID() As CommonData.ObjectTypeID
        Get
            Return CommonData.ObjectTypeID.ContactID
        End Get
    End Property

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        ' Set after base loading; the image list needs at least two images, since index 1 is the
        ' second.
        cmdShowOnMap.Image = images.Images.Item(1)
    End Sub

End Class
