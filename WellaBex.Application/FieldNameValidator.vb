' Checks the text of a bound WinForms control as a name (a custom field name, a drop-down value,
' or an entry in a caller-supplied list) and reports problems through an ErrorProvider and message
' boxes. Init attaches the control and an object type, and the object type decides which custom
' field definitions, reserved names and built-in type properties InitForValidation loads. Validate
' clears the global cache, reloads those sets and runs ValidateInner. ValidateInner applies the
' injected validation service first, then the checks for the current Mode, and finally writes any
' corrected text back to the control. The control's Validated event runs ValidateInner as well,
' with inValidation set so that ShowValidationError does not open its message box.
Imports System.ComponentModel
Imports WellaBex.WinControls.Integration
Imports WellaBex.BusinessLayer
Imports WellaBex.DAL
Imports System.Text.RegularExpressions
Imports WellaBex.CommonData.DataValidation
Imports WellaBex.CommonData
Partial Public Class FieldNameValidator
Inherits Component
#Region "Properties"
    ''' <summary>
    ''' Id of the field being edited. Guid.Empty means a new field in ValidatePropertyName. In
    ''' DropDownValue mode it is compared with the multi-type property ids, and for relationship
    ''' types it is cast to an ObjectTypeID.
    ''' </summary>
    Public Property FieldId As Guid
    <DefaultValue(True)> Public Property Enabled As Boolean = True
    ''' <summary>
    ''' Kept inside validationParameters so the validation service sees it. ValidateNoDuplicates
    ''' also uses it to skip the item being edited. Setting Guid.Empty marks the object as new.
    ''' </summary>
    Public Property ValueId As Guid
    Get
        Return validationParameters.ExistingId
    End Get
    Set(value As Guid)
        validationParameters.ExistingId = value
        validationParameters.AssumeObjectIsNew = (value = Guid.Empty)
    End Set
    End Property

    ''' <summary>
    ''' Created on first read and added to the component's container, if there is one, so it is
    ''' disposed along with it. The setter throws once any provider exists, including one the getter
    ''' created, so a custom provider must be assigned before anything reads this property.
    ''' </summary>
    Public Property ErrorProvider As System.Windows.Forms.ErrorProvider
    Get
        If _errorProvider Is Nothing Then
            _errorProvider = New System.Windows.Forms.ErrorProvider()
            If Me.Container IsNot Nothing Then Me.Container.Add(_errorProvider)
        End If
        Return _errorProvider
    End Get
    Set(value As System.Windows.Forms.ErrorProvider)
        If Me._errorProvider IsNot Nothing Then
            Throw New InvalidOperationException()
        End If
        _errorProvider = value
    End Set
    End Property
    Private _errorProvider As System.Windows.Forms.ErrorProvider
    ''' <summary>
    ''' Declared WithEvents so that assigning it in Init hooks Control_Validated to the new control
    ''' automatically.
    ''' </summary>
    Private WithEvents Control As System.Windows.Forms.Control
#End Region
    Public Sub Init(ByVal control As System.Windows.Forms.Control)
        Me.Control = control
    End Sub

    ''' <summary>
    ''' Attaches the control before the object type, so both are ready for ValidateInner.
    ''' </summary>
    Public Sub Init(ByVal control As System.Windows.Forms.Control, objectTypeId As ObjectTypeID)
        Init(control)
        Init(objectTypeId)
    End Sub

    ''' <summary>
    ''' Sets the validation parameters' object type and loads the lookup sets at once.
    ''' Control_Validated then uses these sets without reloading them.
    ''' </summary>
    Public Sub Init(objectTypeId As ObjectTypeID)
        Me.objectTypeId = objectTypeId
        validationParameters.ObjectType = New ObjectValidationTypeInfo With {.ObjectTypeId = objectTypeId}
        InitForValidation()
    End Sub

    ''' <summary>
    ''' Splits on both CR and LF characters, so CRLF leaves empty pieces, which are then dropped.
    ''' The pieces are trimmed and compared ignoring case. For example, "Name" CRLF " Phone " CRLF
    ''' gives {"Name", "Phone"}. Blank input returns Nothing, which callers test for.
    ''' </summary>
    Private Shared Function GetReservedFieldNames(input As String) As HashSet(Of String)
        If Not String.IsNullOrWhiteSpace(input) Then
            Return New HashSet(Of String)((From s In input.Split(Environment.NewLine.ToCharArray) Where (Not String.IsNullOrWhiteSpace(s)) Select s.Trim), StringComparer.OrdinalIgnoreCase)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Picks, per object type, the entity type whose public properties count as built-in names, the
    ''' existing custom field definitions, and the reserved names from resources. Option-field types
    ''' convert their option lists and have no entity type. Any other type clears checkType and
    ''' customFields, which disables those checks in ValidatePropertyName.
    ''' </summary>
    Private Sub InitForValidation()
        If objectTypeId = ObjectTypeID.AccountID Then
            checkType = GetType(Account)
            customFields = AccountsSnapshotHelper.GetCustomFields(True)
            reservedFieldNames = GetReservedFieldNames(My.Resources.StandardSystemFieldNames.Account)
        ElseIf objectTypeId = ObjectTypeID.ContactID Then
            checkType = GetType(Contact)
            customFields = ContactsSnapshotHelper.GetCustomFields(True)
            reservedFieldNames = GetReservedFieldNames(My.Resources.StandardSystemFieldNames.Contact)
        ElseIf objectTypeId = ObjectTypeID.OpportunityID Then
            checkType = GetType(Opportunity)
            customFields = OpportunitiesSnapshotHelper.GetCustomFields
            reservedFieldNames = GetReservedFieldNames(My.Resources.StandardSystemFieldNames.Opportunity)
        ElseIf objectTypeId = ObjectTypeID.QuotationID Then
            checkType = GetType(Quotation)
            customFields = QuotationsSnapshotHelper.GetCustomFields
            reservedFieldNames = GetReservedFieldNames(My.Resources.StandardSystemFieldNames.Quotation)
        ElseIf objectTypeId = ObjectTypeID.SaleID Then
            checkType = GetType(Sale)
            customFields = SalesSnapshotHelper.GetCustomFields
            reservedFieldNames = GetReservedFieldNames(My.Resources.StandardSystemFieldNames.Sale)
        ElseIf objectTypeId = ObjectTypeID.CampaignID Then
            checkType = GetType(Campaign)
            customFields = CampaignSnapshotHelper.GetCustomFields
            reservedFieldNames = Nothing
        ElseIf objectTypeId = ObjectTypeID.CaseID Then
            checkType = GetType(CaseGeneral)
            customFields = CaseSnapshotHelper.GetCustomFields
            reservedFieldNames = Nothing
        ElseIf objectTypeId = ObjectTypeID.LeadID Then
            checkType = GetType(Lead)
            customFields = LeadSnapshotHelper.GetCustomFields
            reservedFieldNames = GetReservedFieldNames(My.Resources.StandardSystemFieldNames.Lead)
        ElseIf objectTypeId = ObjectTypeID.AccountOptionFieldID Then
            customFields = GetCustomFields(AccountOptionFieldList.GetOptionFieldList())
            checkType = Nothing
            reservedFieldNames = Nothing
        ElseIf objectTypeId = ObjectTypeID.ContactOptionFieldID Then
            customFields = GetCustomFields(ContactOptionFieldList.GetOptionFieldList())
            checkType = Nothing
            reservedFieldNames = Nothing
        ElseIf objectTypeId = ObjectTypeID.OpportunityOptionFieldId Then
            customFields = GetCustomFields(OpportunityOptionFieldList.GetOptionFieldList())
            checkType = Nothing
            reservedFieldNames = Nothing
        Else
            checkType = Nothing
            customFields = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Maps each option field to a DatabaseFieldInfo so ValidatePropertyName can compare it the
    ''' same way it compares ordinary custom fields.
    ''' </summary>
    Private Shared Function GetCustomFields(Of T As ICustomField)(source As IEnumerable(Of T)) As DatabaseFieldInfo()
        Return (From fieldInfo As T In source Select UserFieldsHelper.CreateDatabaseFieldInfo(fieldInfo.Id, fieldInfo.Name, fieldInfo.DataType, fieldInfo.DataFormat, Nothing)).ToArray
    End Function

#Region "Field validation"
    ''' <summary>
    ''' Allows only whitespace, word characters and ? . - and comma. When the text fails, each
    ''' character is tested alone to collect the distinct offenders: "Price$%" reports "$%". The
    ''' result is False only if the user answers Yes (chooses to change the name). Answering No
    ''' accepts the name. The check reads Control.Text, not the trimmed or corrected text.
    ''' </summary>
    Private Function ValidateSpecialCharacters() As Boolean
        Dim reg As New Regex("^[\s\w\?\.\-\,]+$")
        Dim controlText As String = Me.Control.Text
        If (Not reg.IsMatch(controlText)) Then
            Dim invalidCharacters As New HashSet(Of Char)
            For Each charInText As Char In controlText
                If Not reg.IsMatch(New String(charInText, 1)) Then
                    invalidCharacters.Add(charInText)
                End If
            Next
            If Me.ErrorProvider IsNot Nothing Then
                Dim validationText As String = String.Format("Invalid characters in name: {0}", New String(invalidCharacters.ToArray))
                Me.ErrorProvider.SetError(Me.Control, validationText)
            End If
            If (WellaBexApp.Show(Me.Control.FindForm, _
                "We advise not to use any special characters in name of a field. You can use following characters: "". , - ?"". Do you want to change name? Be careful: if you do change name, you may need to change reports that you've built and that reference old name.", _
                "Validation fails",
                MessageBoxButtons.YesNo, _
                MessageBoxIcon.Warning) = DialogResult.Yes) Then
                Return False
            End If
        End If
        Return True
    End Function
#End Region
#Region "Structure"
    ''' <summary>
    ''' When True, text that is empty after trimming fails before any other check runs.
    ''' </summary>
    Public Property IsRequired As Boolean = True
#End Region
#Region "Private"
    ''' <summary>
    ''' Uses the same text for the message box and the ErrorProvider, with no technical details.
    ''' </summary>
    Private Sub ShowValidationError(messageBoxText As String)
        ShowValidationError(messageBoxText, messageBoxText, "")
    End Sub
    ''' <summary>
    ''' The ErrorProvider is updated every time. The message box is shown only when the call does
    ''' not come from the Validated event.
    ''' </summary>
    Private Sub ShowValidationError(messageBoxText As String, validationText As String, technicalInfo As String)
        If Me.ErrorProvider IsNot Nothing Then
            Me.ErrorProvider.SetError(Me.Control, validationText)
        End If
        If Not inValidation Then
            WellaBexApp.Show(messageBoxText, _
                                "Validation fails", _
                                technicalInfo, _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Error, _
                                MessageBoxDefaultButton.Button1)
        End If
    End Sub

    ''' <summary>
    ''' A disabled validator always passes. Clearing the cache and calling InitForValidation again
    ''' means names added since Init are seen. Any previous error is cleared before the checks run.
    ''' </summary>
    Public Function Validate() As Boolean
        If Not Me.Enabled Then
            Return True
        End If
        WellaBex.BusinessLayer.GlobalCache.ClearCache()
        InitForValidation()
        If Me.ErrorProvider IsNot Nothing Then Me.ErrorProvider.SetError(Me.Control, "")
        Return ValidateInner()
    End Function

    Private ReadOnly _nameValidationService As IDataValidationService
    ''' <summary>
    ''' The service runs first in ValidateInner, before any mode-specific check.
    ''' </summary>
    Public Sub New(nameValidationService As IDataValidationService)
        _nameValidationService = nameValidationService
    End Sub
    ''' <summary>
    ''' Works on the trimmed text. Each auto-correctable result replaces the text, and later results
    ''' are still examined. The first failure that cannot be corrected shows its message and stops.
    ''' Mode checks then run on the possibly corrected text.
    ''' </summary>
    Private Function ValidateInner() As Boolean
        Dim text As String = Control.Text.Trim
        Dim success As Boolean = True
        If IsRequired AndAlso String.IsNullOrEmpty(text) Then
            ShowValidationError("Name is required.")
            Return False
        End If
        For Each validationResult As ValidationResult In _nameValidationService.Validate(text, validationParameters)
            If validationResult.CanBeAutoCorrected Then
                text = validationResult.CorrectedValue
            ElseIf Not validationResult.Success Then
                ShowValidationError(validationResult.ErrorMessage)
                Return False
            End If
        Next
        ' FieldName mode runs the property-name checks and the special-character prompt only if
        ' the property-name checks pass. DropDownValue and Custom modes check for duplicates only.
        Select Case Mode
            Case FieldNameValidatorMode.FieldName
                success = ValidatePropertyName(text)
                If success Then
                    success = ValidateSpecialCharacters()
                End If
            Case FieldNameValidatorMode.DropDownValue
                ' For accounts and contacts, only the type and product multi-type fields are
                ' checked. Any other FieldId leaves success True.
                If Me.objectTypeId = ObjectTypeID.AccountID Then
                    If Me.FieldId = AccountsSnapshotHelper.PROPID_MULTITYPE_TYPES Then
                        success = ValidateNoDuplicates(Of AccountTypeInfo)(text, GlobalCache.Instance.GetAccountTypeList())
                    ElseIf Me.FieldId = AccountsSnapshotHelper.PROPID_MULTITYPE_PRODUCTS Then
                        success = ValidateNoDuplicates(Of AccountProductInfo)(text, GlobalCache.Instance.GetAccountProductList())
                    End If
                ElseIf Me.objectTypeId = ObjectTypeID.ContactID Then
                    If Me.FieldId = ContactsSnapshotHelper.PROPID_MULTITYPE_TYPES Then
                        success = ValidateNoDuplicates(Of ContactTypeInfo)(text, GlobalCache.Instance.GetContactTypeList)
                    ElseIf Me.FieldId = ContactsSnapshotHelper.PROPID_MULTITYPE_PRODUCTS Then
                        success = ValidateNoDuplicates(Of ContactProductInfo)(text, GlobalCache.Instance.GetContactProductList)
                    End If
                ElseIf Me.objectTypeId = ObjectTypeID.ActivityTypeID Then
                    success = ValidateNoDuplicates(Of WellaBex.BusinessLayer.ActivityType)(text, GlobalCache.Instance.GetActivityTypes)
                ElseIf Me.objectTypeId = ObjectTypeID.CampaignID Then
                    success = ValidateNoDuplicates(Of WellaBex.BusinessLayer.Campaign)(text, GlobalCache.Instance.GetCampaignList)
                ElseIf Me.objectTypeId = ObjectTypeID.UserID Then
                    success = ValidateNoDuplicates(Of UserInfo)(text, GlobalCache.Instance.GetUserListFull)
                ElseIf Me.objectTypeId = ObjectTypeID.UserTeamID Then
                    success = ValidateNoDuplicates(Of UserTeam)(text, UserTeams.GetUserTeams)
                ElseIf Me.objectTypeId = ObjectTypeID.RelationshipTypeId Then
                    ' Here FieldId carries the object type whose relationship types are listed,
                    ' and that list is read from the database on every validation.
                    Dim relTypeList As New RelationshipTypes(CType(Me.FieldId, ObjectTypeID))
                    relTypeList.FetchFromDatabase()
                    success = ValidateNoDuplicates(Of RelationshipType)(text, relTypeList)
                ElseIf Me.objectTypeId = ObjectTypeID.DecisionRoleId Then
                    success = ValidateNoDuplicates(Of DecisionRole)(text, DecisionRoles.GetDecisionRoles)
                ElseIf Me.objectTypeId = ObjectTypeID.TermId Then
                    success = ValidateNoDuplicates(Of Term)(text, Terms.GetTerms)
                ElseIf Me.objectTypeId = ObjectTypeID.AccountTabID Then
                    success = ValidateNoDuplicates(Of AccountTabInfo)(text, AccountTabList.GetTabList)
                ElseIf Me.objectTypeId = ObjectTypeID.ContactTabId Then
                    success = ValidateNoDuplicates(Of ContactTabInfo)(text, ContactTabList.GetTabList)
                ElseIf Me.objectTypeId = ObjectTypeID.OpportunityTabId Then
                    success = ValidateNoDuplicates(Of OpportunityTabInfo)(text, OpportunityTabList.GetTabList)
                ElseIf Me.objectTypeId = ObjectTypeID.AccountOptionFieldID Then
                    success = ValidateNoDuplicates(Of AccountOptionField)(text, AccountOptionFieldList.GetOptionFieldList)
                ElseIf Me.objectTypeId = ObjectTypeID.ActionPlanTypeId Then
                    success = ValidateNoDuplicates(Of ActionPlanType)(text, ActionPlanTypes.GetActionPlanTypes)
                Else
                    ' Fallback for any other object type: generic named objects from the cache.
                    success = ValidateNoDuplicates(Of NamedObject)(text, GlobalCache.Instance.GetNamedObjects(Me.objectTypeId))

                    ' A quotation status name must also be unique in every other type listed in
                    ' QuotationStatusTypes, not only in its own type.
                    If success And QuotationStatusTypes.Contains(Me.objectTypeId) Then
                        ' Define quotation status names as system wide global (network wide) name
                        For Each objectType As ObjectTypeID In QuotationStatusTypes()
                            ' Skip validating for the same type as we do in the above.
                            If objectType <> Me.objectTypeId AndAlso Not ValidateNoDuplicates(Of NamedObject)(text, GlobalCache.Instance.GetNamedObjects(objectType)) Then
                                success = False
                                Exit For
                            End If
                        Next
                    End If
                End If
                ' One generic message covers every duplicate source above.
                If Not success Then
                    ShowValidationError("This is duplicate name.")
                End If

            Case FieldNameValidatorMode.Custom
                ' With no CustomNames supplied, Custom mode accepts any name.
                If Me.CustomNames IsNot Nothing Then
                    success = ValidateNoDuplicates(Of NameWithId)(text, CustomNames)
                    If Not success Then
                        ShowValidationError("This is duplicate name.")
                    End If
                End If
        End Select
        ' Update the field if success (Auto corrections)
        If success AndAlso text <> Control.Text Then
            ' Writes the trimmed or auto-corrected text back only on success, so "  Region "
            ' becomes "Region". Failed text stays as typed.
            Control.Text = text
        End If

        Return success
    End Function

    ''' <summary>
    ''' A name matches another item ignoring case, but the item whose Id equals ValueId is ignored.
    ''' Renaming item X to "north" passes when the list holds only X:"North", and fails if some
    ''' Y:"North" exists.
    ''' </summary>
    Private Function ValidateNoDuplicates(Of T As {IHasId, IHasName})(text As String, source As IEnumerable(Of T)) As Boolean
        Return Not source.Any(Function(x) String.Equals(text, x.Name, StringComparison.OrdinalIgnoreCase) AndAlso ValueId <> x.Id)
    End Function

    ''' <summary>
    ''' Returns false if field is already in use
    ''' </summary>
    Private Function ValidatePropertyName(text As String) As Boolean
        ' Empty text passes here. It can only arrive when IsRequired is False.
        If String.IsNullOrEmpty(text) Then Return True

        If Me.customFields IsNot Nothing Then
            For Each def As DatabaseFieldInfo In Me.customFields
                ' A case-insensitive caption match is a clash when it belongs to another field.
                ' For a new field (FieldId empty), every match is a clash. The technical info
                ' records which field ids collided.
                If String.Equals(def.Caption, text, StringComparison.OrdinalIgnoreCase) And _
                               (def.Id <> FieldId OrElse
                               FieldId = Guid.Empty) Then
                    Dim validationText As String = String.Format("Name '{0}' of custom field conflicts with another custom field.", text)
                    Dim technicalInfo As String = ""
                    If FieldId = Guid.Empty Then
                        technicalInfo = String.Format("New object, clashing with field id {0}", def.Id)
                    Else
                        technicalInfo = String.Format("Checking field id {0}, clashing with field id {1}", FieldId, def.Id)
                    End If

                    ShowValidationError(validationText, validationText, technicalInfo)
                    Return False
                End If
            Next
        End If

        ' The set was built with an ignore-case comparer, so "NAME" matches a reserved "Name".
        If Me.reservedFieldNames IsNot Nothing AndAlso Me.reservedFieldNames.Contains(text) Then
            ShowValidationError(String.Format("Name '{0}' is reserved. Please change name", text))
            Return False
        End If

        If Me.checkType IsNot Nothing Then
            ' Compares against the entity type's public property names, matching case exactly. A
            ' new field, or a changed name, is an error. An existing field keeps its name unless
            ' the user presses OK to change it, which returns False. Cancel accepts the name and
            ' the loop goes on.
            For Each [property] As Reflection.PropertyInfo In Me.checkType.GetProperties
                If String.Equals(text, [property].Name) Then
                    Dim validationText As String = String.Format("Name {0} of custom field conflicts with built-in property on object {1}", text, Me.checkType.FullName)
                    If FieldId = Guid.Empty OrElse NameHasChanged(text) Then
                        ShowValidationError(validationText)
                        Return False
                    Else
                        If (WellaBexApp.Show(Me.Control.FindForm, _
                            validationText & " Do you want to change name? Be careful: if you do change name, you may need to change reports that you've built and that reference old name.",
                            "Validation fails",
                            MessageBoxButtons.OKCancel, _
                            MessageBoxIcon.Warning) = DialogResult.OK) Then
                            If Me.ErrorProvider IsNot Nothing Then
                                Me.ErrorProvider.SetError(Me.Control, "Name conflicts with built-in property")
                            End If
                            Return False
                        End If
                    End If
                End If
            Next
        End If
        Return True
    End Function

    Private customFields As DatabaseFieldInfo()
    Private checkType As Type
    ''' <summary>
    ''' Always returns False, so an existing field that clashes with a built-in property always gets
    ''' the OK/Cancel warning instead of the error.
    ''' </summary>
    Private Function NameHasChanged(text As String) As Boolean
        Return False
    End Function

    Private objectTypeId As ObjectTypeID
    Private reservedFieldNames As HashSet(Of String)
    ''' <summary>
    ''' Starts out treating the object as new. Setting ValueId and calling Init later fill in the id
    ''' and the object type.
    ''' </summary>
    Private validationParameters As New ObjectValidationParameters With {.AssumeObjectIsNew = True}
    ''' <summary>
    ''' Runs the checks quietly when focus leaves the control. Exceptions are swallowed, and the
    ''' Finally block resets inValidation so later Validate calls show their message boxes again.
    ''' </summary>
    Private Sub Control_Validated(sender As Object, e As EventArgs) Handles Control.Validated
        If Not Me.Enabled Then Return
        Try
            inValidation = True
            Me.ValidateInner()
        Catch ex As Exception
            ' Do nothing here. We're just validating the name at this point.
        Finally
            inValidation = False
        End Try
    End Sub

    Private inValidation As Boolean
#End Region

#Region "Mode"

    Public Property Mode As FieldNameValidatorMode
    ''' <summary>
    ''' Used only in Custom mode, as the list searched for duplicates.
    ''' </summary>
    Property CustomNames As NameWithId()
#End Region

End Class
