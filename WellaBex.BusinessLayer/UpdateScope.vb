Namespace Global.WellaBex
	''' <summary>
	''' One save of an object and its children: every child stamped with the same scope carries the
	''' same Stamp.
	''' </summary>
	Public Class UpdateScope
		Private ReadOnly _stamp As DateTime = DateTime.Now

		''' <summary>
		''' The time the scope was opened.
		''' </summary>
		Public ReadOnly Property Stamp As DateTime
			Get
				Return _stamp
			End Get
		End Property
	End Class
End Namespace
