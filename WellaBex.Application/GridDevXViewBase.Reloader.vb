Imports System.Linq.Dynamic
Imports System.Collections
Imports System.Collections.Generic
Imports GCF.Core
Imports GCF.ComponentModel
Imports GCF.ServiceModel
Imports WellaBex.BusinessLayer.Common
Imports WellaBex.BusinessLayer
Imports WellaBex.BusinessLayer.Queries
Imports WellaBex.BusinessLayer.DataAccess.EntityMoniking
Imports WellaBex.Wcf.Interface.Operations.Services
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid
Imports DevExpress.Utils
Imports WellaBex.BusinessLayer.Services
Imports WellaBex.Windows.Desktop.ObjectFactories
Imports Janus.Windows.GridEX

Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.Controls

Imports DevExpress.XtraGrid.Views.WinExplorer


''' <summary>
''' GridDevXViewBase implements a Grid as a view
''' </summary>
Partial Public Class GridDevXViewBase
    Inherits ContentViewControl
    Implements IDragDropObjectsProvider

    Partial Private Class Reloader
        ''' <summary>
        '''  Gets required records to save them to the database.
        ''' </summary>
        Public Iterator Function GetSavingRecords() As IEnumerable(Of IObjectPointer)
            ' One record per checked item, in item order. Row handles are resolved when the
            ' sequence is enumerated, so a handle that has since moved maps to whatever row the
            ' grid holds then.
            For Each checkedItem In Me.items
                ' Each LinqItem is yielded as its IObjectPointer; a Nothing item is
                ' yielded as Nothing.
                Yield Me.grid.GetLinqItemByRowHandle(checkedItem.RowHandle)
            Next
        End Function
    End Class

End Class
