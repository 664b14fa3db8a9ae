Imports WellaBex.DAL

''' <summary>
''' Kinds of custom field as the grid views test them against UserFieldsHelper.GetDatabaseFieldType.
''' All three name the field whose values are a hierarchy of named objects: the type maps
''' "HierarchicalMultiSelect" and "GuidMultiLine" fields to DatabaseFieldTypes.HierarchicalMultiSelect.
''' </summary>
Public Enum DatabaseFieldType
    Hierarchy = DatabaseFieldTypes.HierarchicalMultiSelect
    HierarchyDropDown = DatabaseFieldTypes.HierarchicalMultiSelect
    FLD_DROP_DOWN = DatabaseFieldTypes.HierarchicalMultiSelect
End Enum
