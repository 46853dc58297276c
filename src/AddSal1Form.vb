' Declares the fields of a Windows Forms form: its buttons, labels, check boxes, date pickers,
' text boxes, a timer, a print preview dialog, a print document and a web browser. It also
' declares a SQL Server Express connection and many form-level working variables of numeric,
' string and date types. The constructor calls InitializeComponent, which creates the controls.
' Dispose releases the designer's component container before the base form.
Option Explicit On
Option Infer On
Imports System.Data.SqlClient
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class AddSal1Form
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Controls are declared WithEvents so handlers in the class can attach to their events through
    ''' Handles clauses. They hold Nothing until InitializeComponent assigns them.
    ''' </summary>
    Friend WithEvents butUnitDis As System.Windows.Forms.Button
    Friend WithEvents butUnitPrint As System.Windows.Forms.Button
    Friend WithEvents butWagesheetNew As System.Windows.Forms.Button
    Friend WithEvents butAddSheetPrint As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents ButNW As System.Windows.Forms.Button
    Friend WithEvents butTDSList As System.Windows.Forms.Button
    Friend WithEvents LblBonusMonth As System.Windows.Forms.Label
    Friend WithEvents Check1 As System.Windows.Forms.CheckBox
    Friend WithEvents Check2 As System.Windows.Forms.CheckBox
    Friend WithEvents LabelMsg As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Text1 As System.Windows.Forms.TextBox
    Friend WithEvents butSalSlip As System.Windows.Forms.Button
    Friend WithEvents TxtNFH As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CheckDaysSel As System.Windows.Forms.CheckBox
    Friend WithEvents ComboDaysSelection As System.Windows.Forms.ComboBox
    Friend WithEvents PP1 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents ButtonForm2PrintWeb As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents f1Date As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents f2Date As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents butSalSheetDelete As System.Windows.Forms.Button

    ''' <summary>
    ''' Attaches the database file named by DatabaseNameVar, found in the application's
    ''' DataDirectory, to a local SQLEXPRESS user instance with Windows authentication. This
    ''' initializer runs when the form is constructed, so DatabaseNameVar must already be set then.
    ''' The connection is created here but not opened.
    ''' </summary>
    Public Conn02 As New SqlConnection("Data Source=.\SQLEXPRESS;AttachDbFilename=|DataDirectory|\" & DatabaseNameVar & ";Integrated Security=True;User Instance=True")

    Dim essNoVar, unitVar, UnitVar1, PFChVar, NFHAlwChVar, AddVar As String
    Dim dVar, wDaysVar, wDays1Var, exWdaysVar, whDaysVar, NFHCalDaysVar, exOTwdaysVar As Double
    Dim rNo, cNo As Long
    Dim NFHNoVar, TotalAmtVar As Long
    Dim tVar, OneDayVar, BasicVar, IncVar, aWagesVar, TotAWagesVar, HRAVar, ConvVar, AlwVar As Double
    Dim PFVar, PF1Var, ESIVar, ESI1Var, PTVar, LeaveAmtVar, BonusAmtVar, LBAmtVar, daVdaVar, WashingWageVar, LeaveWageVar, TravAlwVar, TravAlw1Var, TravAlw1DAYVar, TDSVar As Double
    Dim NFHVar, InsAmtVar, tAmtVar, woVar, adVar, tESIVar, BMAmtVar, adOTamtVar, BasicVarPF, WAVar, TotDedVar, AdvanceAmtVar, FineAmtVar, LWFAmtVar As Double
    Dim ESIRangeVar As Double
    Dim tnumVar As Byte
    Dim bfDate, btDate As DateTime
    Dim allCatVar, BMChVar As Byte
    Dim rnoVar, n1Var, n2Var As Integer
    ''' <summary>
    ''' The upper bound is 100, so the array holds 101 entries, indexed 0 to 100.
    ''' </summary>
    Dim essnoArray(100) As String
    Dim NoEmpVar, rowVar As Integer
    ''' <summary>
    ''' The connection string does not enable multiple active result sets, so any open reader must
    ''' be closed before another command runs on the same connection.
    ''' </summary>
    Dim Cmd1p As New SqlCommand, DR1p As SqlDataReader
    ''' <summary>
    ''' Starts as True for every new instance of the form.
    ''' </summary>
    Dim firstTimePrinting As Boolean = True

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Dispose run even if disposing the component container throws.
        Try
            ' The container is released only on explicit disposal, when disposing is True, and
            ' only if the designer created it.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
