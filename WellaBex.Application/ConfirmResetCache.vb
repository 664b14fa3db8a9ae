''' <summary>
''' Confirmation window whose nine check boxes, one per record kind from accounts through tasks, are
''' exposed as Boolean properties. A caller can preset the ticks through these properties, show the
''' window, and read the user's choices back once the OK handler closes it. Properties and check
''' boxes pair one to one, so each new record kind needs both.
''' </summary>
Public Class ConfirmResetCache

#Region "Public Properties"

    ''' <summary>
    ''' Each Checked property reads and writes its check box directly and stores no copy. A value
    ''' set before showing becomes that box's initial tick, and a value read later is the user's
    ''' last change.
    ''' </summary>
    Public Property CheckedAccounts() As Boolean
        Get
            Return Me.chkAccounts.Checked
        End Get
        Set(ByVal value As Boolean)
            Me.chkAccounts.Checked = value
        End Set
    End Property

    Public Property CheckedContacts() As Boolean
        Get
            Return Me.chkContacts.Checked
        End Get
        Set(ByVal value As Boolean)
            Me.chkContacts.Checked = value
        End Set
    End Property

    Public Property CheckedOpportunities() As Boolean
        Get
            Return Me.chkOpportunities.Checked
        End Get
        Set(ByVal value As Boolean)
            Me.chkOpportunities.Checked = value
        End Set
    End Property

    Public Property CheckedQuotations() As Boolean
        Get
            Return Me.chkQuotations.Checked
        End Get
        Set(ByVal value As Boolean)
            Me.chkQuotations.Checked = value
        End Set
    End Property

    Public Property CheckedOrders() As Boolean
        Get
            Return Me.chkOrders.Checked
        End Get
        Set(ByVal value As Boolean)
            Me.chkOrders.Checked = value
        End Set
    End Property

    Public Property CheckedCampaigns() As Boolean
        Get
            Return Me.chkCampaigns.Checked
        End Get
        Set(ByVal value As Boolean)
            Me.chkCampaigns.Checked = value
        End Set
    End Property

    Public Property CheckedCases() As Boolean
        Get
            Return Me.chkCases.Checked
        End Get
        Set(ByVal value As Boolean)
            Me.chkCases.Checked = value
        End Set
    End Property

    Public Property CheckedLeads() As Boolean
        Get
            Return Me.chkLeads.Checked
        End Get
        Set(ByVal value As Boolean)
            Me.chkLeads.Checked = value
        End Set
    End Property

    Public Property CheckedTasks() As Boolean
        Get
            Return Me.chkTasks.Checked
        End Get
        Set(ByVal value As Boolean)
            Me.chkTasks.Checked = value
        End Set
    End Property

#End Region

#Region "Private Event Handlers"

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' Closing is all the OK handler does. It sets no result value here, so callers get the
        ' user's choices only from the Checked properties.
        Me.Close()
    End Sub

#End Region

End Class
