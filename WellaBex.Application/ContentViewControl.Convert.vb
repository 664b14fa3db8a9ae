Imports System.Windows.Forms
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData

Partial Public Class ContentViewControl

#Region " Converting documents (opportunity, quotation, sale) "

    ''' <summary>
    ''' Makes a new sale from each selected object of the view: the sale takes the source's account,
    ''' contact, lead and lines, fill copies the rest, and the new sale's form opens; the sale is kept
    ''' when that form closes with OK. The sale records the source (id and objectTypeId) as its origin.
    ''' </summary>
    Public Sub ConvertToSale(Of T As {Class, IDocumentObject})(ByVal objectTypeId As ObjectTypeID, ByVal fill As Action(Of Sale, T))
        Dim created = ConvertSelected(Of T, Sale)(AddressOf Sale.NewSale, fill, True,
            Sub(target, source)
                target.SourceObjectID = source.Id
                target.SourceObjectTypeID = objectTypeId
            End Sub, Function() New SalesDataForm(DataFormMode.AddNew))
        If created.Any Then
            WellaBexApp.RootFolder.SalesFolder.Invalidate(True)
            For Each target In created
                WellaBexApp.RootFolder.UpdateViewsCascade(target, ObjectUpdateMode.Insert)
            Next
        End If
    End Sub

    ''' <summary>
    ''' As ConvertToSale, making quotations. A quotation has no origin field, so objectTypeId (the
    ''' type of the selected objects) is not stored.
    ''' </summary>
    Public Sub ConvertToQuotation(Of T As {Class, IDocumentObject})(ByVal objectTypeId As ObjectTypeID, ByVal fill As Action(Of Quotation, T))
        Dim created = ConvertSelected(Of T, Quotation)(AddressOf Quotation.NewQuotation, fill, True, Nothing,
                                                       Function() New QuotationsDataForm(DataFormMode.AddNew))
        If created.Any Then
            WellaBexApp.RootFolder.QuotationsFolder.Invalidate(True)
            For Each target In created
                WellaBexApp.RootFolder.UpdateViewsCascade(target, ObjectUpdateMode.Insert)
            Next
        End If
    End Sub

    ''' <summary>
    ''' As ConvertToSale, making opportunities. An opportunity's lines are optional (without lines
    ''' its amount is typed in): withoutItems leaves the source's lines out. An opportunity has no
    ''' origin field, so objectTypeId (the type of the selected objects) is not stored.
    ''' </summary>
    Public Sub ConvertToOpportunity(Of T As {Class, IDocumentObject})(ByVal objectTypeId As ObjectTypeID, ByVal fill As Action(Of Opportunity, T), ByVal withoutItems As Boolean)
        Dim created = ConvertSelected(Of T, Opportunity)(AddressOf Opportunity.NewOpportunity, fill, Not withoutItems, Nothing,
                                                         Function() New OpportunitiesDataForm(DataFormMode.AddNew))
        If created.Any Then
            WellaBexApp.RootFolder.OpportunitiesFolder.Invalidate(True)
            For Each target In created
                WellaBexApp.RootFolder.UpdateViewsCascade(target, ObjectUpdateMode.Insert)
            Next
        End If
    End Sub

    ''' <summary>
    ''' One new TTarget per selected T (a LINQ row stands for its business object); returns those
    ''' whose form closed with OK.
    ''' </summary>
    Private Function ConvertSelected(Of T As {Class, IDocumentObject}, TTarget As {Class, IDocumentObject, IInitializableWithAccountAndContact})(
            ByVal createTarget As Func(Of TTarget), ByVal fill As Action(Of TTarget, T), ByVal copyItems As Boolean,
            ByVal prepare As Action(Of TTarget, T), ByVal createForm As Func(Of DataForm)) As List(Of TTarget)
        Dim created As New List(Of TTarget)
        Dim grid As IGridAdapter = GetGridAdapter()
        If grid Is Nothing Then Return created
        For Each row As IGridRowAdapter In grid.GetSelectedRows().ToArray()
            Dim source As T = TryCast(row.DataObject, T)
            Dim hobo As BusinessLayer.IHasBusinessObject = TryCast(row.DataObject, BusinessLayer.IHasBusinessObject)
            If source Is Nothing AndAlso hobo IsNot Nothing Then source = TryCast(hobo.GetBusinessObject(), T)
            If source Is Nothing Then Continue For

            Dim target As TTarget = createTarget()
            Dim account As IAccountRefObject = TryCast(source, IAccountRefObject)
            Dim contact As IContactRefObject = TryCast(source, IContactRefObject)
            target.SetAccountAndContact(If(account Is Nothing, Guid.Empty, account.AccountId), If(contact Is Nothing, Guid.Empty, contact.ContactId))
            Dim lead As BusinessLayer.ILeadRefObject = TryCast(source, BusinessLayer.ILeadRefObject)
            Dim targetLead As BusinessLayer.ILeadRefObject = TryCast(target, BusinessLayer.ILeadRefObject)
            If lead IsNot Nothing AndAlso targetLead IsNot Nothing Then targetLead.SetLead(lead)
            fill(target, source)
            If copyItems Then
                Dim lines As DocumentItems = target.GetItems(0)
                For Each line As DocumentItem In source.GetItems(0)
                    lines.AddNew().UpdateFrom(line, target)
                Next
                target.UpdateCalculations()
            End If
            If prepare IsNot Nothing Then prepare(target, source)

            Using frm As DataForm = createForm()
                frm.DataSource = target
                If frm.ShowDialog(Me.ParentForm) = DialogResult.OK Then created.Add(target)
            End Using
        Next
        Return created
    End Function

#End Region

End Class
