Imports System.Windows.Forms
Imports WellaBex.Application
Imports WellaBex.BusinessLayer
Imports Xunit

''' <summary>A quotation's tax rate as the user types it in its data form.</summary>
Partial Public Class DataFormTests

    <Fact>
    Public Sub NewQuotation_TenTypedInTaxRate_IsTenPercent()
        Dim quote As Quotation = Quotation.NewQuotation()
        Dim line As DocumentItem = DocumentItem.NewDocumentItem(quote.QuotationID)
        line.ItemNumber = "P45"
        line.ItemName = "Widget"
        line.Quantity = 1
        line.ListPrice = 45D
        quote.Items.AddItem(line)
        Dim rate As Single
        Dim tax As Decimal

        Using bindHost As New UiBindHost()
            ShowDialogWithSteps(
                Function() New QuotationsDataForm(DataFormMode.AddNew) With {.UIBindHost = bindHost, .Text = "New Quotation", .DataSource = quote},
                Sub(form)
                    Dim box As Control = Member(Of Control)(Member(Of Control)(form, "QuotationDataControl1"), "txtTaxRate")
                    box.Text = "10"
                    box.DataBindings("Value").WriteValue()
                    rate = quote.Rate
                    tax = quote.Tax
                End Sub)
        End Using

        Assert.Equal(10.0F, rate)
        Assert.Equal(4.5D, tax)
    End Sub

    <Fact>
    Public Sub QuotationGroupEdit_ShippingThatDiffers_LeftEmpty_ReadsAsNoValue()
        Dim read As Object = 0D

        ' As the quotations' group edit sets up its form: quotations whose shipping differs give -1, an empty box.
        EnsureUiThread()
        uiThread.Invoke(New Action(
            Sub()
                Using bindHost As New UiBindHost(), form As New QuotationsDataForm(DataFormMode.AddNew) With {.UIBindHost = bindHost, .DataSource = Quotation.NewQuotation(), .IsGroupEdit = True}
                    Dim data As Control = Member(Of Control)(form, "QuotationDataControl1")
                    Dim shipping = data.GetType().GetProperty("ShippingAndHandlingValue", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                    shipping.SetValue(data, CType(-1D, Decimal?))
                    Try
                        read = shipping.GetValue(data)
                    Catch ex As Reflection.TargetInvocationException
                        read = ex.InnerException
                    End Try
                End Using
            End Sub))

        Assert.Null(read)
    End Sub
End Class
