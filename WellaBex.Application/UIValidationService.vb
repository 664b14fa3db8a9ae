' Validates a business object of type T for a WinForms screen. Failures are shown beside the bound
' controls through an error provider, and messages with no control appear together in one dialog.
' Init records the object type and a weak reference to the parent content control; Validate then
' pulls the parent's current item, converts it to T and runs ValidateOnUiThread. That method runs
' per-control name validators, then the metadata's data validators, and hands background checks to
' a wait dialog that calls ValidateOnBackgroundThread and passes its results to
' ShowValidationResults. Controls registered with AddControl are also rechecked one by one after
' each Validated event.
Imports WellaBex.CommonData
Imports WellaBex.CommonData.DataValidation
Imports System.Windows.Forms
Imports System.ComponentModel

Public Class UiValidationService(Of T As Class)
    Inherits Component
    Implements IUiValidationService(Of T)

#Region "Member fields"

    Private ReadOnly _metaDataProvider As IMetaDataProvider
    Private ReadOnly _dataValidationService As CommonData.DataValidation.IDataValidationService
#End Region
#Region "Constructors"
    Public Sub New(ByVal metaDataProvider As CommonData.IMetaDataProvider, ByVal dataValidationService As CommonData.DataValidation.IDataValidationService)
        _metaDataProvider = metaDataProvider
        _dataValidationService = dataValidationService
    End Sub
#End Region

    ''' <summary>
    ''' Maps a field key to its control; Dictionary.Add in AddControl throws on a key registered
    ''' twice.
    ''' </summary>
    Dim dictControls As New Dictionary(Of String, Control)
    Public Function Validate() As Boolean
        Dim obvalue As T = RefreshWithCommonObject()
        ' With no current item, or one that could not be converted to T, there is nothing to
        ' check, so the input counts as valid.
        If obvalue Is Nothing Then Return True
        ' Makes ValidateOnUiThread run any needed background checks itself instead of returning
        ' BackgroundOperationRequired, so only Succeeded or Failed can come back here; the flag
        ' stays set for later calls.
        autoRunBackgroundOperation = True
        Dim result As ValidationResultReason = ValidateOnUiThread(obvalue)
        Return result <> ValidationResultReason.ValidationFailed
    End Function

    Private _validationParameters As New ObjectValidationParameters()

    ''' <summary>
    ''' A weak reference keeps the parent content control collectable while this component still
    ''' exists.
    ''' </summary>
    Private weakRef As WeakReference
    Public Sub Init(ByVal objectTypeID As CommonData.ObjectTypeID, ByVal parentRef As IContentControl)
        ' The object type set here is the key GetMetaData uses, so Init must run before any
        ' validation.
        _validationParameters.ObjectType = New ObjectValidationTypeInfo(GetType(T), CType(objectTypeID, Guid))
        weakRef = New WeakReference(parentRef)
    End Sub
    ''' <summary>
    ''' Refreshes AssumeObjectIsNew and ExistingId from the parent's current item and returns that
    ''' item as T, or Nothing when the parent is gone, has no item, or the item cannot be converted.
    ''' </summary>
    Private Function RefreshWithCommonObject() As T
        Dim obvalue As T = Nothing
        'Try to resolve the object in the parent
        If weakRef IsNot Nothing Then
            Dim cc = TryCast(weakRef.Target, IContentControl)
            If cc IsNot Nothing Then
                Dim item = cc.CurrentItem
                If (item IsNot Nothing) Then
                    Dim isTrans = TryCast(item, BusinessLayer.ICslaTransition)
                    Dim hasId As IHasId = Nothing
                    If isTrans IsNot Nothing Then
                        _validationParameters.AssumeObjectIsNew = isTrans.IsNew
                        obvalue = CType(TryCast(item, BusinessLayer.IBusinessElementData)?.ToCommonObject(), T)
                        If obvalue IsNot Nothing Then hasId = TryCast(obvalue, IHasId)
                    End If
                    ' Prefers the id of the converted object and falls back to the id of the
                    ' original item.
                    hasId = If(hasId, TryCast(item, IHasId))
                    If hasId IsNot Nothing Then _validationParameters.ExistingId = hasId.Id
                End If
            End If
        End If
        Return obvalue
    End Function
    Public Sub RefreshData() Implements IRefreshable.RefreshData
        RefreshWithCommonObject()
    End Sub
    ''' <summary>
    ''' Sets the same two parameters as RefreshWithCommonObject, but from an object the caller
    ''' supplies.
    ''' </summary>
    Public Sub SetValidationParameters(Of TX As {BusinessLayer.ICslaTransition, IHasId})(ByVal sourceObject As TX)
        _validationParameters.AssumeObjectIsNew = sourceObject.IsNew
        _validationParameters.ExistingId = sourceObject.Id
    End Sub

    Public Sub AddControl(ByVal control As System.Windows.Forms.Control, ByVal key As String) Implements IUiValidationService(Of T).AddControl
        dictControls.Add(key, control)
        Dim keyList As List(Of String)
        ' A control may carry several keys; its event handlers are attached only on its first
        ' registration.
        If (Not controlKeys.ContainsKey(control)) Then
            keyList = New List(Of String)
            controlKeys.Add(control, keyList)
            AddHandler control.Validating, AddressOf OnValidatingControl
            AddHandler control.Validated, AddressOf OnValidatedControl
        Else
            keyList = controlKeys(control)
        End If
        If Not keyList.Contains(key) Then
            keyList.Add(key)
        End If

    End Sub

    ''' <summary>
    ''' Runs every name validator for every key of the control, feeding each auto-corrected value
    ''' into the next validator and writing it back to the control. It stops at the first failure,
    ''' shows that message on the control and returns False.
    ''' </summary>
    Private Function ValidateControl(ByVal c As Control) As Boolean
        Dim s As String = c.Text
        For Each key As String In controlKeys(c)
            Dim sch As ObjectValidationParameters = Me.ValidationParameters.CloneForField(key)
            For Each namev As INameValidator In _dataValidationService.GetNameValidators(sch)
                Dim r As ValidationResult = namev.ValidateName(s, sch)
                ' A correction that is blank or whitespace is ignored, and the result then falls
                ' through to the success check.
                If (r.CanBeAutoCorrected AndAlso Not String.IsNullOrWhiteSpace(r.CorrectedValue)) Then
                    s = r.CorrectedValue
                    c.Text = s
                ElseIf (Not r.Success) Then
                    Me.ErrorProvider.SetError(c, r.ErrorMessage)
                    Return False
                End If
            Next
        Next
        Return True
    End Function

    Private Sub OnValidatingControl(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
    End Sub
    Private Sub OnValidatedControl(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim mdt As CommonData.MetaDataTableInfo = GetMetaData()
        ' Skips the check when the object type has no metadata fields.
        If mdt Is Nothing OrElse (mdt.Fields Is Nothing) Then Return
        Dim c As Control = CType(sender, Control)
        If Not (controlKeys.ContainsKey(c)) Then Return
        ' refresh data
        Me.RefreshData()
        'validate
        Me.ErrorProvider.SetError(c, "")
        ValidateControl(c)
    End Sub

    Public Sub InitErrorProvider(ByVal provider As System.Windows.Forms.ErrorProvider)
    End Sub

    Private parentRef As WeakReference
    Private _errorProvider As IUiErrorProvider
    ''' <summary>
    ''' Created lazily on first read; registering with this component's container ties the
    ''' provider's disposal to that container.
    ''' </summary>
    Public Property ErrorProvider() As IUiErrorProvider
        Get
            If _errorProvider Is Nothing Then
                Dim p As New System.Windows.Forms.ErrorProvider
                ' Registering with this component's container, when it has one, ties the provider's
                ' disposal to that container.
                If Me.Container IsNot Nothing Then Me.Container.Add(p)
                _errorProvider = New UiErrorProviderInBox(p)
            End If
            Return _errorProvider
        End Get
        Set(value As IUiErrorProvider)
            ' Replacing an existing provider with a different one throws, so a custom provider
            ' must be assigned before anything reads this property.
            If (_errorProvider IsNot Nothing) AndAlso (_errorProvider IsNot value) Then
                Throw New InvalidOperationException()
            End If
            _errorProvider = value
        End Set
    End Property


    Public Sub ShowValidationResults(ByVal value As ValidateOnBackgroundThreadResults) Implements IUiValidationService(Of T).ShowValidationResults
        If (value.Success) Then
            ' On success, clears the error on every registered control.
            For Each c As Control In dictControls.Values
                Me.ErrorProvider.SetError(c, "")
            Next
        Else


            ' Copying into a dictionary keeps only the last message for a repeated key. Matched
            ' keys are removed, so the dialog shows only messages no control could display.
            Dim mapStringToError As New Dictionary(Of String, String)()
            For Each sval As KeyValuePair(Of String, String) In value.ErrorMessages
                mapStringToError(sval.Key) = sval.Value
            Next
            For Each kv As KeyValuePair(Of String, Control) In dictControls
                If mapStringToError.ContainsKey(kv.Key) Then
                    Me.ErrorProvider.SetError(kv.Value, mapStringToError(kv.Key))
                    mapStringToError.Remove(kv.Key)
                End If
            Next
            ShowValidationErrors(mapStringToError.Values)
        End If
    End Sub

    Private Sub ShowValidationErrors(ByVal errors As IEnumerable(Of String))
        ' All remaining messages are joined with new lines into one dialog, and nothing is shown
        ' when there are none.
        If errors.Any Then
            GCF.LogService.ShowEx(New Exception("Please correct input values"), String.Join(System.Environment.NewLine, errors), True)
        End If
    End Sub

    Private _ValidationService As CommonData.DataValidation.IDataValidationService

    <ServicePropertyAttribute()>
    Public Property ValidationService As CommonData.DataValidation.IDataValidationService
        Get
            Return _ValidationService
        End Get
        Set(value As CommonData.DataValidation.IDataValidationService)
            _ValidationService = value
        End Set
    End Property
#Region "Background type validation"


    Public Function ValidateOnBackgroundThread(ByVal data As T) As ValidateOnBackgroundThreadResults Implements IUiValidationService(Of T).ValidateOnBackgroundThread
        Dim mdt As CommonData.MetaDataTableInfo = GetMetaData()
        Dim errorsByField As New Dictionary(Of String, String)
        If Not (mdt Is Nothing) Then
            ' Gives each failure without a field code its own numbered key so those failures do
            ' not overwrite one another; for example, two such failures plus one on "Name" yield
            ' keys "0", "1" and "Name". A repeated real field code keeps only its last message.
            Dim index As Integer = 0
            For Each v As IDataValidator In mdt.DataValidators
                Dim r As CommonData.ValidationResult = v.Validate(data, Me.ValidationParameters)
                If Not (r.Success) Then
                    Dim fieldCode As String = r.FieldCode
                    If String.IsNullOrWhiteSpace(fieldCode) Then
                        fieldCode = index.ToString()
                        index += 1
                    End If
                    errorsByField(fieldCode) = r.ErrorMessage
                End If
            Next
        End If
        Dim result As New ValidateOnBackgroundThreadResults()
        result.ErrorMessages = errorsByField.ToArray
        Return result
    End Function

    ''' <summary>
    ''' Has the DoWork handler signature: the data to check arrives in e.Argument and the results
    ''' are left in e.Result.
    ''' </summary>
    Private Sub DoValidateOnBackgroundThread(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim data As T = CType(e.Argument, T)
        e.Result = ValidateOnBackgroundThread(data)
    End Sub
#End Region

    Public ReadOnly Property ValidationParameters() As ObjectValidationParameters
        Get
            Return _validationParameters
        End Get
    End Property

    Private Function GetMetaData() As CommonData.MetaDataTableInfo
        Return _metaDataProvider.GetMetaDataInfo(ValidationParameters.ObjectType)
    End Function
    Private controlKeys As New Dictionary(Of Control, List(Of String))()

    Public Function ValidateOnUiThread(ByVal data As T) As ValidationResultReason Implements IUiValidationService(Of T).ValidateOnUiThread
        ' Clears earlier errors first, and this also creates the default error provider if none
        ' was assigned.
        ErrorProvider.Clear()
        '- Validate on an UI thread (important when you want to display a message box for example)
        Dim mdt As CommonData.MetaDataTableInfo = GetMetaData()
        If (mdt Is Nothing) Then Return ValidationResultReason.ValidationSucceeded

        'Nice formatting & validation for controls
        Dim controlsOK As Boolean = True
        ' Every registered field is checked, even after a failure, so each bad control gets its
        ' own error before the method gives up.
        For Each f As CommonData.MetaDataFieldInfo In mdt.Fields
            If (dictControls.ContainsKey(f.FieldName)) AndAlso (Not ValidateControl(dictControls(f.FieldName))) Then
                controlsOK = False
            End If
        Next
        ' Data validators run only when all controls passed.
        If Not controlsOK Then Return ValidationResultReason.ValidationFailed

        Dim resultChecks = ValidationResultReason.ValidationSucceeded
        Dim failure As Boolean = False
        Dim errors As New List(Of String)()

        For Each v As IDataValidator In mdt.DataValidators
            Dim r As CheckValidationResult = v.CheckValidate(data, Me.ValidationParameters)
            Select Case (r.Reason)
                ' Any one validator that needs background work sends the whole check to the
                ' background path, which reruns every data validator through
                ' ValidateOnBackgroundThread.
                Case ValidationResultReason.BackgroundOperationRequired
                    resultChecks = ValidationResultReason.BackgroundOperationRequired
                Case ValidationResultReason.ValidationFailed, ValidationResultReason.ValidationSucceeded
                    If Not r.Result.Success Then
                        failure = True
                        ' A message goes beside the control whose key matches its field code,
                        ' otherwise into the list for the common dialog.
                        If Not String.IsNullOrEmpty(r.Result.FieldCode) AndAlso dictControls.ContainsKey(r.Result.FieldCode) Then
                            ErrorProvider.SetError(dictControls(r.Result.FieldCode), r.Result.ErrorMessage)
                        Else
                            errors.Add(r.Result.ErrorMessage)
                        End If
                    End If
            End Select
        Next
        Dim resultValidate As Boolean
        If resultChecks = ValidationResultReason.BackgroundOperationRequired Then
            If autoRunBackgroundOperation Then
                ' The wait dialog is owned by the parent when it is a Form, otherwise by the
                ' active form, and finally by the main window.
                Dim parentForm As Form
                If weakRef IsNot Nothing Then
                    parentForm = TryCast(weakRef.Target, Form)
                Else
                    parentForm = Nothing
                End If
                If parentForm Is Nothing Then
                    parentForm = Form.ActiveForm
                    If parentForm Is Nothing Then 'goes to the main window
                        parentForm = WellaBexApp.MainForm
                    End If
                End If
                Dim result = ActionHelper.ShowWaitAndRun("Validating input...", parentForm, AddressOf DoValidateOnBackgroundThread, data)
                If TypeOf result Is ValidateOnBackgroundThreadResults Then
                    Dim onBackgroundValidation As ValidateOnBackgroundThreadResults = CType(result, ValidateOnBackgroundThreadResults)
                    ShowValidationResults(onBackgroundValidation)
                    resultValidate = onBackgroundValidation.Success
                Else
                    ' Any result of another type, including none at all, counts as a failure.
                    resultValidate = False
                End If
            Else
                ' Without auto-run, the caller must start the background check itself.
                Return ValidationResultReason.BackgroundOperationRequired
            End If
        Else
            ShowValidationErrors(errors)
            ' Success here is judged on the list of messages that had no matching control.
            resultValidate = (errors.Count = 0)
        End If
        Return If(resultValidate, ValidationResultReason.ValidationSucceeded, ValidationResultReason.ValidationFailed)
    End Function

    ''' <summary>
    ''' Set by Validate and never cleared, so direct calls to ValidateOnUiThread return
    ''' BackgroundOperationRequired only until Validate has run once.
    ''' </summary>
    Private autoRunBackgroundOperation As Boolean
End Class
