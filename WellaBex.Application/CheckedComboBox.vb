' Lets the user check several Guid-identified items in a Janus checked combo held in InnerControl
' and mirrors the checks into the bound data source. Assigning DataSource keeps only ITypeList or
' IComboSource values, wrapping NameWithId arrays first, and decides whether Timer1 must poll the
' binding. OnDataSourceChanged then fills the drop-down either directly from DataSource or by
' merging cached GetDropDownDataSource items with it. CheckedValuesChanged assigns and removes ids
' on an ITypeList source, and Validating rejects more than 300000 checked ids on a DataForm
' outside advanced search.
Imports WellaBex.BusinessLayer
Imports System.ComponentModel

Public Class CheckedComboBox

    ''' <summary>
    ''' Keyed by Id so Contains and Remove work on Guids; AllItems is the pool from which Assign
    ''' takes the item to add.
    ''' </summary>
    Private Class NameIdTypeList
        Inherits ObjectModel.KeyedCollection(Of Guid, NameWithId)
        Implements ITypeList

        Dim AllItems As NameWithId()

        Sub New(ByVal items As NameWithId())
            Me.AllItems = items
        End Sub

        Protected Overrides Function GetKeyForItem(ByVal item As NameWithId) As System.Guid
            Return item.Id

        End Function

        Public Sub Assign(ByVal id As System.Guid) Implements ITypeList.Assign
            If Not Contains(id) Then
                Add(AllItems.FirstOrDefault(Function(x) x.Id = id))
            End If
        End Sub

        Private Function ITypeList_Contains(ByVal accountProductId As System.Guid) As Boolean Implements ITypeList.Contains
            Return MyBase.Contains(accountProductId)
        End Function

        Public Function GetIds() As System.Collections.Generic.IEnumerable(Of System.Guid) Implements ITypeList.GetIds
            Return From x In Me Select x.Id
        End Function

        Private Sub RemoveById(ByVal id As System.Guid) Implements ITypeList.Remove
            MyBase.Remove(id)
        End Sub
    End Class

    Public Sub New()
        InitializeComponent()
        InnerControl.ComboStyle = Janus.Windows.GridEX.ComboStyle.DropDownList
    End Sub

    ''' <summary>
    ''' True only when UIUtils.IsDevStudio says so; FillTypes checks it so that no connection test
    ''' or data fetch runs inside the designer.
    ''' </summary>
    Public Shadows ReadOnly Property DesignMode As Boolean
        Get
            If UIUtils.IsDevStudio Then
                Return True
            End If
            Return False
        End Get
    End Property

    Sub FillTypes()
        If DesignMode Then Return

        InnerControl.UncheckAll()


        InnerControl.DropDownDisplayMember = DisplayMember
        InnerControl.DropDownValueMember = ValueMember
        ' Without a connection the drop-down is emptied and cachedSource is left as it was.
        If Not ConnectionManager.IsConnection Then
            InnerControl.DropDownDataSource = Nothing
            Return
        End If
        ' Direct mode lists DataSource items by their Id and Name, read late-bound, and bypasses
        ' both the cache and GetDropDownDataSource.
        If UseDirectDataSource Then
            Me.InnerControl.DropDownList.ClearItems()
            If DataSource IsNot Nothing Then
                For Each item In DataSource
                    InnerControl.DropDownList.AddItem(item.Id, item.Name)
                Next
            End If

            Return
        End If

        ' Fetch Array.
        Dim sourceArray = GetDropDownDataSource()

        ' An empty list rather than Nothing marks the source as fetched, so OnDataSourceChanged
        ' later merges instead of calling FillTypes again.
        If sourceArray Is Nothing Then
            cachedSource = New List(Of IHasId)
        Else
            cachedSource = New List(Of IHasId)(sourceArray.Cast(Of IHasId))
        End If

        FillInnerControlSourceFromCachedSource()
    End Sub

    ''' <summary>
    ''' Cached items come first, and a DataSource item follows only if its Id is new, since
    ''' HashSet.Add returns False for a duplicate; for example, cache {A, B} and source {B, C} give
    ''' A, B, C. The display and value members then switch to NameWithId's Name and Id.
    ''' </summary>
    Private Sub FillInnerControlSourceFromCachedSource()
        ' Merge sources and remember their ids, and put them in a list.
        Dim ids As Generic.HashSet(Of Guid) = New Generic.HashSet(Of Guid)
        Dim list As New List(Of NameWithId)
        For Each item In cachedSource
            ids.Add(item.Id)
            list.Add(New NameWithId(item))
        Next

        If DataSource IsNot Nothing Then
            For Each item In DataSource
                If ids.Add(item.Id) Then
                    list.Add(New NameWithId(item))
                End If
            Next
        End If

        ' Copy the names and ids to this list as NameId objects.
        InnerControl.DropDownDisplayMember = "Name"
        InnerControl.DropDownValueMember = "Id"
        InnerControl.DropDownDataSource = list
    End Sub

    Private Sub UpdateDataSource()
        ' Fetch Array.
        Dim sourceArray = GetDropDownDataSource()
        Return

    End Sub


    ''' <summary>
    ''' Subclasses supply the list. The base throws, and OnDataSourceChanged's non-direct call
    ''' swallows that, leaving cachedSource Nothing so the next change retries.
    ''' </summary>
    Protected Overridable Function GetDropDownDataSource() As Array
        Throw New NotImplementedException
    End Function

    Public Overridable Property DisplayMember As String = "Name"

    Public Overridable Property ValueMember As String

    Public ReadOnly Property NeedToHide() As Boolean
        Get
            Return False
        End Get

    End Property


    <DefaultValue(False)> _
    Public Property UseDirectDataSource As Boolean


    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property DataSource As Object

        Get
            Return mDataSource
        End Get
        Set(ByVal value As Object)
            ' Plain NameWithId arrays are wrapped so they pass the ITypeList check below and can
            ' be kept in step with the checks.
            If value IsNot Nothing AndAlso TypeOf value Is NameWithId() Then
                value = New NameIdTypeList(CType(value, NameWithId()))
                Me.DisplayMember = "Name"
                Me.ValueMember = "ID"
            End If

            Dim newSource As Object
            Dim needEnableTimer As Boolean = False
            ' The timer is switched off only for an enumerable with no loading IDetailData item. A
            ' null, DBNull or non-enumerable value, or one with a loading item (which is then
            ' dropped), starts polling.
            If value IsNot Nothing AndAlso Not IsDBNull(value) Then
                ' Check if this is a detail datacollection that is currently loading.
                If TypeOf value Is IEnumerable Then
                    If CType(value, IEnumerable).OfType(Of Object).Any(Function(x) TypeOf x Is IDetailData AndAlso CType(x, IDetailData).IsLoading) Then
                        needEnableTimer = True
                        value = Nothing
                    Else
                        needEnableTimer = False
                    End If
                Else
                    needEnableTimer = True
                End If
            Else
                needEnableTimer = True
            End If

            ' Any other type is stored as Nothing; for example, a List(Of String) disables the
            ' timer and clears the source.
            If TypeOf value Is ITypeList OrElse TypeOf value Is IComboSource Then
                newSource = value
            Else
                newSource = Nothing
            End If


            ' Refilling happens only when the reference or the timer state changes, so reassigning
            ' the same source does nothing.
            If mDataSource IsNot newSource OrElse needEnableTimer <> Timer1.Enabled Then
                Timer1.Enabled = needEnableTimer
                mDataSource = newSource
                OnDataSourceChanged()
            End If
        End Set
    End Property
    Protected mDataSource As Object

    ''' <summary>
    ''' In direct mode, fill failures propagate. Otherwise the first call fetches through FillTypes,
    ''' and later calls only re-merge the cache with the new source.
    ''' </summary>
    Protected Sub OnDataSourceChanged()

        If Not UseDirectDataSource Then
            InnerControl.ValueItemDataMember = ValueMember
        End If

        If UseDirectDataSource Then
            Try
                FillTypes()
            Catch ex As Exception
                Throw
            End Try
        Else
            If cachedSource Is Nothing Then
                Try
                    FillTypes()
                Catch ex As Exception

                End Try
            Else
                FillInnerControlSourceFromCachedSource()
            End If
        End If
        ' Assign the list of ids as the valuesdatasource.
        InnerControl.ValuesDataSource = mDataSource

    End Sub

    ''' <summary>
    ''' Nothing until the first non-direct fill; FillTypes writes it and the merge step reads it.
    ''' </summary>
    Private cachedSource As List(Of IHasId)

    Private _selectedIds As System.Guid()
    Public ReadOnly Property SelectedIds As System.Guid()
        Get
            Return _selectedIds
        End Get
    End Property

    ''' <summary>
    ''' Keeps an ITypeList source in step with the checks: newly checked ids are assigned, then ids
    ''' no longer checked are removed. For example, list {A, B} with checks {B, C} gains C and loses
    ''' A. Each pass first collects ids in idList so the collection is not changed while it is being
    ''' enumerated.
    ''' </summary>
    Private Sub CheckedComboBox1_CheckedValuesChanged(sender As Object, e As EventArgs) Handles InnerControl.CheckedValuesChanged
        If UseDirectDataSource Then
            Return
        End If

        Dim values = InnerControl.CheckedValues
        If values Is Nothing Then
            _selectedIds = Nothing
        Else
            _selectedIds = values.Cast(Of System.Guid).ToArray
        End If


        ' Check if there is a datasource assigned.
        If mDataSource IsNot Nothing Then
            ' Check if it's not filled with DbNulls.
            If IsDBNull(mDataSource) Then
                Return
            End If

            If values Is Nothing Then
                Return
            End If
            ' Strongly typed accesses (for performance).
            If TypeOf mDataSource Is ITypeList Then
                Dim typeList As ITypeList = CType(mDataSource, ITypeList)

                Dim idList As New List(Of Guid)
                For Each accountProductId In SelectedIds
                    If Not typeList.Contains(accountProductId) Then
                        idList.Add(accountProductId)
                    End If
                Next
                For Each accountProductId In idList
                    typeList.Assign(accountProductId)
                Next

                ' Fill list with values in the datasource, but not in values.
                idList = New List(Of Guid)
                For Each accountProductId In typeList.GetIds
                    If Array.IndexOf(values, accountProductId) < 0 Then
                        idList.Add(accountProductId)
                    End If
                Next
                For Each accountProductId In idList
                    typeList.Remove(accountProductId)
                Next


            End If

        End If

    End Sub

    ''' <summary>
    ''' Rereads the DataSource binding while polling so the setter runs again with the current
    ''' value; once that value is a loaded enumerable, the setter stops the timer. Read errors are
    ''' ignored until the next tick.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim bin = Me.DataBindings("DataSource")
        If bin IsNot Nothing Then
            Try
                bin.ReadValue()
            Catch
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Applies only to ITypeList sources on a DataForm outside advanced search.
    ''' </summary>
    Private Sub CheckedComboBox1_Validating(sender As Object, e As CancelEventArgs) Handles InnerControl.Validating
        Dim typeList As ITypeList = TryCast(mDataSource, ITypeList)

        If typeList Is Nothing Then
            Return
        End If

        Dim form = Me.FindForm
        If form Is Nothing Then
            Return
        End If

        Dim dataform = TryCast(form, DataForm)
        If dataform Is Nothing Then
            Return
        End If

        If dataform.IsAdvancedSearch Then
            Return
        End If

        Dim ids = typeList.GetIds
        If ids Is Nothing Then
            Return
        End If
        ' At most 300000 ids are accepted. Above that, the warning shows the count as {0} and the
        ' limit as {1}, and cancelling keeps focus in the control.
        Const mx = 300000
        Dim count = ids.Count
        If count <= mx Then
            Return
        End If
        WellaBexApp.Show(Me, String.Format("Only {1} items can be checked. You checked {0} items. Please deselect some, otherwise you will experience problems with visualizing and filtering", count, mx), FindForm.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)


        e.Cancel = True
    End Sub

    Private Sub CheckedComboBox_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Validating

    End Sub
End Class
