' Supplies a shared helper that lazily yields candidate names for copies of an object. Each
' candidate is the name plus a suffix from resources: a plain one for the first copy and a
' numbered mask for the rest. When a positive length limit is given, the base name is cut so the
' whole candidate fits.
#Region "References"

Imports System.Diagnostics.CodeAnalysis
Imports Csla
Imports WellaBex.DAL
Imports WellaBex.CommonData
Imports WellaBex.DataLayer
Imports WellaBex.BusinessLayer.BusinessObjects
#End Region

<Serializable()> _
Public MustInherit Class ClarityObjectCsla(Of T As {ICslaTransition, BusinessBase(Of T)})
    Inherits CslaBusinessBase(Of T)
    Implements IBusinessObject, ITextFilterable, IHasExtendedFields, ITrackable, IFolderableObject, IManageableObject, IHasAuditInfo, IContainsFields




#Region "Main members"

    Shared Iterator Function GetSuggestedCopyNames(ByVal name As String, ByVal maximumNameLength As Integer, ByVal count As Integer) As IEnumerable(Of String)
        For k = 1 To count
            Dim suffix As String
            If k > 1 Then
                suffix = String.Format(My.Resources.CopyObjectNameSuffixMask, k)
            Else
                suffix = My.Resources.CopyObjectNameSuffixOne
            End If
            Dim n = String.Concat(name, suffix)
            If maximumNameLength > 0 Then
                Dim diff = n.Length - maximumNameLength
                If diff > 0 Then
                    ' For example, with a 10-character name, a 7-character suffix and a limit of
                    ' 12, diff is 5, so the name is cut to 5 characters. If diff reaches the full
                    ' name length, nothing fits and no further candidates are yielded.
                    If diff >= name.Length Then
                        Exit For
                    End If
                    n = String.Concat(name.Substring(0, name.Length - diff), suffix)
                End If
            End If
            Yield n
        Next
    End Function

#End Region
End Class
