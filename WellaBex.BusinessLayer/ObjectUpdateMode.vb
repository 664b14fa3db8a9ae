Public Enum ObjectUpdateMode
	''' <summary>
	''' No explicit values: Updated is 0, Deleted 1, NewObject 2; reordering changes them.
	''' </summary>
	Updated
	Deleted
	NewObject
	''' <summary>
	''' The names the Application's views and data providers pass; each stands for one of the three above.
	''' </summary>
	Update = Updated
	Change = Updated
	UpdateClean = Updated
	UniversalUpdate = Updated
	[Default] = Updated
	Delete = Deleted
	Add = NewObject
	Insert = NewObject
	InsertNew = NewObject
	Create = NewObject
	AICreate = NewObject
	AddToView = NewObject
	''' <summary>
	''' The change was turned down: views refresh nothing, and the data providers report the (empty) result as handled.
	''' </summary>
	Rejection = 3
End Enum
