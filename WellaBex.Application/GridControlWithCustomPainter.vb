Namespace Global.WellaBex.WinControls.WinDX

    ''' <summary>
    ''' The grid control the DevExpress grid views of the program sit in (GridDevXViewBase.GridEX).
    ''' Everything its callers use is the grid control's own: data source, main view, views,
    ''' repository items and look and feel.
    ''' </summary>
    Public Class GridControlWithCustomPainter
        Inherits DevExpress.XtraGrid.GridControl

    End Class

End Namespace
