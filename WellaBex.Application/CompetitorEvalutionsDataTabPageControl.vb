' Supplies the base DataTabPageControl with everything specific to competitor evaluations: dialogs
' sized 400 by 250 and titled by mode, an access check that only verifies the owner, Unknown for
' both object type IDs, and new items created by the bound collection.
Imports WellaBex.IntegrationServices
Imports WellaBex.BusinessLayer

Public Class CompetitorEvalutionsDataTabPageControl
    Inherits DataTabPageControl

    Public Sub New()


        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Any mode other than Edit gets the "New Competitor" title, and the obj argument is not used.
    ''' </summary>
    Friend Overrides Function GetDataForm(ByVal mode As DataFormMode, _
                                          ByVal obj As Object) As DataForm


        Dim retVal As New CompetitorEvalutionsDataForm(mode)
        retVal.Size = New Size(400, 250)
        If mode = DataFormMode.Edit Then
            retVal.Text = "Edit Competitors"
        Else
            retVal.Text = "New Competitor"
        End If

        Return retVal

    End Function


    Protected Overrides ReadOnly Property CheckObjectAccessParameters() As CheckObjectAccessParameters
        Get
            Dim checkParms As New CheckObjectAccessParameters
            checkParms.CheckOwner = True
            Return checkParms
        End Get
    End Property

    Protected Overrides ReadOnly Property ParentObjectTypeID() As WellaBex.CommonData.ObjectTypeID
        Get
            Return WellaBex.CommonData.ObjectTypeID.Unknown
        End Get
    End Property

    Protected Overrides ReadOnly Property OwnObjectTypeID() As WellaBex.CommonData.ObjectTypeID
        Get
            Return WellaBex.CommonData.ObjectTypeID.Unknown
        End Get
    End Property

    Friend Overrides Function GetNewItem() As ICslaTransition

        ' DataSource must hold a CompetitorEvaluations instance, otherwise CType throws an
        ' InvalidCastException.
        Return CType(DataSource, CompetitorEvaluations).CreateNew

    End Function

End Class
