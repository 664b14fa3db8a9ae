Namespace Global.WellaBex.LegacyCOM

    ''' <summary>
    ''' What a mail merge or label print uses: the Word template (a full path, or a file name in
    ''' MailMerge.TemplateFolder) and, when not empty, the contact address type to print instead of
    ''' the default address.
    ''' </summary>
    Public Class MailMergeArguments

        Public Property FileName As String

        Public Property AddressTypeID As Guid

    End Class

End Namespace
