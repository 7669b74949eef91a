' Partial form holding state that the other parts of this class share: a test collection and four
' header strings set by the caller before showing the form, pass and refer colour pairs, a sorted
' per-key statistics table, and allowed code strings. Dispose releases the designer container and
' then the base form.
Imports System.ComponentModel
Imports System.IO

Imports DevExpress.Spreadsheet

Imports DevExpress.XtraEditors
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.Xpo

Imports CommonResources

Partial Public Class Spreadsheet
    Inherits DevExpress.XtraEditors.XtraForm

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Public tests As XPCollection = Nothing  'passed by calling SpecimenTest form!
    Public h1 As String = "", h2 As String = "", h3 As String = "", h4 As String = ""  'pass headers from previous page

    ''' <summary>
    ''' The faint pass and refer colours are lighter tints of the strong pair declared below.
    ''' </summary>
    Private PassColorFaint As Color = Color.FromArgb(255, 172, 239, 143)
    Private ReferColorFaint As Color = Color.FromArgb(255, 255, 225, 196)
    Private PassColor As Color = Color.FromArgb(255, 67, 168, 23)
    Private ReferColor As Color = Color.FromArgb(255, 255, 127, 39)

    ''' <summary>
    ''' SortedDictionary keeps entries ordered by key as they are added, so walking it yields keys
    ''' in sorted order.
    ''' </summary>
    Private TesterResultsDictionary As New SortedDictionary(Of String, TestStatistics)
    Public ImportSpreadsheetControl As SpreadsheetControl = Nothing
    Public AllowedUserOutcomeValues As String = "MRTDSBLXE"
    Public AllowedMultiCodeValues As String = "SABCDEFGHI"

    Private physicianList As BindingList(Of Physician) = Nothing
    Private physiciansPickList As FileInfo = Nothing

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Designer components are released only on an explicit dispose, not from a finalizer.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sitting in Finally, the base dispose still runs even if components.Dispose throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
