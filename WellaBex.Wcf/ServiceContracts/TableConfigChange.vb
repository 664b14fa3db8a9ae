' Kinds of table configuration change: zero means none, one means custom fields.
Namespace ServiceContracts


    Public Enum TableConfigChange
        None = 0
        CustomFields = 1
    End Enum


End Namespace
