Imports WellaBex.CommonData

''' <summary>
''' The definition of one custom (detail) field as the older detail tables keep it: its id, name,
''' data type, format, order and whether it is enabled.
''' </summary>
Public Interface ILegacyFieldInfo
	Inherits IFieldInfo, IDescriptorInfo
End Interface
