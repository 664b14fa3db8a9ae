' Maps one row of the AccountOptionFields table to an object and holds the SQL that reads,
' inserts, updates and deletes such rows. Instances are filled through their properties, and
' Insert and Update send those field values as parameters. The shared Delete and Select methods
' work from an id alone and need no instance. Each write uses a CommandHelper from
' DatabaseHelper.Instance and, once the statement reports success, is registered with
' DataSyncHelper against the parent item. Insert picks the next display order itself, so a value
' set in Order beforehand is replaced.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports WellaBex.IntegrationServices

''' <summary>
''' Implements IHasId through AccountOptionFieldId, so code working with IHasId reads and writes
''' this row's key.
''' </summary>
Public NotInheritable Class TAccountOptionFields
    Implements IHasId

    ''' <summary>
    ''' Row key; Insert sets it back to Guid.Empty when the insert fails.
    ''' </summary>
    Private _optionFieldId As Guid
    Private _dataType As String
	''' <summary>
	''' DataType, DataFormat and DropDownValues are stored and written as plain strings; nothing
	''' here parses or checks them.
	''' </summary>
	Private _dataFormat As String
	Private _dropDownValues As String
    Private _name As String
	Private _description As String
	''' <summary>
	''' Display position; Insert overwrites it with one more than the table's current maximum, while
	''' Update writes it back unchanged.
	''' </summary>
	Private _order As Integer
    Private _enabled As Boolean

    Public Property AccountOptionFieldId() As Guid Implements IHasId.Id
        Get
            Return _optionFieldId
        End Get
        Set(ByVal Value As Guid)
            _optionFieldId = Value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal Value As String)
            _name = Value
        End Set
    End Property
	
	Public Property DataType() As String
        Get
            Return _dataType
        End Get
        Set(ByVal Value As String)
            _dataType = Value
        End Set
	End Property 
	
	Public Property DataFormat() As String
        Get
            Return _dataFormat
        End Get
        Set(ByVal Value As String)
            _dataFormat = Value
        End Set
	End Property 
	
	Public Property DropDownValues() As String
        Get
            Return _dropDownValues
        End Get
        Set(ByVal Value As String)
            _dropDownValues = Value
        End Set
    End Property

	
    Public Property Description() As String
        Get
            Return _description
        End Get
        Set(ByVal Value As String)
            _description = Value
        End Set
    End Property
	
	
    Public Property Order() As Integer
        Get
            Return _order
        End Get
        Set(ByVal Value As Integer)
            _order = Value
        End Set
    End Property

    Public Property Enabled() As Boolean
        Get
            Return _enabled
        End Get
        Set(ByVal Value As Boolean)
            _enabled = Value
        End Set
    End Property

   

	''' <summary>
	''' Leaves the id at Guid.Empty, the strings at Nothing, Order at 0 and Enabled at False until
	''' the properties are set.
	''' </summary>
	Sub New()
    End Sub

	''' <summary>
	''' Asks DatabaseHelper whether the row may be deleted before any SQL runs; if that is refused,
	''' the table is not touched and False is returned.
	''' </summary>
	Public Shared Function Delete(ByVal optionFieldId As Guid, ByVal args As DeleteArgs) As Boolean

        Dim delHelper As DeleteHelper = DatabaseHelper.Instance.CheckAllowDeleteObj(optionFieldId)
        If delHelper.Allowed Then

            ' ok.
            Dim executionSucceeded As Boolean = False
            Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)

                cmd.AddParameter("@i_OptionFieldId", optionFieldId)

                cmd.ExecuteNonQuery("DELETE FROM [AccountOptionFields] WHERE [AccountOptionFieldId]=@i_OptionFieldId", CommandType.Text, executionSucceeded)
            End Using

            ' Commit on the delete helper and the sync registration run only after the DELETE
            ' reported success, so a failed statement triggers neither.
            If executionSucceeded Then

                ' Perform after deletion objects
                delHelper.Commit(args)

                DataSyncHelper.RegisterDelete(GetType(TAccountOptionFields), optionFieldId)

                Return True
            End If
        End If

        ' Reached both when deletion was refused and when the statement failed; the caller cannot
        ' tell the two apart.
        Return False
    End Function

    Public Function Insert(ByVal parentItem As CommonData.IHasAuditInfo) As Boolean

        Dim success As Boolean = False

        
		Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
			Dim nextOrder As Integer = 1

			' MAX over an empty table yields NULL, which arrives as DBNull, so the first row gets
			' order 1; with a current maximum of 4 the new row gets 5.
			Dim result As Object = cmd.ExecuteScalar("Select Max([Order]) FROM [AccountOptionFields]", CommandType.Text, success) 
			If result IsNot DBNull.Value Then
				nextOrder = nextOrder + CType(result, Integer)
			End If

            cmd.AddID("@i_Id", _optionFieldId)

            cmd.AddParameter("@i_Name", _name)
			cmd.AddParameter("@i_DataType", _dataType)
			cmd.AddParameter("@i_DataFormat", _dataFormat)
			cmd.AddParameter("@i_DropDownValues", _dropDownValues)
			cmd.AddParameter("@i_Description", _description)
			' The computed order is kept in the object as well and stays there even if the insert
			' fails; only the id is reset below.
			_order = nextOrder
			cmd.AddParameter("@i_Order", nextOrder)
            cmd.AddParameter("@i_Enabled", _enabled)

            ' One timestamp feeds both columns, so a new row starts with equal creation and
            ' last-edit times.
            Dim now As DateTime = DateTime.UtcNow
            cmd.AddParameter("@LastEdit", now)
            cmd.AddParameter("@Creation", now)

            ' The lambda hands Update on this same object to ExecuteNonQuery; when it is called is
            ' decided inside CommandHelper.
            cmd.ExecuteNonQuery("INSERT INTO [AccountOptionFields] ([AccountOptionFieldId],[DataType],[DataFormat],[DropDownValues],[Name],[Description],[Order],[Enabled],[LastEditDate],[CreationDate]) VALUES (@i_Id,@i_DataType,@i_DataFormat,@i_DropDownValues,@i_Name,@i_Description,@i_Order,@i_Enabled,@LastEdit,@Creation)", Function() Me.Update(parentItem), success)
        End Using
        ' On failure the id is cleared; on success the new row is registered with DataSyncHelper
        ' against the parent item.
        If Not success Then
            _optionFieldId = Guid.Empty    ' back
        Else
            DataSyncHelper.RegisterInsert(Me, parentItem)
        End If
        Return success
    End Function

	
	''' <summary>
	''' Returns a reader over every column of the row with this id; an id with no row gives a reader
	''' with no rows.
	''' </summary>
	Public Shared Function SelectOne(ByVal optionFieldId As Guid) As ExclusiveDataReader
        Dim executionSucceeded As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)

            cmd.AddParameter("@i_OptionFieldId", optionFieldId)

            Return cmd.ExecuteReader("SELECT * FROM [AccountOptionFields] WHERE [AccountOptionFieldId]=@i_OptionFieldId", CommandType.Text, executionSucceeded)
        End Using
    End Function

    ''' <summary>
    ''' Rows come back sorted by Name, not by the Order column.
    ''' </summary>
    Public Shared Function SelectAll() As ExclusiveDataReader
        Dim executionSucceeded As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Return cmd.ExecuteReader("SELECT * FROM [AccountOptionFields] ORDER BY [Name]", CommandType.Text, executionSucceeded)
        End Using
    End Function
	
	
    ''' <summary>
    ''' Writes every field, including Order as the object holds it, to the row with this id;
    ''' CreationDate is left unchanged.
    ''' </summary>
    Public Function Update(ByVal parentItem As CommonData.IHasAuditInfo) As Boolean
        Dim success As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)

            cmd.AddParameter("@i_Id", _optionFieldId)
			cmd.AddParameter("@i_Name", _name)
			cmd.AddParameter("@i_DataType", _dataType)
			cmd.AddParameter("@i_DataFormat", _dataFormat)
			cmd.AddParameter("@i_DropDownValues", _dropDownValues)
		    cmd.AddParameter("@i_Description", _description)
		    cmd.AddParameter("@i_Order", _order)
		    cmd.AddParameter("@i_Enabled", _enabled)
			
            ' The statement's @LastEditDate parameter is not added above, so this call is what
            ' supplies it.
            cmd.AddTimestamp()

            cmd.ExecuteNonQuery("UPDATE [AccountOptionFields] SET [DataType]=@i_DataType,[DataFormat]=@i_DataFormat,[DropDownValues]=@i_DropDownValues,[Name]=@i_Name,[Description]=@i_Description,[Order]=@i_Order,[Enabled]=@i_Enabled,[LastEditDate]=@LastEditDate WHERE [AccountOptionFieldId] = @i_Id", CommandType.Text, success)

        End Using
        ' Only a successful update is registered with DataSyncHelper.
        If success Then DataSyncHelper.RegisterUpdate(Me, parentItem)

        Return success
    End Function

     

End Class
