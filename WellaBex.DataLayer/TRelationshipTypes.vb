' Maps one row of the RelationshipTypes table to a serializable structure and writes it back with
' parameterized SQL through CommandHelper. Insert, Update and Delete each run one statement and
' tell DataSyncHelper about the change only when that statement reports success. Delete first asks
' DatabaseHelper whether the id may be removed. Install combines Exists with Insert or Update, so
' a type with a fixed id can be written whether or not its row already exists.
Imports WellaBex.CommonData
Imports WellaBex.CommonData.Objects
Imports System.Data
Imports System
Imports WellaBex

<Serializable()> _
Public Structure TRelationshipTypes
    Implements IHasId

#Region "Instance variables"
	Private _ID	As Guid
	Private _SourceObjectTypeID	As Guid
	Private _Name	As string
	Private _Note	As string
#End Region

#Region "Properties"
	Public Property ID() As guid
		Get
			Return _ID
		End Get
		Set(ByVal Value As guid)
			_ID = Value
		End Set
	End Property
	Public Property SourceObjectTypeID() As guid 
		Get
			Return _SourceObjectTypeID
		End Get
		Set(ByVal Value As guid)
			_SourceObjectTypeID = Value
		End Set
	End Property
	Public Property Name() As string 
		Get
			Return _Name
		End Get
		Set(ByVal Value As string)
			_Name = Value
		End Set
	End Property
	Public Property Note() As string 
		Get
			Return _Note
		End Get
		Set(ByVal Value As string)
			_Note = Value
		End Set
	End Property

    ''' <summary>
    ''' Writes a type with a fixed id whether or not its row exists: Exists chooses between Insert
    ''' and Update, and Nothing is passed as the parent audit item. Note is never set here, so on
    ''' the Update path the stored note is kept, because Update only writes Note when it is not
    ''' Nothing.
    ''' </summary>
    Public Shared Sub Install(ByVal ID As Guid, ByVal TypeID As Guid, ByVal Name As String)
        Dim type As New TRelationshipTypes()
        type.ID = ID
        type.SourceObjectTypeID = TypeID
        type.Name = Name
        If Not type.Exists() Then
            type.Insert(Nothing)
        Else
            type.Update(Nothing)
        End If
    End Sub

    ' The built-in link types of users, teams and groups, each with a fixed id (the same on every client
    ' and the server).
    Public Shared ReadOnly RelType_UserID As Guid = New Guid("8E696FFC-BC86-421B-B0BC-424102DBB993")
    Public Shared ReadOnly RelType_UserTeamID As Guid = New Guid("3A3D21C7-4AA9-4F14-937A-5ECE177920A5")
    Public Shared ReadOnly RelType_UserGroup As Guid = New Guid("8F99AC75-A8CB-4237-8F37-03E7116F87A7")
    Public Shared ReadOnly RelType_ManagesGroup As Guid = New Guid("548A97FC-4D44-4959-B7D8-7472FFD74848")
    Public Shared ReadOnly RelType_ManagesUser As Guid = New Guid("42126347-B2BB-4D6C-8A21-E19E47A4E11C")
    Public Shared ReadOnly RelType_GroupMemberOfGroup As Guid = New Guid("675C21D0-2E24-4329-9E17-EB881171196F")
    Public Shared ReadOnly RelType_UserMemberOfGroup As Guid = New Guid("B338D186-E46C-44BB-A6F7-088D23FB5669")
    Friend Shared ReadOnly ObjectType_AccountID As Guid


#End Region


#Region "Methods"

	''' <summary>
	''' Returns the success flag set by the command helper, and DataSyncHelper learns of the update
	''' only when that flag is true.
	''' </summary>
	Public Function Update(ByVal parentItem As IHasAuditInfo) As Boolean
		Dim retCode As Boolean

		retCode  =  False
		Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            cmd.AddParameter("@ID",ID)
            cmd.AddParameter("@SourceObjectTypeID",SourceObjectTypeID)
            cmd.AddParameter("@Name",Name)
            ' Note is written only when it holds a value. A Nothing Note leaves the stored note as
            ' it is, while an empty string clears it. The SQL fragment and its parameter are added
            ' together, so they always match.
            Dim NoteSet = ""
            If Note IsNot Nothing Then
                cmd.AddParameter("@Note", Note)
                NoteSet = ",[Note] = @Note"
            End If
            cmd.AddTimestamp()
            
			cmd.ExecuteNonQuery("UPDATE [RelationshipTypes] SET [SourceObjectTypeID] = @SourceObjectTypeID," + _
			                    "[Name] = @Name" + NoteSet + _
			                    ",[LastEditDate]=@LastEditDate" + _
			                    " WHERE ID=@ID",CommandType.Text,retCode)
		End Using
        If retCode Then DataSyncHelper.RegisterUpdate(Me, parentItem)
        Return retCode
    End Function

	Public Function Delete(ByVal args As DeleteArgs) As Boolean
        ' When the id may not be removed, no SQL runs and False is returned.
        Dim res As DeleteHelper = DatabaseHelper.Instance.CheckAllowDelete(ID)
        If Not res.Allowed Then Return False
		Dim retCode As Boolean

		Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            cmd.AddParameter("@id",ID)
			cmd.ExecuteNonQuery("Delete from [RelationshipTypes] where ID=@id",retCode)
		End Using
        ' Committed only after the row delete has succeeded.
        If retCode Then
            res.Commit(args)
            DataSyncHelper.RegisterDelete(Me)
        End If
        Return retCode
    End Function

    Public Function Exists() As Boolean
        ' An empty id returns False without a query. Otherwise the row counts only when the scalar
        ' is a Guid equal to ID, so a missing row gives False.
        If ID <> Guid.Empty Then
		    Using exist As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
			    exist.AddParameter("@ID",ID)
			    Dim val = exist.ExecuteScalar("Select ID From RelationshipTypes Where ID=@ID")
			    If TypeOf(val) Is Guid Then
				    Return CType(val, Guid) = ID
			    End If
            End Using
        End If
        Return False
    End Function

    Public Function Insert(ByVal parentItem As IHasAuditInfo) As Boolean
		Dim retCode As Boolean

		retCode = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            cmd.AddID("@ID",ID)
            cmd.AddParameter("@SourceObjectTypeID",SourceObjectTypeID)
            cmd.AddParameter("@Name",Name)
            cmd.AddParameter("@Note", Note)
            ' One UtcNow value fills both LastEditDate and CreationDate, so a new row starts with
            ' equal dates.
            cmd.AddParameter("@Date", Date.UtcNow)
            ' A lambda inside a structure method cannot capture Me, so it captures the copy item
            ' instead. The lambda calls Update on that copy and is handed to ExecuteNonQuery.
            Dim item As TRelationshipTypes = Me
            cmd.ExecuteNonQuery("Insert Into [RelationshipTypes] (ID,SourceObjectTypeID,Name,Note,LastEditDate,CreationDate)" + _
			                    " Values (@ID,@SourceObjectTypeID,@Name,@Note,@Date,@Date)",Function() item.Update(parentItem),retCode)
		End Using
        If retCode Then DataSyncHelper.RegisterInsert(Me, parentItem)
        Return retCode
    End Function

    Public Shared Function SelectByObjectTypeID(ByVal typeID As Guid) As ExclusiveDataReader
        Dim res As ExclusiveDataReader
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Dim filter As String
            ' An empty typeID drops the WHERE clause, so every relationship type is returned.
            If typeID <> Guid.Empty Then
                cmd.AddParameter("@typeid", typeID)
                filter = "where SourceObjectTypeID=@typeID"
            Else
                filter = ""
            End If
            res = cmd.ExecuteReader("Select * from [RelationshipTypes] " + filter)
        End Using
        Return res
    End Function

    ''' <summary>
    ''' IHasId.Id is implemented privately and only returns ID, so it can be reached only through
    ''' the interface.
    ''' </summary>
    Private ReadOnly Property IHasId_Id() As Guid Implements IHasId.Id
        Get
            Return ID
        End Get
    End Property

#End Region

End Structure
