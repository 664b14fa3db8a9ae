' Sets up the Opportunities folder and adds new opportunities to it. The constructor sets the
' inherited name, load mode, images and features, then builds the controls. AddNew edits a fresh
' opportunity in a modal form and appends it to the data provider on OK, and the overrides name
' the grid, details and tabs control types.
Imports WellaBex.BusinessLayer
Imports System.ComponentModel

''' <summary>
''' Opportunities folder implementation
''' </summary>
''' <remarks></remarks>
Public Class OpportunitiesFolder
    Inherits ApplicationFolder(Of OpportunitiesDataProvider, Opportunity)

    Private Const cFolderName As String = "Opportunities"
    Private Const cItemName As String = "Opportunity"

    Public Sub New()
        mFolderName = cFolderName
        mItemName = cItemName
        mLoadMode = FolderLoadMode.Always

        ImageIndex = MainForm.OpportunitiesImageIndex
        ItemImageIndex = MainForm.OpportunitiesImageIndex
        LargeImageIndex = MainForm.OpportunitiesLargeImageIndex
        ' Adds MultipleViews on top of the new-item, tabs and details features; among these
        ' folders only Opportunities and Quotations set it.
        mSupportedFeatures = FolderFeatures.NewItem Or FolderFeatures.TabsPanel Or FolderFeatures.MultipleViews Or FolderFeatures.DetailsPanel

        ' Runs after every field above is set, so the controls are built from the final names,
        ' images and features.
        InitializeControls()
    End Sub


    Public Overrides ReadOnly Property ObjectTypeID() As WellaBex.CommonData.ObjectTypeID
        Get
            Return ObjectTypeID.OpportunityID
        End Get
    End Property

    Protected Overrides Function GetTypeOfView(ByVal viewType As ContentViewType) As Type
        Select Case viewType
            Case ContentViewType.GridView

                Return GetType(OpportunitiesGridEXView)
        End Select

        Return MyBase.GetTypeOfView(viewType)
    End Function

    Public Overrides Function AddNew(ByVal parentFrm As System.Windows.Forms.Form) As Boolean
        Dim obj As Opportunity = Opportunity.NewOpportunity

        obj.IsInteractive = True
        ' Applied before the dialog opens, so its values appear in the form.
        UpdateNewItem(obj)

        Dim dlgRes As Boolean

        ' No UiBindHost is given to this form, so there is no Try/Finally; the Using block alone
        ' disposes the form.
        Using f As New OpportunitiesDataForm(DataFormMode.AddNew)

            f.Text = "New Opportunity"
            f.DataSource = obj
            dlgRes = (f.ShowDialog(parentFrm) = DialogResult.OK)

        End Using
        ' On OK the opportunity is appended and True returned; otherwise it is dropped and False
        ' returned.
        If dlgRes Then
            AppendToDataProvider(obj)
            Return True
        End If

        Return False

    End Function

    Protected Overrides ReadOnly Property GetDetailsControlType() As Type
        Get
            Return GetType(OpportunityDetailControl)
        End Get
    End Property

    Protected Overrides ReadOnly Property GetTabsControlType() As Type
        Get
            Return GetType(OpportunityDataTabsControl)
        End Get
    End Property
End Class
