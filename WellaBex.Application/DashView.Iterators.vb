' Supplies two fixed, lazily built sequences for the dash view. `AllDashViews` pairs each of four
' checkboxes with its chart and the XML file name used for that chart. `QueryInfo.QueryParameters`
' lists eight query parameters in a set order. Each enumeration runs the getter again.
Imports DevExpress.XtraCharts
Imports DevExpress.XtraCharts.Designer
Imports GCF.ServiceModel
Imports WellaBex.BusinessLayer.Queries
Imports WellaBex.BusinessLayer

''' <summary>
'''     Dash base view
''' </summary>
Partial Public Class DashView
    Inherits ContentViewControl

    ''' <summary>
    ''' Gets the dash chart for the dash
    ''' </summary>
    Private ReadOnly Iterator Property AllDashViews As IEnumerable(Of DashViewInfo)
        Get
            ' A fresh `DashViewInfo` is created on every enumeration, and the items always come
            ' out in the order 1 to 4. Callers get new objects each time rather than a shared
            ' list.
            Yield New DashViewInfo With {.CheckBox = UiCheckBox1,
              .Chart = DashChart1,
              .FileName = "mychart1.xml"}

            Yield New DashViewInfo With {.CheckBox = UiCheckBox2,
             .Chart = DashChart2,
             .FileName = "mychart2.xml"}

            Yield New DashViewInfo With {.CheckBox = UiCheckBox3,
              .Chart = DashChart3,
              .FileName = "mychart3.xml"}

            Yield New DashViewInfo With {.CheckBox = UiCheckBox4,
              .Chart = DashChart4,
              .FileName = "mychart4.xml"}

        End Get
    End Property

    Partial Private Structure QueryInfo
        Public ReadOnly Iterator Property QueryParameters() As IEnumerable(Of DashView.QueryParameter)
            Get
                ' The order is fixed, from `Accounts` through `Leads`, so any code that relies on
                ' the position of an item depends on this order staying the same.
                Yield Accounts
                Yield Contacts
                Yield Opportunities
                Yield Activities
                Yield ActivitiesCompleted
                Yield Quotations
                Yield Sales
                Yield Leads
            End Get
        End Property
    End Structure

End Class
