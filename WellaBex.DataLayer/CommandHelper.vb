' Wraps one ADO.NET DbCommand from DatabaseHelper's provider factory, bound to the parent helper's
' connection or a clone of it, and offers helpers for adding parameters, building WHERE fragments
' and running non-query, scalar, reader and data-set calls. Every parameter helper ends in
' AddParameterInternal, which reuses a parameter that already has the same name, normalizes the
' value through AssignParameterValue and, once SqlMode is Insert or Update, records the name so
' GetSql can generate the statement. Each Execute method sets CommandText, clears _willClose,
' opens the connection only if it was closed, and sends failures to HandleExceptions. SqlMode must
' be set before parameters are added, because the name set only exists after the setter runs.
' Dispose closes the connection when it is a clone or the parent does not keep it open, unless a
' reader already owns closing it.
Imports System.Data.Common
Imports System.Text.RegularExpressions
Imports System.Text
Imports WellaBex.Reporting
''' <summary>
''' Wrapper class around ADO.NET command object
''' </summary>
Public NotInheritable Class CommandHelper
  Implements IDisposable, IDbCommandWrapper
  ''' <summary>
  ''' The provider factory decides how the TimeSpan maps onto this command's timeout.
  ''' </summary>
  Public Sub SetTimeout(ByVal ts As TimeSpan)
    DatabaseHelper.DbFactory.SetTimeout(Me.Command, ts)
  End Sub
  ''' <summary>
  ''' Runs sql as text with updateAction as the upsert callback; result is True on success, or when
  ''' an insert-classified failure is resolved by updateAction returning True, and the affected row
  ''' count is discarded.
  ''' </summary>
  Public Function ExecuteInsert(ByVal sql As String,
  ByVal updateAction As Func(Of Boolean)) As Boolean
    Dim result As Boolean = False
    ExecuteNonQuery(sql, System.Data.CommandType.Text,
    updateAction, result)
    Return result
  End Function
  ''' <summary>
  ''' Chooses whether AddParameterInternal records parameter names and which statement GetSql builds
  ''' from them.
  ''' </summary>
  Public Enum CommandSqlMode
    ''' <summary>
    ''' don't capture SQL statement
    ''' </summary>
    None
    ''' <summary>
    ''' capture only parameter name list
    ''' </summary>
    ''' <remarks>identifier values are not captured</remarks>
    Insert

    ''' <summary>
    ''' capture only parameter name list
    ''' </summary>
    ''' <remarks>identifier values are not captured</remarks>
    Update
  End Enum
  Private _sqlMode As CommandSqlMode
  Public Property SqlMode() As CommandSqlMode
    Get
      Return Me._sqlMode
    End Get
    Set(ByVal value As CommandSqlMode)
      Me._sqlMode = value
      If (value = CommandSqlMode.None) Then
        Me._allParameters = Nothing
      ElseIf Me._allParameters Is Nothing Then
        Me._allParameters = New HashSet(Of String)(StringComparer.CurrentCultureIgnoreCase)
      End If
    End Set
  End Property

  Public Function GetSql(ByVal tableName As String) As String
    Dim sql As String = Me.GetSql()
    If Not (sql Is Nothing) Then
      Select Case Me.SqlMode
        Case CommandSqlMode.Insert
          Return "Insert Into [" & tableName & "] " & sql
        Case CommandSqlMode.Update
          Return "Update [" & tableName & "] " & sql
      End Select
    End If
    Return Nothing
  End Function

  ''' <summary>
  ''' Needs at least one captured name; Insert builds the column list and the value list in one loop
  ''' so their positions match whatever order the set enumerates, and Update builds a SET list
  ''' followed by a WHERE on the id column.
  ''' </summary>
  Public Function GetSql() As String
    If (Not (Me._allParameters) Is Nothing) _
    AndAlso Me._allParameters.Any Then
      Select Case Me.SqlMode
        Case CommandSqlMode.Insert
          Dim sbValues As New System.Text.StringBuilder
          Dim sb As New StringBuilder
          ' The id name is excluded at capture time because AddID passes ordinaryParameter False,
          ' so it is added here; the add changes the set itself, and a repeated call just meets
          ' the existing entry.
          If Not [String].IsNullOrEmpty(Me.idParName) Then
            Me._allParameters.Add(Me.idParName)
          End If
          For Each s As String In Me._allParameters
            If sbValues.Length = 0 Then
              sbValues.Append(" VALUES (")
              sb.Append("("c)
            Else
              sbValues.Append(","c)
              sb.Append(","c)
            End If
            sbValues.Append(s)
            ' Column names are the parameter names with the leading @ removed and wrapped in
            ' brackets, so "@Zip" becomes "[Zip]".
            sb.AppendFormat("[{0}]", s.TrimStart("@"c))
          Next
          sbValues.Append(")"c)
          sb.Append(")"c)
          sb.Append(sbValues)
          Return sb.ToString
        Case CommandSqlMode.Update
          Dim sb As New StringBuilder
          For Each s As String In Me._allParameters
            ' @CreationDate is left out of the SET list so an update never rewrites the creation
            ' stamp, even when AddTimestamp or the caller added it.
            If (Not String.Equals(s, "@CreationDate", System.StringComparison.OrdinalIgnoreCase)) Then
              If (sb.Length = 0) Then
                sb.Append("SET ")
              Else
                sb.Append(","c)
              End If
              sb.AppendFormat("[{0}]={1}", s.TrimStart("@"c), s)
            End If
          Next
          ' AddID must have run before this point, because the WHERE clause is built from
          ' idParName.
          sb.Append(" WHERE ")
          sb.AppendFormat("[{0}]={1}", Me.idParName.TrimStart("@"c), Me.idParName)
          Return sb.ToString()
      End Select
    End If
    Return Nothing
  End Function

  ''' <summary>
  ''' Read fresh on each use; the constructor compares it with the command's connection to learn
  ''' whether a clone was made.
  ''' </summary>
  Private ReadOnly Property objConnection() As DbConnection
    Get
      Return Me._parent.GetConnection()
    End Get
  End Property
  ''' <summary>
  ''' Mirrors the parent's flag; together with _clonedConnection it decides whether ExecuteReader
  ''' passes CommandBehavior.CloseConnection and whether Dispose closes the connection.
  ''' </summary>
  Private ReadOnly Property _keepOpen() As Boolean
    Get
      Return _parent._keepOpen
    End Get
  End Property
  ''' <summary>
  ''' dumps command parameters into the string builder
  ''' </summary>
  ''' <param name="sb">string builder to be updated</param>
  Public Sub TraceCommandParameters(ByVal sb As System.Text.StringBuilder)
    ' Each parameter is appended as "/name=value", or "/name IS NULL" for Nothing or DBNull; for
    ' example, @Id holding DBNull and @Name holding "x" give "/@Id IS NULL/@Name=x".
    If (objCommand.Parameters.Count > 0) Then
      For Each dbp As DbParameter In objCommand.Parameters
        sb.Append("/"c)
        sb.Append(dbp.ParameterName)
        If (dbp.Value Is Nothing) OrElse IsDBNull(dbp.Value) Then
          sb.Append(" IS NULL")
        Else
          sb.Append("="c)
          sb.Append(dbp.Value)
        End If
      Next
    End If
  End Sub
  ''' <summary>
  ''' Only stops HandleExceptions from passing errors to the parent; ExecuteScalar, ExecuteReader
  ''' and ExecuteDataSet still log the exception, and ExecuteNonQuery skips logging when this flag
  ''' or the parent's HasIgnoreErrors is set.
  ''' </summary>
  Public Property IgnoreErrors() As Boolean
    Get
      Return Me._IgnoreExceptions
    End Get
    Set(ByVal value As Boolean)
      Me._IgnoreExceptions = value
    End Set
  End Property
  Private _IgnoreExceptions As Boolean
  ''' <summary>
  ''' With IgnoreErrors set the exception goes no further, and the caller sees only the
  ''' executionSucceeded flag and the default result.
  ''' </summary>
  Private Sub HandleExceptions(ByVal ex As Exception)
    If Not IgnoreErrors Then
      ' Statements starting with "CREATE " in any case pass the raw exception on; all others are
      ' wrapped in NotifyUserException whose message adds the SQL text and the parameter dump.
      If (objCommand IsNot Nothing) AndAlso Not objCommand.CommandText.StartsWith("CREATE ",
      System.StringComparison.InvariantCultureIgnoreCase) Then
        Dim sb As New System.Text.StringBuilder(ex.Message)
        sb.Append(" : ")
        sb.Append(Me.objCommand.CommandText)
        Me.TraceCommandParameters(sb)
        _parent.HandleExceptions(New NotifyUserException(sb.ToString(), ex))
      Else
        _parent.HandleExceptions(ex)
      End If
    End If
  End Sub
  ''' <summary>
  ''' The single command reused by every Execute call; CommandText and parameters stay in place
  ''' between calls until they are overwritten or ClearParameters runs.
  ''' </summary>
  Private ReadOnly objCommand As DbCommand
  Private ReadOnly objFactory As DbProviderFactory = Nothing
  Private ReadOnly _parent As DatabaseHelper
  ''' <summary>
  ''' True when the factory returned a different connection object than the parent's; such a
  ''' connection belongs to this instance and is closed in Dispose.
  ''' </summary>
  Private _clonedConnection As Boolean
  ''' <summary>
  ''' Obtained from the factory during construction and released only in Dispose.
  ''' </summary>
  Private ReadOnly exclusiveLock As IDisposable
  Friend Sub New(ByVal parent As DatabaseHelper, ByVal allowWrite As Boolean)
    _parent = parent
    ' An empty connection string for the requested read or write access stops construction before
    ' any command or connection is created.
    Dim strConnString As String = Me._parent.GetConnectionString(allowWrite)
    If [String].IsNullOrEmpty(strConnString) Then
      ' do not attempt to log error to database to avoid recursive calls
      Throw New SuppressException("Connection not initialized: empty connection string")
    End If
    objFactory = DatabaseHelper.DbFactory.DbProviderFactory
    objCommand = objFactory.CreateCommand()
    ' If the parent's connection is already open, the command's connection is opened too, so the
    ' Execute methods find it open and leave opening alone.
    objCommand.Connection = DatabaseHelper.DbFactory.CloneConnection(objConnection, strConnString, _keepOpen)
    ' Compared by reference: a shared connection must not be closed by Dispose while the parent
    ' keeps it open.
    _clonedConnection = Not (objCommand.Connection Is objConnection)
    If (objConnection.State = ConnectionState.Open) _
    AndAlso (objCommand.Connection.State <> ConnectionState.Open) Then
      objCommand.Connection.Open()
    End If
    exclusiveLock = DatabaseHelper.DbFactory.CreatePreferredLock()
  End Sub

  ''' <summary>
  ''' Set at the end of every Dispose call, so repeated calls do nothing.
  ''' </summary>
  Private disposedValue As Boolean = False        ' To detect redundant calls

  ' IDisposable
  Private Sub Dispose(ByVal disposing As Boolean)
    If Not Me.disposedValue Then
      Try
        ' When a reader was opened with CommandBehavior.CloseConnection, that reader closes the
        ' connection, so Dispose leaves it alone; a shared connection is closed only when the
        ' parent does not keep it open.
        If (Not Me._willClose) AndAlso (objCommand.Connection.State = ConnectionState.Open) Then
          If (Me._clonedConnection) OrElse Not Me._keepOpen Then
            ' The close is timed and logged only when DAL profiling is on and the close took at
            ' least the configured threshold.
            Dim d1 As Date = Date.Now

            objCommand.Connection.Close()
            If GCF.LogParameters.ProfileDAL Then
              Dim timeSpent As TimeSpan = Date.Now.Subtract(d1)
              If timeSpent >= GCF.LogParameters.ProfileDALThreshold Then
                GCF.LogService.Log("Connection closed,sec:{0:0.000}", timeSpent.TotalSeconds)
              End If
            End If
          End If
        End If
        ' The command and its parameters are disposed only on an explicit Dispose; any error here
        ' is swallowed so the lock below is still released.
        If disposing Then
          objCommand.Parameters.Clear()
          objCommand.Dispose()
        End If
      Catch
        ' intentionally left blank
      End Try
      Try
        If (Me.exclusiveLock IsNot Nothing) Then
          Me.exclusiveLock.Dispose()
        End If
      Catch
        ' intentionally left blank
      End Try
    End If
    Me.disposedValue = True
  End Sub
  Public Function AddInParameter(ByVal name As String,
  ByVal values() As String, ByRef where As String) As Boolean
    ' A Nothing or empty array returns False and leaves where unchanged.
    If (values IsNot Nothing) AndAlso values.Any Then
      ' build parameter list
      Dim sbValues As New System.Text.StringBuilder
      ' For example, name "t.Code" with values {"A","B"} adds @i_t_Code_1="A" and @i_t_Code_2="B"
      ' and appends "(t.Code IN (@i_t_Code_1,@i_t_Code_2))", joined to an existing where with AND.
      Dim parName As String = "@i_" & name.Replace("."c, "_"c)
      Dim parCount As Integer = 0
      For Each v As String In values
        If sbValues.Length = 0 Then
          sbValues.Append("("c)
          sbValues.Append(name)
          sbValues.Append(" IN (")
        Else
          sbValues.Append(",")
        End If
        parCount += 1
        Dim parNameValue As String = parName & "_" & parCount.ToString()
        ' Goes through the String overload, so a Nothing element becomes DBNull, and a second call
        ' with the same name overwrites the values of the same parameter names.
        AddParameter(parNameValue, v)
        sbValues.Append(parNameValue)
      Next
      sbValues.Append("))")
      If Not [String].IsNullOrEmpty(where) Then
        where &= " AND "
      End If
      where &= sbValues.ToString
      Return True
    End If
    Return False
  End Function
  ''' <summary>
  ''' For example, "red car" becomes "%red%car%"; value must not be Nothing.
  ''' </summary>
  Public Shared Function PrepareLikeParameter(ByVal value As String) As String
    'Replace each space with % sign to allow for wildcards
    Return "%"c & value.Replace(" "c, "%"c) & "%"c
  End Function
  ''' <summary>
  ''' ensures value is wrapped
  ''' in % signs and unique parameter is created
  ''' finally the WHERE criteria is updated
  ''' </summary>
  ''' <returns>name of parameter created</returns>
  Public Function AddLikeParameter(ByVal name As String, ByVal value As String, Optional ByRef where As String = Nothing) As String
    ' An empty or Nothing value adds nothing, leaves where unchanged and returns Nothing.
    If Not [String].IsNullOrEmpty(value) Then
      'Replace each space with % sign to allow for wildcards
      value = PrepareLikeParameter(value)
      ' For example, name "p.Title" with value "big dog" adds @i_p_Title="%big%dog%" and appends
      ' "(p.Title LIKE @i_p_Title)"; a second call with the same name overwrites that one
      ' parameter.
      Dim parName As String = "@i_" & name.TrimStart("@"c).Replace("."c, "_"c)
      AddParameter(parName, value)
      'add where criteria
      If Not [String].IsNullOrEmpty(where) Then
        where &= " AND "
      End If
      where &= String.Format("({0} LIKE {1})", name, parName)
      Return parName
    Else
      Return Nothing
    End If
  End Function
  ''' <summary>
  ''' splits value into words and adds each as a like parameter
  ''' </summary>
  Public Sub AddAndSplitLikeParameter(ByVal names() As String,
  ByVal value As String, ByVal parSuffix As String,
  ByRef where As String)
    If Not [String].IsNullOrEmpty(value) Then
      Dim index As Integer = 0
      ' Splitting on whitespace runs can produce empty pieces at the ends, which are skipped so
      ' index counts only real words.
      For Each s As String In System.Text.RegularExpressions.Regex.Split(value, "\s+")
        If Not [String].IsNullOrEmpty(s) Then
          ' For example, names {"a.N","a.D"}, value " x y" and suffix "w" add @i_a_Nw0="%x%" and
          ' @i_a_Nw1="%y%" and append "(a.N like @i_a_Nw0 OR a.D like @i_a_Nw0) AND (a.N like
          ' @i_a_Nw1 OR a.D like @i_a_Nw1)".
          AddLikeParameter(names, s, parSuffix & index.ToString(System.Globalization.CultureInfo.InvariantCulture), where)
          index += 1
        End If
      Next
    End If
  End Sub
  Private Function AddLikeParameter(ByVal names() As String, ByVal value As String, ByVal parSuffix As String, ByRef where As String) As String
    If Not [String].IsNullOrEmpty(value) _
    AndAlso names.Any Then
      'Replace each space with % sign to allow for wildcards
      value = "%"c & value.Replace(" "c, "%"c) & "%"c
      ' The parameter name comes from the first name only and is shared by every column in the OR
      ' group.
      Dim parName As String = "@i_" & names(0).Replace("."c, "_"c) & parSuffix
      AddParameter(parName, value)
      'add where criteria
      If Not [String].IsNullOrEmpty(where) Then
        where &= " AND "
      End If
      Dim sb As New StringBuilder
      sb.Append("("c)
      For i As Integer = 0 To names.Length - 1
        If i > 0 Then
          sb.Append(" OR ")
        End If
        sb.AppendFormat("{0} like {1}", names(i), parName)
      Next
      sb.Append(")"c)
      where &= sb.ToString()
      Return parName
    Else
      Return Nothing
    End If
  End Function
  Public Function AddParameter(ByVal name As String, ByVal value As String, ByVal maxLength As Integer) As DbParameter
    ' For example, maxLength 5 turns "abc  def" into "abc  " and then "abc"; Nothing passes
    ' through and becomes DBNull.
    If (value IsNot Nothing) AndAlso (value.Length > maxLength) Then
      value = value.Substring(0, maxLength).TrimEnd()
    End If
    Return AddParameterInternal(name, value)
  End Function
  Public Function AddParNText(ByVal name As String, ByVal value As String) As DbParameter
    Dim par As DbParameter = AddParameterInternal(name, value)
    ' The value is assigned first, and then the provider's SetNText adjusts the parameter.
    DatabaseHelper.DbFactory.SetNText(par)
    Return par
  End Function

  Public Shared Function IsValidDate(ByVal dt As Date) As Boolean
    ' Rejects the default Date and anything at or before the OLE Automation base returned by
    ' Date.FromOADate(0).
    Return (dt <> Nothing) AndAlso (dt > Date.FromOADate(0))
  End Function
  Public Function AddParameter(ByVal name As String, ByVal dt As Date, ByVal dtDefault As Date) As DbParameter
    ' Invalid dates are replaced by dtDefault, which is stored without being checked itself.
    If Not IsValidDate(dt) Then
      dt = dtDefault
    End If
    Return AddParameterInternal(name, dt)
  End Function
  Public Function AddParameter(ByVal name As String, ByVal dt As Date) As DbParameter
    If Not IsValidDate(dt) Then
      ' Default or too-early dates are stored as DBNull.
      Return AddParameterInternal(name, DBNull.Value)
    Else
      Return AddParameterInternal(name, dt)
    End If
  End Function
  Public Function AddParameter(ByVal name As String, ByVal value As Guid) As DbParameter
    ' Guid.Empty is stored as DBNull; AddParameterNotNull keeps the empty Guid instead.
    If value.Equals(Guid.Empty) Then
      Return AddParameterInternal(name, DBNull.Value)
    Else
      Return AddParameterInternal(name, value)
    End If
  End Function
  Public Function AddParameterNotNull(ByVal name As String, ByVal value As String) As DbParameter
    If value Is Nothing Then
      ' Stores an empty string rather than DBNull.
      value = ""
    End If
    Return AddParameterInternal(name, value)
  End Function
  Public Function AddParameterNotNull(ByVal name As String, ByVal value As Guid) As DbParameter
    Return AddParameterInternal(name, value)
  End Function
  Public Function AddParameter(ByVal name As String, ByVal value As Guid?) As DbParameter
    ' Both a missing value and Guid.Empty become DBNull.
    If Not value.HasValue OrElse value.Value.Equals(Guid.Empty) Then
      Return AddParameterInternal(name, DBNull.Value)
    Else
      Return AddParameterInternal(name, value)
    End If
  End Function
  Public Sub AddTimestamp()
    ' One UtcNow reading feeds both stamps, so they are equal on insert; outside Insert mode only
    ' @LastEditDate is added, so SqlMode must be set first.
    Dim dtNow As Date = Date.UtcNow
    AddParameter("@LastEditDate", dtNow)
    If SqlMode = CommandSqlMode.Insert Then
      AddParameter("@CreationDate", dtNow)
    End If
  End Sub
  ''' <summary>
  ''' Set by AddID and read by GetSql for the insert column list and the update WHERE clause; a
  ''' later AddID replaces it.
  ''' </summary>
  Private idParName As String
  ''' <summary>
  ''' value is ByRef: an empty Guid is replaced by a new one and written back so the caller learns
  ''' the key; ordinaryParameter False keeps the id out of the captured names.
  ''' </summary>
  Public Function AddID(ByVal name As String, ByRef value As Guid) As DbParameter
    idParName = name
    If value = Nothing Then
      value = Guid.NewGuid
    End If
    Return AddParameterInternal(name, value, False)
  End Function
  Public Function AddParameter(ByVal name As String, ByVal value As String) As DbParameter
    ' Nothing becomes DBNull; other strings take the generic String path, which applies the
    ' provider's SetNText.
    If value Is Nothing Then
      Return Me.AddParameterNull(name)
    End If
    Return Me.AddParameterInternal(name, value)
  End Function
  Public Sub AddParameters(ByVal prefix As String, ByVal address As TAddress)
    ' For example, prefix "Ship" gives @ShipAddress1 through @ShipCountry, plus @ShipCountryName
    ' only when TAccounts.SUPPORTS_COUNTRYNAME is set.
    AddParameter("@" & prefix & "Address1", address.Address1)
    AddParameter("@" & prefix & "Address2", address.Address2)
    AddParameter("@" & prefix & "City", address.City)
    AddParameter("@" & prefix & "State", address.State)
    AddParameter("@" & prefix & "Zip", address.Zip)
    AddParameter("@" & prefix & "Country", address.Country)
    If TAccounts.SUPPORTS_COUNTRYNAME Then
      AddParameter("@" & prefix & "CountryName", address.CountryName)
    End If
  End Sub

  Public Function AddParameter(ByVal name As String, ByVal value As DateTime?) As DbParameter
    ' Nothing becomes DBNull; other values pass through the Date overload, so default or too-early
    ' dates also become DBNull.
    If value Is Nothing Then
      Return Me.AddParameterNull(name)
    Else
      Return Me.AddParameter(name, value.Value)
    End If
  End Function
  Public Function AddParameter(ByVal name As String, ByVal value As Object) As DbParameter
    ' Takes the Object path of AssignParameterValue, which unwraps WeakReference values.
    Return AddParameterInternal(name, value)
  End Function
  Private Function AddParameterInternal(Of T)(ByVal name As String, ByVal value As T) As DbParameter
    ' Marks the parameter as ordinary, so its name is captured while SqlMode is Insert or Update.
    Return AddParameterInternal(name, value, True)
  End Function
  Public Shared Sub AssignParameterValue(ByVal par As DbParameter, ByVal value As String)
    ' Unlike the generic String path, this one sets the value directly without calling SetNText.
    If value Is Nothing Then
      par.Value = DBNull.Value
    Else
      par.Value = value
    End If
  End Sub
  Public Shared Sub AssignParameterValue(Of T)(ByVal par As DbParameter, ByVal value As T)
    Try
      ' Dispatch depends on the static type T, not on the runtime type of value.
      If GetType(T) Is GetType(Object) Then
        ' inline verison of Clarity.Common.Extensions.UnwrapObject
        Dim obj As Object = value
        Dim wasWeakRef As Boolean = False

        ' Follows nested WeakReference chains to the final target; for example, a WeakReference
        ' holding "abc" stores "abc", while a collected target stores DBNull.
        While (obj IsNot Nothing) AndAlso (TypeOf obj Is WeakReference)
          obj = CType(obj, WeakReference).Target
          wasWeakRef = True
        End While
        ' A Delegate, passed directly or found behind a weak reference, is never stored and
        ' becomes DBNull.
        If TryCast(obj, [Delegate]) IsNot Nothing Then
          obj = Nothing
          wasWeakRef = True
        End If
        If obj Is Nothing Then
          par.Value = DBNull.Value
        Else
          If wasWeakRef Then
            par.Value = obj
          Else
            par.Value = value
          End If
        End If
      ElseIf (value Is Nothing) AndAlso (GetType(T) Is GetType(String)) Then
        par.Value = DBNull.Value
      ElseIf (GetType(T) Is GetType(String)) Then
        ' Ensure proper NText setting from nvarchar or ntext field
        '  Under SQLCE strings are set to ntext to avoid 4000 character limit
        DatabaseHelper.DbFactory.SetNText(par, value.ToString())
      Else
        ' Other types, nullable types included, are stored as passed.
        par.Value = value
      End If
    Catch ex As Exception
      ' The failure is logged and then rethrown as InvalidOperationException naming T and the
      ' value, for example "System.Int32/5".
      GCF.LogService.Log(ex, "")
      Dim sValue As String
      If value Is Nothing Then
        sValue = "(null)"
      Else
        sValue = String.Format("{0}/{1}", value.GetType().FullName, value.ToString)
      End If
      Throw New InvalidOperationException(String.Format("Unable to assign value: generic type {0}, value: {1}", GetType(T).FullName, sValue), ex)
    End Try
  End Sub

  Private Function AddParameterNull(ByVal name As String) As DbParameter
    ' ordinaryParameter True, so null parameters are captured like others.
    Return Me.AddParameterInternal(name, DBNull.Value, True)
  End Function
  Public Sub ClearParameters()
    ' Only the command's parameters are removed; the captured names and idParName stay, so GetSql
    ' still lists earlier names.
    objCommand.Parameters.Clear()
  End Sub
  Private Function AddParameterInternal(Of T)(ByVal name As String, ByVal value As T, ByVal ordinaryParameter As Boolean) As DbParameter
    Try
      ' An existing parameter of that name only gets a new value and is not captured again.
      If objCommand.Parameters.Contains(name) Then
        Dim par As DbParameter = objCommand.Parameters(name)
        AssignParameterValue(Of T)(par, value)
        Return par
      End If
      Dim parameter As DbParameter = objFactory.CreateParameter()
      parameter.ParameterName = name
      ' The value is assigned before the parameter is added, so a failed assignment leaves the
      ' command unchanged.
      AssignParameterValue(Of T)(parameter, value)
      ' Names are captured only when SqlMode is not None and the caller marks the parameter as
      ' ordinary.
      If (Me._allParameters IsNot Nothing) Then
        If ordinaryParameter Then
          Me._allParameters.Add(name)
        End If
      End If
      Return objCommand.Parameters(objCommand.Parameters.Add(parameter))
    Catch ex As Exception
      GCF.LogService.Log(ex, "")
      Dim stringValue As String, typeName As String
      If value Is Nothing Then
        typeName = "(null)"
        stringValue = "(null)"
      Else
        typeName = value.GetType().FullName
        stringValue = value.ToString
      End If
      ' The failure is logged, then rethrown as InvalidOperationException naming the parameter,
      ' the value type and the value.
      Throw New InvalidOperationException(String.Format("Unable to add parameter: generic type {3}, name {0}, value type {1} value {2}. Please see error log for details", name, typeName, stringValue, GetType(T).FullName))
    End Try
  End Function

  Public Function AddParameter(ByVal name As String, ByVal value As Object, ByVal parameterDirection As System.Data.ParameterDirection) As Integer
    ' Bypasses AssignParameterValue and name capture, so Nothing is stored as passed; it does not
    ' look for an existing parameter of the same name and returns the new index.
    Dim parameter As DbParameter = objFactory.CreateParameter
    parameter.ParameterName = name
    parameter.Value = value
    parameter.Direction = parameterDirection
    Return objCommand.Parameters.Add(parameter)
  End Function

  Public Function AddParameter(ByVal parameter As DbParameter) As Integer
    ' The caller's parameter is added as built and is not captured for GetSql.
    Return objCommand.Parameters.Add(parameter)
  End Function
  Public ReadOnly Property Command As DbCommand
    Get
      ' Changes made through this command are seen by every later Execute call.
      Return objCommand
    End Get
  End Property
  ''' <summary>
  ''' Nothing whenever SqlMode is None, which turns name capture off.
  ''' </summary>
  Private _allParameters As HashSet(Of String)
  ''' <summary>
  ''' When True, ExecuteNonQuery, ExecuteScalar and ExecuteReader pass the command to the provider's
  ''' UpdateDbCommand just before running it.
  ''' </summary>
  Private _UpdateSqlQueries As Boolean
  ' This code added by Visual Basic to correctly implement the disposable pattern.
  Public Sub Dispose() Implements IDisposable.Dispose
    ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
    Dispose(True)
    ' Cleanup is already done, so the runtime does not need to finalize this object.
    GC.SuppressFinalize(Me)
  End Sub
  Public Property UpdateSqlQueries() As Boolean
    Get
      Return _UpdateSqlQueries
    End Get
    Set(ByVal value As Boolean)
      _UpdateSqlQueries = value
    End Set
  End Property
  Public Function ExecuteNonQuery(ByVal spName As String) As Boolean
    ' Execute SQL statement with no Result set
    Dim executionState As Boolean
    ' Only the success flag is returned; the row count is discarded.
    ExecuteNonQuery(spName, executionState)

    Return executionState
  End Function
  Public Function ExecuteNonQueryAffected(ByVal spName As String) As Integer
    ' Execute SQL statement with no Result set
    Dim executionState As Boolean
    ' Returns -1 when execution fails, because that is the starting value of the result.
    Return ExecuteNonQuery(spName, executionState)
  End Function
  Private Function ExecuteNonQueryAffectedInternal(ByVal spName As String) As Integer Implements IDbCommandWrapper.ExecuteNonQuery
    ' Routes the interface's ExecuteNonQuery to the row-count version.
    Return Me.ExecuteNonQueryAffected(spName)
  End Function
  Public Function ExecuteNonQuery(ByVal spName As String, ByRef executionSucceeded As Boolean) As Integer
    ' Passes CommandType.StoredProcedure on to the next overload.
    Return ExecuteNonQuery(spName, System.Data.CommandType.StoredProcedure, executionSucceeded)
  End Function

  Public Function ExecuteNonQuery(ByVal query As String, ByVal commandtype As System.Data.CommandType, ByRef executionSucceeded As Boolean) As Integer
    ' Execute SQL statement with no Result set
    Return ExecuteNonQuery(query, commandtype, Nothing, executionSucceeded)
  End Function

  Private Sub OpenConnection()
    ' DatabaseHelper opens the command's own connection, which may be a clone.
    DatabaseHelper.OpenConnection(objCommand.Connection)
  End Sub

  Private Function ExecuteNonQuery(ByVal query As String, ByVal commandtype As System.Data.CommandType, ByVal handleUpsert As Func(Of Boolean), ByRef executionSucceeded As Boolean) As Integer
    ' Forwards to the public overload that does the work.
    Return Me.ExecuteNonQuery(query, handleUpsert,
    executionSucceeded)
  End Function
  Private Sub UpdateDbCommand(cmd As DbCommand)
    ' Skipped unless UpdateSqlQueries is set.
    If Me.UpdateSqlQueries Then
      DatabaseHelper.DbFactory.UpdateDbCommand(cmd)
    End If
  End Sub
  Public Function ExecuteNonQuery(ByVal query As String, ByVal handleUpsert As Func(Of Boolean), ByRef executionSucceeded As Boolean) As Integer
    ' Execute SQL statement with no Result set
    objCommand.CommandText = query
    ' Reset because this call opens no reader, so Dispose may close the connection again.
    _willClose = False
    Dim retVal As Integer = -1
    Dim handle As Integer = 0
    Try
      ' Remembers whether this call must open the connection; the opening happens inside the
      ' profiler's Using block, and the connection stays open afterwards until Dispose or a reader
      ' closes it.
      Dim closeConnection As Boolean = (objCommand.Connection.State = ConnectionState.Closed)
      Using cmdProfiler As IDisposable = DatabaseHelper.CreateCmdProfiler(objCommand, closeConnection)
        If (cmdProfiler IsNot Nothing) Then
          handle = CType(cmdProfiler, DatabaseHelper.CmdProfiler).Seed
        End If
        If closeConnection Then
          Me.OpenConnection()
        End If
        Me.UpdateDbCommand(objCommand)
        retVal = objCommand.ExecuteNonQuery()
      End Using
      executionSucceeded = True
    Catch ex As Exception
      executionSucceeded = False
      ' Logging is skipped when either this instance or the parent ignores errors.
      If Not Me.IgnoreErrors AndAlso
      Not _parent.HasIgnoreErrors Then
        GCF.LogService.Log(ex, query)
      End If
      ' When the provider classifies the failure as an insert error, the callback decides the
      ' outcome; if it returns True the original exception is not reported.
      If (handleUpsert IsNot Nothing) AndAlso
      DatabaseHelper.DbFactory.IsExceptionInsert(ex) Then
        executionSucceeded = handleUpsert.Invoke()
      End If
      ' Also reached when no callback was given or the error was not an insert error, because
      ' executionSucceeded is still False.
      If Not executionSucceeded Then
        HandleExceptions(ex)
      End If
    Finally
      'NOOP
    End Try
    ' Holds -1 when execution failed.
    Return retVal
  End Function

  Public Function ExecuteExists(ByVal spFrom As String) As Boolean
    ' For example, "From Users Where Id=@id" runs "select 1 From Users Where Id=@id"; text not
    ' starting with "From " throws before anything runs.
    If Not spFrom.StartsWith("From ", StringComparison.CurrentCultureIgnoreCase) Then
      Throw New ArgumentException("statement must start with 'From '")
    End If
    Dim success As Boolean
    Dim obj As Object = Me.ExecuteScalar("select 1 " & spFrom, success)
    If Not success Then
      Return False
    End If
    Try
      ' With no rows the scalar is Nothing, which converts to 0 and yields False; values that fail
      ' to convert also yield False.
      If Not IsDBNull(obj) Then
        Return CType(obj, Integer) = 1
      End If
    Catch
      'NOOP
    End Try
    Return False
  End Function
  Public Function ExecuteScalar(ByVal spName As String) As Object
    ' Execute statement with a scalar return value
    Dim executionState As Boolean
    ' The success flag is discarded.
    Return Me.ExecuteScalar(spName, executionState)
  End Function
  ''' <summary>
  ''' Checks if record exists by Id GUID
  ''' </summary>
  ''' <param name="tableName">name of the table</param>
  ''' <param name="fieldName">GUID field Name</param>
  ''' <param name="idValue">GUID id to check</param>
  ''' <returns>True if matching Guid found</returns>
  Public Function CheckExists(ByVal tableName As String, ByVal fieldName As String, ByVal idValue As Guid) As Boolean
    ' Guid.Empty returns False without a query; the @id parameter stays on the command after the
    ' call.
    If (idValue <> Nothing) Then
      AddParameter("@id", idValue)
      Dim obj As Object = Me.ExecuteScalar("Select " & fieldName & " from " & tableName & " where " & fieldName & "=@id")
      ' True only when the returned value is a Guid equal to idValue; no row or DBNull gives
      ' False.
      If (TypeOf obj Is Guid) AndAlso (CType(obj, Guid) = idValue) Then
        Return True
      Else
        Return False
      End If
    Else
      Return False
    End If

  End Function
  Public Function GetGuid(ByVal spName As String) As Guid?
    ' Returns Nothing when there is no row, when the value is DBNull or when it is not a Guid.
    Dim obj As Object = ExecuteScalar(spName)
    If TypeOf obj Is Guid Then
      Return CType(obj, Guid)
    End If
    Return Nothing
  End Function
  Public Function ExecuteScalar(ByVal query As String, ByVal commandtype As System.Data.CommandType, ByRef executionSucceeded As Boolean) As Object
    ' Execute statement with a scalar return value
    Return ExecuteScalar(query, executionSucceeded)
  End Function
  Public Function ExecuteScalar(ByVal query As String, ByRef executionSucceeded As Boolean) As Object
    ' Execute statement with a scalar return value
    objCommand.CommandText = query
    ' The same open pattern as ExecuteNonQuery; unlike there, every failure is logged, and Nothing
    ' is returned.
    _willClose = False
    Dim returnValue As Object = Nothing
    Dim handle As Integer = 0
    Try
      Dim closeConnection As Boolean = (objCommand.Connection.State = ConnectionState.Closed)
      Using cmdProfiler As IDisposable = DatabaseHelper.CreateCmdProfiler(objCommand, closeConnection)
        If (cmdProfiler IsNot Nothing) Then
          handle = CType(cmdProfiler, DatabaseHelper.CmdProfiler).Seed
        End If
        If closeConnection Then
          Me.OpenConnection()
        End If
        UpdateDbCommand(objCommand)
        returnValue = objCommand.ExecuteScalar
      End Using
      executionSucceeded = True
    Catch ex As Exception
      executionSucceeded = False
      GCF.LogService.Log(ex, query)
      HandleExceptions(ex)
    Finally
      ' NOOP
    End Try
    Return returnValue
  End Function
  ''' <summary>
  ''' appends or criteria to existing where criteria 
  ''' and updates both
  ''' </summary>
  Public Sub AppendOr(ByRef sWhere As String, ByVal crit As String, ByVal parName As String, ByVal value As Object)
    ' Every "@" in crit is replaced by parName; for example, crit "Name = @" with "@n" becomes
    ' "Name = @n".
    AppendOr(sWhere, crit.Replace("@", parName))
    AddParameter(parName, value)
  End Sub
  ''' <summary>
  ''' appends and criteria to existing where criteria 
  ''' and updates both
  ''' </summary>
  Public Sub AppendAnd(ByRef sWhere As String, ByVal crit As String, ByVal parName As String, ByVal value As Object)
    ' The same "@" substitution as AppendOr, joined with AND instead.
    AppendAnd(sWhere, crit.Replace("@", parName))
    AddParameter(parName, value)
  End Sub
  ''' <summary>
  ''' appends criteria (enclosed in parenthesis) and 
  ''' adds OR condition (when necessary).
  ''' modifies given where criteria.
  ''' </summary>
  ''' <param name="sWhere">the where criteria to update</param>
  Public Sub AppendOr(ByRef sWhere As String, ByVal newWhere As String)
    ' Nothing compares equal to "" in Visual Basic, so it counts as empty; the old criteria are
    ' wrapped before OR, so "A AND B" plus "C" gives "(A AND B) OR (C)".
    If sWhere <> "" Then
      sWhere = "(" & sWhere & ") OR "
    End If
    sWhere &= "(" + newWhere + ")"
  End Sub
  ''' <summary>
  ''' appends and criteria (enclosed in parenthesis) and adds 
  ''' AND condition (when necessary).
  ''' modifies given where criteria.
  ''' </summary>
  ''' <param name="sWhere">the where criteria to update</param>
  Public Sub AppendAnd(ByRef sWhere As String, ByVal newWhere As String)
    If sWhere <> "" Then
      ' Unlike AppendOr, the existing criteria are not wrapped; "(X)" plus "Y" gives "(X) AND
      ' (Y)".
      sWhere &= " AND "
    End If
    sWhere &= "(" & newWhere & ")"
  End Sub
  ''' <summary>
  ''' True only after ExecuteReader opened a reader with CloseConnection; every Execute call resets
  ''' it, and Dispose reads it.
  ''' </summary>
  Private _willClose As Boolean
  Public Function ExecuteReader(ByVal spName As String, ByVal where As String) As ExclusiveDataReader
    If Not [String].IsNullOrEmpty(where) Then
      ' spName is SELECT text here, and where is appended after " WHERE " only when it is not
      ' empty.
      spName &= " WHERE " & where
    End If
    Return ExecuteReader(spName)
  End Function
  Public Function ExecuteReportQuery(ByVal query As String,
    ByVal parameters As IReportingParameters) As ExclusiveDataReader
    Dim sSQL As String
    ' query must leave out the leading "select"; for example, "Name From T" in sample mode becomes
    ' "select top (10) Name From T".
    If (parameters IsNot Nothing) AndAlso parameters.Sample Then
      sSQL = "select top (10) " & query
    Else
      sSQL = "select " & query
    End If
    Return Me.ExecuteReader(sSQL)
  End Function
  Public Function ExecuteReader(ByVal query As String) As ExclusiveDataReader
    ' The literal False fills the ByRef state, so success is not reported.
    Return Me.ExecuteReader(query, System.Data.CommandType.Text, False)
  End Function
  Public Function ExecuteReader(ByVal query As String, ByVal commandType As System.Data.CommandType, ByRef executionState As Boolean) As ExclusiveDataReader
    objCommand.CommandText = query
    _willClose = False

    ' Execute SQL statement with a result set
    Dim reader As DbDataReader = Nothing
    Try
      Dim closeConnection As Boolean = (objCommand.Connection.State = ConnectionState.Closed)
      Using DatabaseHelper.CreateCmdProfiler(objCommand, closeConnection)
        If closeConnection Then
          Me.OpenConnection()
        End If
        ' For a cloned connection, or one the parent does not keep open, the reader gets
        ' CloseConnection so closing it closes the connection, and _willClose stops Dispose from
        ' closing it under the open reader.
        If Not _keepOpen OrElse _clonedConnection Then
          UpdateDbCommand(objCommand)
          reader = objCommand.ExecuteReader(CommandBehavior.CloseConnection)
          _willClose = True
        Else
          UpdateDbCommand(objCommand)
          reader = objCommand.ExecuteReader()
        End If
      End Using
      executionState = True
    Catch ex As Exception
      executionState = False
      GCF.LogService.Log(ex, query)
      Me.HandleExceptions(ex)
    Finally
      'NOOP
    End Try
    ' Nothing on failure; otherwise the reader is wrapped in ExclusiveDataReader.
    If reader Is Nothing Then
      Return Nothing
    Else
      Return New ExclusiveDataReader(reader)
    End If
  End Function
  Public Function ExecuteDataSet(ByVal spName As String) As DataSet
    ' Execute SQL statement and fill a Dataset
    Return Me.ExecuteDataSet(spName, False)
  End Function
  Public Function ExecuteDataSet(ByVal spName As String, ByRef executionSucceeded As Boolean) As DataSet
    'Execute SQL statement and fill a Dataset
    Return ExecuteDataSet(spName, System.Data.CommandType.StoredProcedure, executionSucceeded)
  End Function

  Public Function ExecuteDataSet(ByVal query As String, ByVal commandtype As System.Data.CommandType, ByRef executionSucceeded As Boolean) As DataSet
    ' Execute SQL statement and fill a Dataset
    Return ExecuteDataSet(query, commandtype, objCommand.Connection.State, executionSucceeded)
  End Function
  Private Function ExecuteDataSet(ByVal query As String, ByVal commandtype As System.Data.CommandType, ByVal connectionstate As System.Data.ConnectionState, ByRef executionSucceeded As Boolean) As DataSet
    ' Forwards to the public overload that does the work.
    Return ExecuteDataSet(query, connectionstate, executionSucceeded)
  End Function

  Public Function ExecuteDataSet(ByVal query As String, ByVal connectionstate As System.Data.ConnectionState, ByRef executionSucceeded As Boolean) As DataSet
    ' Execute SQL statement and fill a Dataset
    Using adap As DbDataAdapter = objFactory.CreateDataAdapter()
      objCommand.CommandText = query
      _willClose = False
      adap.SelectCommand = objCommand
      Dim ret As New DataSet
      Try
        ' Fill opens a closed connection and closes it again, and leaves an open one open; on
        ' failure the DataSet is still returned, possibly empty or partly filled.
        adap.Fill(ret)
        executionSucceeded = True
      Catch ex As Exception
        executionSucceeded = False
        GCF.LogService.Log(ex, query)
        HandleExceptions(ex)
      Finally
        'NOOP
      End Try
      Return ret
    End Using
  End Function

#Region "IDbCommandWrapper"
  Private Sub IDbCommandWrapper_AddParameter(parameterName As String, parameterValue As Date?) Implements IDbCommandWrapper.AddParameter
    ' Goes through the DateTime? overload, so Nothing and invalid dates become DBNull.
    AddParameter(parameterName, parameterValue)
  End Sub

  Private Sub IDbCommandWrapper_AddParameter(parameterName As String, parameterValue As System.Nullable(Of Decimal)) Implements IDbCommandWrapper.AddParameter
    ' A Decimal? without a value boxes to Nothing, which the Object path stores as DBNull.
    AddParameter(parameterName, CType(parameterValue, Object))
  End Sub

  Private Sub IDbCommandWrapper_AddParameter(parameterName As String, parameterValue As String) Implements IDbCommandWrapper.AddParameter
    ' Nothing becomes DBNull through the String overload.
    AddParameter(parameterName, parameterValue)
  End Sub

  Private Sub IDbCommandWrapper_AddParameter(parameterName As String, parameterValue As Guid?) Implements IDbCommandWrapper.AddParameter
    ' Unlike the public Guid? overload, Guid.Empty is stored as a value here; only a missing value
    ' becomes DBNull.
    If parameterValue.HasValue Then
      AddParameterInternal(Of Guid?)(parameterName, parameterValue)
    Else
      AddParameterNull(parameterName)
    End If
  End Sub

  Private Sub IDbCommandWrapper_AddParameter(parameterName As String, parameterValue As Integer?) Implements IDbCommandWrapper.AddParameter
    ' A missing value becomes DBNull; otherwise the number is stored as passed.
    If parameterValue.HasValue Then
      AddParameterInternal(Of Integer?)(parameterName, parameterValue)
    Else
      AddParameterNull(parameterName)
    End If
  End Sub
#End Region ' IDbCommandWrapper

End Class
