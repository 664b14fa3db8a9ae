''' <summary>
''' Folder base whose data provider of type T is obtained from the GCF service locator on demand.
''' ClearCache disposes it, and DataProvider re-exposes the base provider cast to T.
''' </summary>
Public MustInherit Class ApplicationFolder(Of T As DataProvider)
    Inherits ApplicationFolder

    Protected Sub New()
    End Sub

    Public Overrides Sub ClearCache()
        DisposeDataProvider()
    End Sub

    Protected Overrides Function CreateDataProvider() As DataProvider
        Dim _dataProvider As T = Nothing
        GCF.GetService(Of T)(_dataProvider)

        Return _dataProvider
    End Function

    Public Shadows ReadOnly Property DataProvider As T
        Get
            Return CType(MyBase.DataProvider, T)
        End Get
    End Property
End Class
