''' <summary>
''' Exposes a read-write DataSet; SyncData implements it and throws on a Nothing assignment.
''' </summary>
Public Interface IHasDataSet

    Property DataSet() As DataSet

End Interface
