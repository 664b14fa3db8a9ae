''' <summary>
''' Prepares DataSets for sending during sync, adjusts DateTime columns and restores dates, and
''' reports the client schema version.
''' </summary>
Public Interface ISyncUtility
	Sub PrepareSendDataset(ByVal ds As DataSet, ByVal resendIds As HashSet(Of Guid), ByVal ParamArray origins() As DataSet)
	Sub ChangeDatetimeColumnMode(ByVal ds As DataSet)
	Sub RestoreDateInfo(ByVal ds As DataSet, ByVal checkMinDays As Integer)
	ReadOnly Property ClientApplicationSchemaVersion As Integer
End Interface
