' Adds two fields to the main ribbon form: a splash screen manager and a shared list of
' BTNormsDataPerFrequency items.
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports System.Runtime.Remoting.Metadata.W3cXsd2001
Imports System.Security.AccessControl
Imports DevExpress.XtraCharts
Imports DevExpress.XtraGrid.Columns
Imports System.Deployment.Application
Imports InTheHand.Net.Bluetooth
Imports System.Net.Mail
Imports DevExpress.XtraEditors.Controls
Imports ExpressDB.DataControl
Imports System.ComponentModel

Partial Public Class MainForm
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    ''' <summary>
    ''' WithEvents lets methods with a Handles clause receive this manager's events.
    ''' </summary>
    Private WithEvents SplashScreenManager1 As DevExpress.XtraSplashScreen.SplashScreenManager

    ''' <summary>
    ''' Shared, so every MainForm instance sees one list; BindingList raises change notifications to
    ''' controls bound to it.
    ''' </summary>
    Private Shared BTNormsData As New BindingList(Of BTNormsDataPerFrequency)

End Class
