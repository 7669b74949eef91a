' Declares one part of the application's main ribbon form. It holds the designer-created editors,
' ribbon buttons and grid columns, along with state kept across the form's lifetime. That state
' covers export folders, print and report options, layout and skin file paths, the data layer, the
' printing system and grid hover tracking. The surrounding partial class code reads and writes
' these fields, so their default values matter until that code assigns them.
Imports System.Threading
Imports System.ComponentModel
Imports System.Data.OleDb
Imports System.IO.Compression
Imports System.IO.Ports
Imports System.Management
Imports DevExpress.Xpo.DB
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.BandedGrid
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.DXErrorProvider
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Ribbon
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraCharts
Imports DevExpress.Xpo
Imports DevExpress.Spreadsheet
Imports DevExpress.XtraLayout
Imports DevExpress.Printing
Imports DevExpress.XtraPrinting.Native
Imports CommonResources
Imports InTheHand.Net
Imports InTheHand.Net.Sockets
Imports InTheHand.Net.Bluetooth

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MainForm
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#Region "RibbonControl"
#End Region

    ''' <summary>
    ''' WithEvents fields keep their Handles-bound event handlers attached; assigning a different
    ''' object to one moves those handlers to the new object.
    ''' </summary>
    Friend WithEvents RepositoryItemImageComboBox1 As DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox
    Friend WithEvents riLanguage2 As DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox
    Friend WithEvents iOZExportFolder As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents iShowBoysTownNorms As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents iUseDefaultPrinter As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents iExportReportsToPDF As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents iQuickPrint As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents iUseDefaultPDFFileName As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents iUseLabelPrinter As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents colMotherDateOfBirth1 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colMotherDateOfBirth As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents iViewPDF As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents ribGrpView As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents iPrintOnePerPage As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents iImportPatientInfo As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents iPromptForName As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents iPDFExportFolder As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents iReportHeadersDTP As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents riTestTypeImage As DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox
    Friend WithEvents iMergeData As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents GridControlFr As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView2 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents LayoutContrFreqGrid As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents F2 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents L1 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents L2 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents Emissions As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents NF As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents SNR As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents Result As DevExpress.XtraGrid.Columns.GridColumn

    ''' <summary>
    ''' Shared, so every MainForm instance reads and writes this single value, which stays 0 until
    ''' something assigns it.
    ''' </summary>
    Public Shared g_NO_NAME_OID As Integer                                                                                                                                         'Instantiam OID pentru "Impreuna"
    ''' <summary>
    ''' Shared with the OID above, so the whole process sees a single identifier value.
    ''' </summary>
    Public Shared g_UNIQUE_DATABASE_ID As Guid                                                                                                                                     'ID-UL Universal care su va identifica SQL-ul si WA-ul 
    ''' <summary>
    ''' Both limits are UInteger constants; mixing them with Integer values in arithmetic widens the
    ''' result to Long.
    ''' </summary>
    Private Const NEW_PATIENTS As UInteger = 10000
    Private Const MAX_NEW_TESTS As UInteger = 20
    ''' <summary>
    ''' Holds Nothing until it is constructed elsewhere; System.Random is not thread-safe, so calls
    ''' from several threads need to be serialized.
    ''' </summary>
    Private rnd As Random
    ''' <summary>
    ''' The public string fields below start as Nothing, so code that builds paths from them must
    ''' handle the unassigned case.
    ''' </summary>
    Public ProgramBuildVersion As String
    Public HTExportFolder As String
    Public OZExportFolder As String
    Public PDFExportFolder As String
    ''' <summary>
    ''' Short limits these identifiers to the range -32768 to 32767.
    ''' </summary>
    Public PatientId1 As Short
    Public PatientId2 As Short
    ''' <summary>
    ''' These public flags all default to False until set.
    ''' </summary>
    Public BoysTownNormsVisibility As Boolean
    Public PrintOnePerPage As Boolean
    Public PromptForName As Boolean
    ''' <summary>
    ''' The two bounds define a span of 7.25 between the minimum 0.75 and the maximum 8.0; any check
    ''' against them relies on minimum staying below maximum.
    ''' </summary>
    Private Const BT_MIN_FREQUENCY As Double = 0.75                                                                                                                                'Frecventa reda asigurata de CS5200
    Private Const BT_MAX_FREQUENCY As Double = 8.0                                                                                                                                 'Frecventa inalta asigurata de CS5200

    ''' <summary>
    ''' Each layout and settings path is Nothing until assigned, so saving or restoring a layout
    ''' before that has no file to use.
    ''' </summary>
    Private formLayoutFileName As String
    Private ribbonLayoutFileName As String 'in aceasta abordare trebuie definit formul principal
    Private RibbonToolbarLayoutFileName As String 'in aceasta abordare trebuie definit formul principal
    Private bandedGridLayoutFileName As String
    Private gridRecentresultsLayoutFileName As String
    Private grid1LayoutFileName As String
    Private UserPageLayoutSettingsFile As String

    Private skinSettingsFile As String

    ''' <summary>
    ''' Defaults to False, so the first show of the form finds it unset.
    ''' </summary>
    Private isLoaded As Boolean                                                                                                                                                    ' Pentru a sti ca formul a fost deja incarcat (inseamna ca nu mai este nevoie de un hanler OnShown)
    ''' <summary>
    ''' In VB.NET one As clause gives both variables the GridHitInfo type, and each holds Nothing
    ''' until a hit test is stored in it.
    ''' </summary>
    Private downHitInfoPatientToInstrument, downHitInfoAssignTestToAnotherPatient As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo

    ''' <summary>
    ''' Reference fields here default to Nothing; in particular the toDispose array has no elements
    ''' until it is created.
    ''' </summary>
    Private ps As PrintingSystemBase
    Private toDispose() As IDisposable
    Private dal As SimpleDataLayer
    Private CurrentDatabaseFileName As String

    ''' <summary>
    ''' Dim at class level declares a Private field, the same as the Private fields above.
    ''' </summary>
    Dim dtp As DirectToPrint
    Dim DTPCouldNotAcquireIO As Boolean                                                                                                                                            'aceasta variabila initial e false si nu se modifica pe parcurs decat daca in initializare dtp apare esecul (False in cazul drepturilor insuficiente doar).

    ''' <summary>
    ''' Integer row handles default to 0, and DevExpress grids use 0 for the first data row, so both
    ''' handles point at that row until assigned; the grid's invalid row handle is a large negative
    ''' value, not 0.
    ''' </summary>
    Private NewHoverRowHandle As Integer
    Private OldHoverRowHandle As Integer
End Class
