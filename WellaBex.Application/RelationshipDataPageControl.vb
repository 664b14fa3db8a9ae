''' <summary>
''' Shows and edits a Relationships collection in a grid, with RelationshipMode steering the
''' behaviour. The mode decides whether FilterDataSource narrows the source to contact-to-account
''' links. It is also copied to each data form and decides whether saving a new item re-runs the
''' data-source-changed handling. The grid's two drop-downs are filled at different times: entity
''' types once on load as fixed unbound items, and relationship types from the global cache on every
''' data-source change. Each record row's cells are then filled by hand from its Relationship as the
''' row loads.
''' </summary>
Public Class RelationshipDataPageControl
    Inherits DataTabPageControl

    Public Sub New()
        Me.InitializeComponent()
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)

        Dim dropDown As Janus.Windows.GridEX.GridEXDropDown = Me.GridEX.DropDowns("EntityTypes")
        ' The drop-down is switched to unbound before AddItem is called, so its values come only
        ' from the two fixed entries below.
        dropDown.BoundMode = Janus.Windows.GridEX.BoundMode.Unbound
        With dropDown

            .AddItem("Accounts", CommonData.ObjectTypeID.AccountID)
            .AddItem("Contacts", CommonData.ObjectTypeID.ContactID)


        End With
    End Sub

    Protected Overrides Sub OnDataSourceChanged()
        MyBase.OnDataSourceChanged()

        Dim entityDropDown As Janus.Windows.GridEX.GridEXDropDown = Me.GridEX.DropDowns("RelationshipTypes")
        ' The list is reloaded from the cache on every data-source change, including the call made
        ' from AfterNewItemSaved.
        entityDropDown.DataSource = BusinessLayer.GlobalCache.Instance.GetRelationshipTypes()

    End Sub

    Protected Overrides ReadOnly Property CheckObjectAccessParameters() As WellaBex.Application.CheckObjectAccessParameters
        Get
            ' A new parameter object is built on every read, so changes made by a caller never
            ' carry over to the next access.
            Dim paras As New CheckObjectAccessParameters()

            With paras
                .CheckOwner = True
            End With

            Return paras
        End Get
    End Property

    Protected Overrides Function FilterDataSource(ByVal source As Object) As Object
        If source IsNot Nothing Then
            Select Case Me.RelationshipMode
                Case Application.RelationshipMode.ContactsToAccountsOnly
                    Dim relationships As BusinessLayer.Relationships = TryCast(source, BusinessLayer.Relationships)
                    If relationships IsNot Nothing Then
                        ' Narrowing happens only in ContactsToAccountsOnly mode and only when the
                        ' source really is a Relationships collection. Every other case goes to
                        ' the base filter.
                        Return relationships.FilterByContactsToAccount()
                    End If
            End Select
        End If

        Return MyBase.FilterDataSource(source)
    End Function

    Protected Overloads Overrides ReadOnly Property OwnObjectTypeID() As CommonData.ObjectTypeID
        Get
            Return CommonData.ObjectTypeID.Unknown
        End Get
    End Property
    Protected Overloads Overrides ReadOnly Property ParentObjectTypeID() As CommonData.ObjectTypeID
        Get
            Return CommonData.ObjectTypeID.Unknown
        End Get
    End Property

    Protected Overrides Sub AfterNewItemSaved(ByVal item As BusinessLayer.ICslaTransition)
        ' In All mode this override does nothing, and the base AfterNewItemSaved is not called
        ' from here in either case.
        If Me.RelationshipMode <> Application.RelationshipMode.All Then
            OnDataSourceChanged()
        End If
    End Sub

    Friend Overrides Function GetNewItem() As BusinessLayer.ICslaTransition
        ' DataSource must be a Relationships collection, or DirectCast throws. The new item joins
        ' that collection when the form is accepted (AddNew).
        Dim relationships As BusinessLayer.Relationships = DirectCast(Me.DataSource, BusinessLayer.Relationships)
        Dim relationship As BusinessLayer.Relationship = relationships.CreateNew()
        relationship.IgnoreBindingErrors = True

        Return relationship
    End Function

    Friend Overrides Function GetDataForm(ByVal mode As DataFormMode, ByVal obj As Object) As DataForm

        ' The obj argument is not used. The form gets only the mode and this page's
        ' RelationshipMode, so the page and its form filter the same way.
        Dim form As New RelationshipsDataForm(mode)
        form.RelationshipMode = Me.RelationshipMode

        Return form
    End Function

    Private Sub GridEX_LoadingRow(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowLoadEventArgs) Handles GridEX.LoadingRow
        If e.Row.RowType = Janus.Windows.GridEX.RowType.Record Then
            ' DirectCast throws for any non-Relationship row object. The Nothing check below
            ' covers only rows with no data object.
            Dim relationship As BusinessLayer.Relationship = DirectCast(e.Row.DataRow, BusinessLayer.Relationship)
            If relationship IsNot Nothing Then
                Dim entityMoniker As BusinessLayer.NamedMoniker = relationship.EntityMoniker

                ' The type cells are set only for non-empty GUIDs, so they stay unset rather than
                ' holding Guid.Empty. The name cell is always written.
                If entityMoniker.TypeID <> Guid.Empty Then
                    e.Row.Cells("EntityTypeID").Value = entityMoniker.TypeID
                End If
                e.Row.Cells("EntityName").Value = entityMoniker.Name
                If relationship.RelationshipTypeID <> Guid.Empty Then
                    e.Row.Cells("RelationshipTypeID").Value = relationship.RelationshipTypeID
                End If
                If relationship.OwnRelationshipTypeID <> Guid.Empty Then
                    e.Row.Cells("OwnRelationshipTypeID").Value = relationship.OwnRelationshipTypeID
                End If
            End If
        End If
    End Sub

    Private _RelationshipMode As RelationshipMode
    Public Property RelationshipMode() As RelationshipMode
        Get
            Return Me._RelationshipMode
        End Get
        Set(ByVal value As RelationshipMode)
            ' Setting the mode does not refilter data that is already bound. It takes effect on
            ' the next filter, save or form.
            Me._RelationshipMode = value
        End Set
    End Property
End Class
