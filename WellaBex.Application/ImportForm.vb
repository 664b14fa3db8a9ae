' Declares the controls and private state of an import form built as a wizard: WizardPage fields
' for choosing a source, mapping columns per entity and showing progress, plus connection
' controls, mapping grids, progress bars and BackgroundWorker components. Every control sits in a
' WithEvents field, so handler methods in other parts of this partial class can bind to its events
' with Handles clauses. Dispose releases the components container only on an explicit dispose, and
' always ends by calling the base Form's Dispose.
Imports WellaBex.Windows.Desktop.ObjectFactories
Imports System.Data.OleDb
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData
Imports System.Data.SqlClient
Imports WellaBex.BusinessLayer.DaoActivity
Imports WellaBex.BusinessLayer.BusinessObjects
Imports WellaBex.WinControls.DateControls
Imports WellaBex.BusinessLayer.Services
Imports System.Data.Common
Imports Microsoft.Synchronization.Data
Imports WellaBex.IntegrationServices.Interface
Imports WellaBex.BusinessLayer.DaoAppUser
Imports Janus.Windows.EditControls
Imports WellaBex.WinControls

Partial Public Class ImportForm
  Inherits Form

  'Form overrides dispose to clean up the component list.
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    ' The container is released only when disposing is True, because during finalization other
    ' managed objects may already have been collected. The IsNot Nothing check covers a form that
    ' never created the container.
    If disposing AndAlso components IsNot Nothing Then
      components.Dispose()
    End If
    ' This runs on both paths so the Form frees its own window handle and resources; leaving it
    ' out would leak them.
    MyBase.Dispose(disposing)
  End Sub

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  ''' <summary>
  ''' The wizard and its pages form the navigation path: a start page, source pages for the
  ''' different database and file kinds, a mapping page and a progress page per entity, and a finish
  ''' page.
  ''' </summary>
  Friend WithEvents wizard1 As WellaBex.Application.Wizard
  Friend WithEvents startPage As WellaBex.Application.WizardPage
  Friend WithEvents sqlServerPage As WellaBex.Application.WizardPage
  Friend WithEvents sqlFilePage As WellaBex.Application.WizardPage
  Friend WithEvents label1 As System.Windows.Forms.Label
  Friend WithEvents groupBox1 As Janus.Windows.EditControls.UIGroupBox
  Friend WithEvents pictureBox1 As System.Windows.Forms.PictureBox
  Friend WithEvents lvImportType As System.Windows.Forms.ListView
  Friend WithEvents columnHeader1 As System.Windows.Forms.ColumnHeader
  Friend WithEvents pictureBox3 As System.Windows.Forms.PictureBox
  Friend WithEvents pictureBox2 As System.Windows.Forms.PictureBox
  Friend WithEvents lblDescription As System.Windows.Forms.Label
  Friend WithEvents SqlServerConnectionControl1 As WellaBex.Application.SQLServerConnectionControl
  Friend WithEvents sqlSelectPage As WellaBex.Application.WizardPage
  Friend WithEvents rdbSqlFile As Janus.Windows.EditControls.UIRadioButton
  Friend WithEvents rdbSqlServer As Janus.Windows.EditControls.UIRadioButton
  Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
  Friend WithEvents excelPage As WellaBex.Application.WizardPage
  Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
  Friend WithEvents accessPage As WellaBex.Application.WizardPage
  Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
  Friend WithEvents dbfPage As WellaBex.Application.WizardPage
  Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
  Friend WithEvents btnBrowseExcel As Janus.Windows.EditControls.UIButton
  Friend WithEvents SqlDatabaseFileConnectionControl1 As WellaBex.Application.SQLDatabaseFileConnectionControl
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents txtExcelFileName As Janus.Windows.GridEX.EditControls.EditBox
  Friend WithEvents AccessFileConnectionControl1 As WellaBex.Application.AccessFileConnectionControl
  Friend WithEvents DbfFileConnectionControl1 As WellaBex.Application.DbfFileConnectionControl
  Friend WithEvents Label3 As System.Windows.Forms.Label
  Friend WithEvents contactMappingPage As WellaBex.Application.WizardPage
  Friend WithEvents accountMappingPage As WellaBex.Application.WizardPage
  Friend WithEvents accountProgressPage As WellaBex.Application.WizardPage
  Friend WithEvents contactProgressPage As WellaBex.Application.WizardPage
  Friend WithEvents Label4 As System.Windows.Forms.Label
  Friend WithEvents PictureBox8 As System.Windows.Forms.PictureBox
  Friend WithEvents Label5 As System.Windows.Forms.Label
  Friend WithEvents cmbAccountMappingTable As Janus.Windows.EditControls.UIComboBox
  Friend WithEvents gridAccountMapping As WellaBex.WinControls.SafeGridEX
  Friend WithEvents Label6 As System.Windows.Forms.Label
  Friend WithEvents cmbContactMappingTable As Janus.Windows.EditControls.UIComboBox
  Friend WithEvents gridContactMapping As WellaBex.WinControls.SafeGridEX
  Friend WithEvents PictureBox9 As System.Windows.Forms.PictureBox
  Friend WithEvents Label7 As System.Windows.Forms.Label
  Friend WithEvents gridAccountsResult As WellaBex.WinControls.SafeGridEX
  Friend WithEvents lblAccountsProgress As System.Windows.Forms.Label
  Friend WithEvents pbAccountsProgress As System.Windows.Forms.ProgressBar
  Friend WithEvents lblAccountsResult As System.Windows.Forms.Label
  Friend WithEvents lblContactsProgress As System.Windows.Forms.Label
  Friend WithEvents pbContactsProgress As System.Windows.Forms.ProgressBar
  Friend WithEvents lblContactsResult As System.Windows.Forms.Label
  ''' <summary>
  ''' Each BackgroundWorker runs its DoWork handler on a thread-pool thread. When a worker is
  ''' started from the UI thread, it raises ProgressChanged and RunWorkerCompleted back on that
  ''' thread, so those events are the place to update the progress bars and result labels.
  ''' </summary>
  Friend WithEvents bgContactsWorker As System.ComponentModel.BackgroundWorker
  Friend WithEvents bgAccountsWorker As System.ComponentModel.BackgroundWorker
  Friend WithEvents finishPage As WellaBex.Application.WizardPage
  Friend WithEvents PictureBox10 As System.Windows.Forms.PictureBox
  Friend WithEvents gridContactsResult As WellaBex.WinControls.SafeGridEX
  Friend WithEvents Panel1 As System.Windows.Forms.Panel
  Friend WithEvents Label9 As System.Windows.Forms.Label
  Friend WithEvents Label8 As System.Windows.Forms.Label
  Friend WithEvents gbBackground As Janus.Windows.EditControls.UIGroupBox
  Friend WithEvents gbFinishBackground As Janus.Windows.EditControls.UIGroupBox
  Friend WithEvents actPage As WellaBex.Application.WizardPage
  Friend WithEvents Label10 As System.Windows.Forms.Label
  Friend WithEvents txtActDbFolderName As Janus.Windows.GridEX.EditControls.EditBox
  Friend WithEvents btnActDbFolder As Janus.Windows.EditControls.UIButton
  Friend WithEvents PictureBox11 As System.Windows.Forms.PictureBox
  Friend WithEvents chkActActivities As Janus.Windows.EditControls.UICheckBox
  Friend WithEvents chkActNotes As Janus.Windows.EditControls.UICheckBox
  Friend WithEvents opportunityProgressPage As WellaBex.Application.WizardPage
  Friend WithEvents opportunityMappingPage As WellaBex.Application.WizardPage
  Friend WithEvents Label11 As System.Windows.Forms.Label
  Friend WithEvents cmbOpportunityMappingTable As Janus.Windows.EditControls.UIComboBox
  Friend WithEvents gridOpportunityMapping As WellaBex.WinControls.SafeGridEX
  Friend WithEvents PictureBox12 As System.Windows.Forms.PictureBox
  Friend WithEvents Label12 As System.Windows.Forms.Label
  Friend WithEvents gridOpportunitiesResult As WellaBex.WinControls.SafeGridEX
  Friend WithEvents Label13 As System.Windows.Forms.Label
  Friend WithEvents pbOpportunitiesProgress As System.Windows.Forms.ProgressBar
  Friend WithEvents lblOpportunitiesResult As System.Windows.Forms.Label
  Friend WithEvents bgOpportunitiesWorker As System.ComponentModel.BackgroundWorker
  Friend WithEvents chkImportActivities As Janus.Windows.EditControls.UICheckBox
  Friend WithEvents bgCasesWorker As System.ComponentModel.BackgroundWorker
  Friend WithEvents gridQuotationMapping As WellaBex.WinControls.SafeGridEX


#Region " Private vars "
  ''' <summary>
  ''' There is one ProgressHelper field per entity kind, so each import can be assigned and read on
  ''' its own; every one is Nothing until assigned.
  ''' </summary>
  Private accountProgress As ProgressHelper
  Private contactProgress As ProgressHelper
  Private oppProgress As ProgressHelper
  Private activityProgress As ProgressHelper
  Private quotationProgress As ProgressHelper
  Private saleProgress As ProgressHelper
  Private campaignProgress As ProgressHelper
  Private caseProgress As ProgressHelper

  ''' <summary>
  ''' Holds the chosen import kind as a String; it is Nothing until set, so any code that branches
  ''' on it must allow for that case.
  ''' </summary>
  Private _importType As String


  ''' <summary>
  ''' Kept as a field so one Act6Helper instance can be reused across methods after it is created;
  ''' it is Nothing before then.
  ''' </summary>
  Private actHelper As Act6Helper

  ''' <summary>
  ''' Both account mapping tables start as Nothing; code that reads them must check for this before
  ''' they have been filled.
  ''' </summary>
  Private accountMappingTable As DataTable
  Private accountMappingTable2 As DataTable

  ''' <summary>
  ''' _listSheetHeader is a list of string lists, so each entry can hold several header strings.
  ''' Both lists start as Nothing and must be created before Add is called, or a
  ''' NullReferenceException follows.
  ''' </summary>
  Private _listSheetUsedRanges As List(Of SheetUsedRange)
  Private _listSheetHeader As List(Of List(Of String))

#End Region

#Region " Construction and Finalization "

  ''' <summary>
  ''' These two DataTable fields hold notes and activities separately and are Nothing until
  ''' assigned.
  ''' </summary>
  Private _actNotes As DataTable
  Private _actActivities As DataTable

  ''' <summary>
  ''' A Boolean field defaults to False, so the state it records is off until code sets it.
  ''' </summary>
  Private _tableSelectEnabled As Boolean
  ''' <summary>
  ''' This is declared as an Integer rather than a Boolean, so it can hold a count and not just on
  ''' or off; it starts at 0.
  ''' </summary>
  Private noCancelWizardPageChange As Integer


#End Region

End Class
