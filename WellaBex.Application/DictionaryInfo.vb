Imports DevExpress.XtraSpellChecker

''' <summary>
''' Pairs a loaded spelling dictionary with the writable custom dictionary for the same culture.
''' </summary>
Public Structure DictionaryInfo
    Property Dictionary As ISpellCheckerDictionary
    Property CustomDictionary As ISpellCheckerDictionary
End Structure
