Namespace ServiceContracts


    ''' <summary>
    ''' Members combine bitwise: setting both flags gives 3, and None means neither is set.
    ''' </summary>
    <Flags()> _
    Public Enum QueryFlags
        None = 0

        ''' <summary>
        ''' Query returns total number of records not affected PagingInfo
        ''' </summary>
        ''' <remarks></remarks>
        CountOnly = 1

        ''' <summary>
        ''' Query return only total record count without actual data
        ''' </summary>
        ''' <remarks></remarks>
        ForLookup = 2

    End Enum

End Namespace
