Option Strict On
Option Explicit On

Imports System

Namespace My.Resources

    '''<summary>
    '''  Names of the built-in fields of each kind of object, one per line; a custom field may not take one of them. Strongly-typed access to StandardSystemFieldNames.resx (embedded as WellaBex.Application.StandardSystemFieldNames).
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>
    Friend Class StandardSystemFieldNames

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New()
        End Sub

        '''<summary>
        '''  The cached ResourceManager of this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("WellaBex.Application.StandardSystemFieldNames", GetType(StandardSystemFieldNames).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture for lookups through this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        '''<summary>
        '''  Account's built-in field names (one per line).
        '''</summary>
        Friend Shared ReadOnly Property Account() As String
            Get
                Return ResourceManager.GetString("Account", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Contact's built-in field names (one per line).
        '''</summary>
        Friend Shared ReadOnly Property Contact() As String
            Get
                Return ResourceManager.GetString("Contact", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Lead's built-in field names (one per line).
        '''</summary>
        Friend Shared ReadOnly Property Lead() As String
            Get
                Return ResourceManager.GetString("Lead", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Opportunity's built-in field names (one per line).
        '''</summary>
        Friend Shared ReadOnly Property Opportunity() As String
            Get
                Return ResourceManager.GetString("Opportunity", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Quotation's built-in field names (one per line).
        '''</summary>
        Friend Shared ReadOnly Property Quotation() As String
            Get
                Return ResourceManager.GetString("Quotation", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sale's built-in field names (one per line).
        '''</summary>
        Friend Shared ReadOnly Property Sale() As String
            Get
                Return ResourceManager.GetString("Sale", resourceCulture)
            End Get
        End Property

    End Class

End Namespace
