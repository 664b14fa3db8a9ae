' Lists the local crypto keys the current user may read, found as files in the key folder. It
' names each key from its named object and lets the caller cap how many are returned.
Partial Public Class LocalCryptoKeyFactory
    Implements ICryptoKeyStorageFactory


#Region " Public methods "

    Public Iterator Function GetCryptoKeys(ByVal maxCount As Integer, ByVal namePrefix As String) As IEnumerable(Of CryptoKeyInfo)
        Dim directory As String = CryptoKeyFolder
        Dim counter As Integer = 0
        If IO.Directory.Exists(directory) Then
            ' The prefix is joined to the extension as a GetFiles search pattern, so wildcards in
            ' it take part in matching.
            Dim allKeyFiles As String() = IO.Directory.GetFiles(directory, namePrefix & CryptoKeyExtension)
            For Each key In allKeyFiles
                Dim ki = CryptoKeyInfo.LoadFrom(key)
                Dim id = BizUtils.ParseGuid(IO.Path.GetFileNameWithoutExtension(key))
                ' Files whose base name is not a GUID, or whose key fails to load, are skipped
                ' silently.
                If Not id.HasValue OrElse ki Is Nothing Then Continue For
                Dim hasAccess = ObjectPermissions.ReadForObject(id.Value, CommonData.ObjectTypeID.CryptoKeyID, False).HasAccess(ConnectionManager.UserId)
                ' An unknown access result counts as denied.
                If Not hasAccess.GetValueOrDefault(False) Then Continue For
                Dim info = NamedObject.GetNamedObject(ki.Id)
                If Not info Is Nothing Then ki.Name = info.Name
                ' Zero means "return nothing", while a negative maxCount never reaches the counter
                ' below and so means unlimited; e.g. maxCount=2 stops once counter reaches 2 after
                ' the second yield.
                If maxCount = 0 Then Exit For
                Yield ki
                'only interrupting cycle before end
                If maxCount >= 0 Then
                    counter += 1
                    If counter >= maxCount Then Exit For
                End If
            Next
        End If
    End Function

#End Region

End Class
