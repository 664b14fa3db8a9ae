''' <summary>
''' Saves a user's text template as a single upsert and keeps plain properties over private fields,
''' with IHasId exposing TemplateID. Upsert first collects the type, user, text and name parameters
''' in Collect mode, turning a Nothing TemplateName into an empty string on the object itself. When
''' TemplateID is empty, it looks up the user's template with the same type and name, taking the
''' first by TemplateIndex and then the newest LastEditDate. An id still empty after that means
''' Insert, otherwise Update. The SQL then comes from GetSql over the collected parameters, and
''' RegisterUpsert runs afterwards without a parent item.
''' </summary>
Public Class TUserTemplates
    Implements WellaBex.IHasId
    Private _TemplateID As Guid
    Private _TemplateTypeID As Guid
    Private _UserID As Guid
    Private _TextTemplate As String
    Private _TemplateName As String

    Public Property TemplateID() As Guid
        Get
            Return _TemplateID
        End Get
        Set(ByVal Value As Guid)
            _TemplateID = Value
        End Set
    End Property
    Private ReadOnly Property HasId_Id() As Guid Implements IHasId.Id
        Get
            Return TemplateID
        End Get
    End Property
    Public Property TemplateTypeID() As Guid
        Get
            Return _TemplateTypeID
        End Get
        Set(ByVal Value As Guid)
            _TemplateTypeID = Value
        End Set
    End Property
    Public Property UserID() As Guid
        Get
            Return _UserID
        End Get
        Set(ByVal Value As Guid)
            _UserID = Value
        End Set
    End Property
    Public Property TextTemplate() As String
        Get
            Return _TextTemplate
        End Get
        Set(ByVal Value As String)
            _TextTemplate = Value
        End Set
    End Property
    Public Property TemplateName() As String
        Get
            Return _TemplateName
        End Get
        Set(ByVal Value As String)
            _TemplateName = Value
        End Set
    End Property
    Public Sub Upsert()

        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            cmd.SqlMode = CommandSqlMode.Collect
            cmd.AddParameter("@TemplateTypeID", TemplateTypeID)
            cmd.AddParameter("@UserID", UserID)
            cmd.AddParameter("@TextTemplate", TextTemplate)
            If TemplateName Is Nothing Then TemplateName = ""
            cmd.AddParameter("@TemplateName", TemplateName)
            If TemplateID = Guid.Empty Then TemplateID = cmd.ExecuteScalar("Select top (1) TemplateID From UserTemplates where UserID=@UserID And TemplateTypeID=@TemplateTypeID And TemplateName=@TemplateName Order By TemplateIndex, LastEditDate DESC")
            Dim update As Boolean = False
            If TemplateID = Guid.Empty Then
                cmd.SqlMode = CommandSqlMode.Insert
            Else
                cmd.SqlMode = CommandSqlMode.Update
                update = True
            End If
            cmd.AddID("@TemplateId", TemplateID)
            cmd.AddTimestamp()
            cmd.ExecuteNonQuery(cmd.GetSql("UserTemplates"))
        End Using

        DataSyncHelper.RegisterUpsert(Me, Nothing)
    End Sub
End Class
