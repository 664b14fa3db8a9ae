''' <summary>
''' Saveable data-source collection that takes items as Object, reports save readiness and lends an
''' IDisposable helper.
''' </summary>
Public Interface IAppendableCollection
  Inherits IClaritySaveable, IDataSource

  Sub AddItem(item As Object)

  Sub RemoveItem(item As Object)

  ReadOnly Property IsReadyToSave As Boolean

  Function GetAllowAddNewHelper() As IDisposable

End Interface
