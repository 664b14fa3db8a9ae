' Keeps a document's lines as a CSLA child collection and computes document-level cost, tax and
' totals from them. The lines are loaded from a reader and saved by Update, which is called with
' the owning document. New lines get the next ItemIndex. The owner document is reached through a
' proxy set by AssignDocument, and must be assigned before GetOwnerDocument is used.
Imports CSLA
Imports Csla.Data
Imports WellaBex.Reporting

<Serializable()> _
Partial Public Class DocumentItems
    Inherits CslaBusinessCollectionBase(Of DocumentItems, DocumentItem)
    Implements ISupportsDocument(Of IOwnerDocument)
    Implements IBusinessElementData


    ''' <summary>
    ''' Neither serialized nor undoable, so after deserialization it is Nothing until AssignDocument
    ''' is called again.
    ''' </summary>
    <NonSerialized()> _
    <NotUndoable()> Private _ownerDocument As IHasDocument(Of IOwnerDocument)

    Public Shared Function GetAllDocumentLines(ByVal ids As IEnumerable(Of Guid), ByVal queryParameters As IReportingParameters) As DataTable
        ' Builds a table of lines for the given document ids through the data layer, with
        ' reporting parameters.
        Return DataLayer.TDocumentItems.FillTable(ids, queryParameters)
    End Function

    Public Sub SetUpdated(ByVal scope As UpdateScope) Implements IBusinessElementData.SetUpdated
        For Each item As DocumentItem In Items
            item.SetUpdated(scope)
        Next
    End Sub

    ''' <summary>
    ''' The lines as CommonData objects, in list order.
    ''' </summary>
    Public Function ToCommonObject() As Object Implements IBusinessElementData.ToCommonObject
        Return (From item As DocumentItem In Items Select commonObject = item.ToCommonObject()).ToArray()
    End Function

#Region " Business Methods "

    Public Sub AssignDocument(ByVal value As IHasDocument(Of IOwnerDocument)) Implements ISupportsDocument(Of IOwnerDocument).AssignDocument
        Me._ownerDocument = New DocumentProxy(Of IOwnerDocument)(value)
    End Sub

    ''' <summary>
    ''' Uses an AccountProxy, so each lookup goes through the account cache instead of a held
    ''' document.
    ''' </summary>
    Public Sub AssignDocument(ByVal value As CommonData.IAccountRefObject)
        Me._ownerDocument = New AccountProxy(Of IOwnerDocument)(value)
    End Sub

    Public Sub AssignDocument(ByVal value As IOwnerDocument)
        Me._ownerDocument = New DocumentProxy(Of IOwnerDocument)(value)
    End Sub

    ''' <summary>
    ''' Sums cost times quantity. For example, lines with cost 10 x 2 and 5 x 4 give 40.
    ''' </summary>
    Public Function CalculateCost() As Decimal
        Dim Result As Decimal = 0
        For Each item As DocumentItem In Me
            Result += item.Cost * CDec(item.Quantity)
        Next
        Return Result
    End Function

    ''' <summary>
    ''' Applies the rate as a multiplier to the total of non-exempt lines, so 8% is passed as 0.08.
    ''' For example, taxable totals 100 and 50 give 150 x 0.08 = 12.
    ''' </summary>
    Public Function CalculateTax(ByVal rate As Decimal) As Decimal
        Dim price As Decimal = 0

        For Each item As DocumentItem In Me
            If Not item.IsTaxExempt Then
                price += item.TotalPrice
            End If
        Next
        Return price * rate
    End Function

    ''' <summary>
    ''' Adds every line's TotalPrice, tax-exempt lines included, with no tax.
    ''' </summary>
    Public Function CalculateTotal() As Decimal
        Dim Result As Decimal = 0
        For Each item As DocumentItem In Me
            Result += item.TotalPrice
        Next
        Return Result
    End Function

    Protected Overrides Function AddNewCore() As Object
        Dim item As DocumentItem = DocumentItem.NewDocumentItem
        PrepareItem(item)
        Items.Add(item)
        ' The item is now last in the list, so the event reports the last index.
        OnListChanged(New System.ComponentModel.ListChangedEventArgs(System.ComponentModel.ListChangedType.ItemAdded, Count - 1))
        Return item
    End Function

    Protected Overrides Sub PrepareItem(ByVal item As DocumentItem)
        MyBase.PrepareItem(item)
        item.MarkChild()
        ' AddNewCore and AddItem put the item in the list after this.
        item.ItemIndex = If(Count = 0, 0, Me.Max(Function(x) x.ItemIndex)) + 1
    End Sub

#End Region

#Region " Factory Methods "

    Friend Shared Function NewDocumentItems() As DocumentItems

        Return New DocumentItems

    End Function

    Friend Shared Function GetDocumentItems(ByVal dr As SafeDataReader, ByVal currency As CurrencyFormat) As DocumentItems

        Return New DocumentItems(dr, currency)

    End Function

    Friend Sub New()
        ' require use of factory methods

    End Sub

    Friend Sub New(ByVal list As IEnumerable(Of DocumentItem))
        ' require use of factory methods
        Me.New()
        Me.Import(list, False)
    End Sub

    Private Sub New(ByVal dr As SafeDataReader, ByVal currency As CurrencyFormat)

        Me.New()

        Me.Fetch(dr, currency)

    End Sub

    ''' <summary>
    ''' Returns a new DocumentItems built from a view sorted on the named property. ItemIndex values
    ''' are not renumbered.
    ''' </summary>
    Public Function GetSortedDocumentItems(ByVal propertyName As String, ByVal direction As System.ComponentModel.ListSortDirection) As DocumentItems
        Dim result As New SortedBindingList(Of DocumentItem)(Me)
        result.ApplySort(propertyName, direction)
        Return New DocumentItems(result)
    End Function

    ''' <summary>
    ''' The lines in their line order (ItemIndex).
    ''' </summary>
    Public ReadOnly Property Sorted() As IEnumerable(Of DocumentItem)
        Get
            Return Me.Cast(Of DocumentItem)().OrderBy(Function(item) item.ItemIndex)
        End Get
    End Property

    Private Sub Fetch(ByVal dr As SafeDataReader, ByVal currency As CurrencyFormat)

        Me.StartFetch()

        ' Reads until the reader is exhausted, building each line from its current row with the
        ' shared currency.
        While dr.Read()

            Me.Add(DocumentItem.GetDocumentItem(dr, currency))

        End While

        Me.EndFetch()

    End Sub


    ''' <summary>
    ''' Deletions are saved and the deleted list cleared before any insert, so the lines are written
    ''' in two passes. EndFetch runs in Finally, so it also runs when a save throws.
    ''' </summary>
    Friend Sub Update(ByVal Document As IHasId, ByVal modeInsert As Boolean)
        Me.StartFetch()
        Try
        Using (GlobalCache.InvalidateCacheLock())
            ' process deleted objects first
            For Each item As DocumentItem In Me.DeletedList
                item.SaveObject()
            Next
            Me.DeletedList.Clear()

            ' process any additions and/or changes
            For Each item As DocumentItem In Me
                ' In insert mode every line is inserted. A failed insert is retried as an update,
                ' while outside insert mode the error is rethrown. Remaining lines are updated
                ' only when they have no document yet or have changed.
                If item.IsNew OrElse modeInsert Then
                    Try
                        item.Insert(Document)
                    Catch
                        If modeInsert Then
                            item.Update(Document)
                        Else
                            Throw
                        End If
                    End Try
                ElseIf item.ParentID = Guid.Empty OrElse item.IsDirty Then
                    item.Update(Document)
                End If
            Next
        End Using
        Finally
            Me.EndFetch()
        End Try

    End Sub

#End Region


    ''' <summary>
    ''' Resolves the owner through the proxy on each call rather than caching the document.
    ''' </summary>
    Protected Function GetOwnerDocument() As IOwnerDocument
        Return _ownerDocument.GetDocument()
    End Function

    Private Function IHasDocument_GetDocument() As IOwnerDocument Implements IHasDocument(Of IOwnerDocument).GetDocument
        Return GetOwnerDocument()
    End Function
End Class
