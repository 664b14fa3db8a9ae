' Yields candidate database creators in order: first, if set, one built from a distribution path
' read from the machine registry, then one that builds from scratch.
Partial Public Class LoginControl
    Inherits SafeUserControl

#Region "CreateDbWorker"

    Partial Public Class CreateDbWorker

        Public Iterator Function Handlers() As IEnumerable(Of ICreateDbHandler)

            Dim result As ICreateDbHandler
            Dim regKey As Microsoft.Win32.RegistryKey = Nothing
            Try

                regKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\WellaBex\ClarityDb1", False)
                If regKey IsNot Nothing Then
                    Dim path As String = CStr(regKey.GetValue("DistributionDbPath", "", Microsoft.Win32.RegistryValueOptions.None))
                    If Not String.IsNullOrWhiteSpace(path) Then
                        result = New CreateDbFromModel(path, Me)
                        Yield result
                    End If
                End If
            Finally
                ' In an iterator the Finally runs when enumeration moves past the Try or is
                ' disposed, so the key stays open while the caller handles the first handler.
                If regKey IsNot Nothing Then regKey.Dispose()
            End Try

            result = New CreateDbFromScratch(Me)
            Yield result

        End Function

    End Class
#End Region


End Class
