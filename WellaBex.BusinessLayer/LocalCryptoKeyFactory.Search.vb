' Searches the crypto key folder for key files matching a pattern built from the search text plus
' the key extension. A key is yielded only if its file loads, its file name parses as a GUID and
' the current user has read permission on that ID. Each yielded key takes its display name from
' the matching named object when there is one, and maxCount caps how many keys are yielded.
Imports System.IO
Imports WellaBex.CommonData


Partial Public Class LocalCryptoKeyFactory
    Implements ICryptoKeyStorageFactory


    Public Iterator Function SearchValue(ByVal searchText As String, ByVal maxCount As Integer) As IEnumerable(Of CryptoKeyInfo)
        Dim folder = Me.CryptoKeyFolder
        Dim count = 0

        If Directory.Exists(folder) Then
            Dim files = Directory.GetFiles(folder, String.Concat(searchText, CryptoKeyExtension))
            For Each file In files
                Dim k = CryptoKeyInfo.LoadFrom(file)
                Dim id = BizUtils.ParseGuid(Path.GetFileNameWithoutExtension(file))
                If Not (id Is Nothing OrElse k Is Nothing) Then
                    ' verify access
                    Dim access = ObjectPermissions.ReadForObject(id.Value, ObjectTypeID.CryptoKeyID, False).HasAccess(ConnectionManager.UserId)
                    If Not access.GetValueOrDefault(False) Then
                        Continue For
                    End If
                    Dim info = NamedObject.GetNamedObject(k.Id)
                    If Not info Is Nothing Then
                        k.Name = info.Name
                    End If

                    ' A maxCount of zero yields nothing, but only after the first readable key has
                    ' been loaded and checked.
                    If maxCount = 0 Then Exit For
                    Yield k
                    count += 1
                    ' A negative maxCount means no limit.
                    If maxCount >= 0 AndAlso count >= maxCount Then
                        Exit For
                    End If
                End If
            Next
        End If
    End Function
End Class
