' Fills a drop-down with fixed scope entries followed by the access profiles from
' ObjectPermissions, then selects the first entry. Fixed entries use their text as value, while a
' profile's value is its Guid in "N" format, 32 hex digits without hyphens. A failure while
' loading is logged, and the first entry is still selected when any item was added.
#Region "Imports"

Imports System.ComponentModel
Imports WellaBex.CommonData
Imports WellaBex.CommonData.Objects
Imports WellaBex.BusinessLayer.BusinessObjects

#End Region

Public Class ProfileComboBox : Inherits Janus.Windows.EditControls.UIComboBox

#Region "Constructor / Destructor"

    Public Sub New()
        MyBase.New()

        Me.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDown
        Me.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007

        If Not Me.DesignMode Then
            Try
                Me.Items.Add("All", "All")
                Me.Items.Add("Manager", "Manager")
                Me.Items.Add("Team", "Team")
                Me.Items.Add("Individual", "Individual")
                Me.Items.Add("Terminated", "Terminated")

                Dim accessProfiles As ICollection(Of CNamedObject) = WellaBex.BusinessLayer.ObjectPermissions.GetAccessProfiles
                For Each p As CNamedObject In accessProfiles
                    ' A profile is added only when Items.Contains does not report its name
                    ' already.
                    If Not Me.Items.Contains(p.Name) Then
                        Me.Items.Add(p.Name, p.Id.ToString("N"))
                    End If
                Next
                Me.SelectedIndex = 0

            Catch ex As Exception
                GCF.LogService.Log(ex, "Unable to load access profiles")
                If Me.Items.Count > 0 Then Me.SelectedIndex = 0
            End Try
        End If

    End Sub

#End Region

#Region " Data Binding "

    ''' <summary>
    ''' Hides the inherited DesignMode with UIUtils.IsDevStudio, which the constructor uses to skip
    ''' loading in the designer.
    ''' </summary>
    Public ReadOnly Property DesignMode() As Boolean
        Get
            If UIUtils.IsDevStudio = True Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

#End Region

End Class
