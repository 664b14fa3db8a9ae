Namespace Global.WellaBex
	''' <summary>
	''' Options for IRefreshableObject.Refresh. Without options (Nothing) the refreshed object keeps
	''' its loaded details.
	''' </summary>
	Public Class RefreshObjectOptions
		''' <summary>
		''' When set, the refreshed object drops its loaded details so they load again from the source.
		''' </summary>
		Public Property ResetDetails As Boolean
	End Class
End Namespace
