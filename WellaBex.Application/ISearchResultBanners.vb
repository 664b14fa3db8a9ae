''' <summary>
''' A content view that can show a "do your search" banner in place of rows, for folders whose
''' rows are only loaded after a search.
''' </summary>
Public Interface ISearchResultBanners

    Property ShowDoYourSearchBanner() As Boolean

End Interface
