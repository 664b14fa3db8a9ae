' Filters the current content view by the text typed in a lookup skin. A 400 ms timer compares the
' normalised text with the last searched text, and once the same new text has stayed for two
' seconds it calls DoSearch, which sets or clears a FolderFilter. Pressing Enter reaches DoSearch
' at once through TrapEnterButton and ButtonHelper. The clear and list-all commands reset the text
' and remove the filter.
Imports WellaBex.WinControls.Skins

Class TextLookupView
    Implements IRefreshable
    Private WithEvents Timer1 As System.Windows.Forms.Timer
    Private trapEnter As WeakReference
    Private lastSearch As String = ""
    Private nextSearchText As String = ""
    Private nextSearchDateUtc As DateTime = DateTime.UtcNow

    Private WithEvents skin As ILookupTextWithCategories

    Public Sub New(ByVal host As ILookupTextWithCategories)
        ' Enter in the skin calls ButtonHelper.PerformClick, which runs DoSearch; the trap is held
        ' only through a WeakReference.
        Me.trapEnter = New WeakReference(New TrapEnterButton(host.Skin, New TextLookupView.ButtonHelper(AddressOf DoSearch)))
        Me.skin = host
        skin.SetCategoryCaptions(LookupWithCategoriesVisualType.CategoriesHidden, Nothing, Nothing)

        Me.Timer1 = New System.Windows.Forms.Timer(host.SkinContainer)
        Me.Timer1.Interval = 400
        Me.Timer1.Start()
    End Sub

    Private Sub btnListAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles skin.CommandTextClear, skin.CommandListAll
        ' clear search text and filter
        Timer1.Stop()
        skin.Text = ""
        ' Setting lastSearch to the emptied text keeps the timer from starting a new search for
        ' it.
        lastSearch = ""
        Timer1.Start()

        Dim cv As ContentViewControl = WellaBexApp.MainForm.CurrentContentView
        If Not cv Is Nothing AndAlso Not cv.FilterObject Is Nothing Then
            cv.FilterObject = Nothing
            cv.ApplyCustomFilter()
        End If
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            Dim str As String = ToComparision(skin.Text)
            ' Example: typing "red  shoe" normalises to "red shoe"; the first differing tick
            ' records it and sets a two-second deadline, any later change resets it, and the first
            ' tick after the deadline with unchanged text searches.
            If Not String.Equals(str, ToComparision(lastSearch), StringComparison.CurrentCultureIgnoreCase) Then
                ' text has been changed. Let wait two seconds until typing will be stopped.
                If Not nextSearchText = str Then ' if text is not the same
                    nextSearchText = str
                    nextSearchDateUtc = DateTime.UtcNow.AddSeconds(2)
                Else
                    If DateTime.UtcNow > nextSearchDateUtc Then
                        ' it is time for search
                        DoSearch()
                    End If
                End If
            End If
        Catch ex As System.Exception
            ' Exceptions are logged and swallowed so later ticks keep running.
            GCF.LogService.Log(ex, "")
        End Try
    End Sub

    Private Sub DoSearch()
        ' user stopped typing. Do search
        lastSearch = skin.Text
        ' After this, lastSearch matches the text, so ticks stay idle until the text changes
        ' again.
        nextSearchText = ToComparision(lastSearch)

        Dim cv As ContentViewControl = WellaBexApp.MainForm.CurrentContentView
        If Not cv Is Nothing Then
            If Not String.IsNullOrEmpty(lastSearch) Then
                ' Use filter function.
                Dim filter As New FolderFilter
                filter.TextFilter = lastSearch
                cv.FilterObject = filter
            Else
                cv.FilterObject = Nothing
            End If
            cv.ApplyCustomFilter()
        End If
    End Sub

    Private Shared Function ToComparision(ByVal s As String) As String
        ' Trims and collapses each run of two or more whitespace characters into one space, so "
        ' a   b " becomes "a b"; the caller ignores case.
        Return System.Text.RegularExpressions.Regex.Replace(s.Trim(), "\s{2,}", " ")
    End Function

    ''' <summary>
    ''' A minimal IButtonControl whose PerformClick runs the given action; its DialogResult is
    ''' always OK, and setting it does nothing.
    ''' </summary>
    Private Class ButtonHelper
        Inherits Control
        Implements IButtonControl

        Private _action As Action

        Public Sub New(ByVal action As Action)
            _action = action
        End Sub

        Public Shadows Property DialogResult As DialogResult Implements IButtonControl.DialogResult
            Get
                Return System.Windows.Forms.DialogResult.OK
            End Get
            Set(ByVal value As DialogResult)
                ' do nothing
            End Set
        End Property

        Public Sub NotifyDefault(ByVal value As Boolean) Implements IButtonControl.NotifyDefault
        End Sub

        Public Sub PerformClick() Implements IButtonControl.PerformClick
            _action.Invoke()
        End Sub
    End Class

    Private Sub RefreshData() Implements IRefreshable.RefreshData
        ' do nothing
    End Sub
End Class
