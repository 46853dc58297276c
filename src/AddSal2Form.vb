' Declares a Windows Form that owns a SQL Server Express connection, a large set of numeric and
' text working fields, and the designer-created controls. The form's constructor builds the
' controls through InitializeComponent. Dispose releases the designer's component container before
' the base form is disposed. The fields are shared, per-instance state for whatever code runs
' against this form.
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports System.Drawing.Printing

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class AddSal2Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The connection string is built when the form instance is created, so DatabaseNameVar must
    ''' already hold the file name by then. The |DataDirectory| token is resolved by ADO.NET, and
    ''' User Instance=True attaches the file to a per-user SQL Express instance. The connection is
    ''' only created here, not opened.
    ''' </summary>
    Public Conn02 As New SqlClient.SqlConnection("Data Source=.\SQLEXPRESS;AttachDbFilename=|DataDirectory|\" + DatabaseNameVar + ";Integrated Security=True;User Instance=True")

    Dim essNoVar As String
    Dim unitVar As String
    Dim UnitVar1 As String
    Dim PFChVar As String
    Dim NFHAlwChVar As String 'for NFH Al calculation on WD or FY
    Dim AddVar As String
    ''' <summary>
    ''' In VB.NET, a comma list ending in one As clause gives every name in it that type, so all
    ''' seven here are Double.
    ''' </summary>
    Dim dVar, wDaysVar, wDays1Var, exWdaysVar, whDaysVar, NFHCalDaysVar, exOTwdaysVar As Double
    Dim rNo, cNo, NFHNoVar, TotalAmtVar As Long
    Dim tVar, OneDayVar, BasicVar, IncVar, aWagesVar, TotAWagesVar As Double
    Dim HRAVar, ConvVar, AlwVar, PFVar, PF1Var, ESIVar, ESI1Var, PTVar As Double
    Dim LeaveAmtVar, BonusAmtVar, LBAmtVar, daVdaVar, WashingWageVar, LeaveWageVar As Double
    Dim TravAlwVar, TravAlw1Var, TravAlw1DAYVar, TDSVar, NFHVar, InsAmtVar, tAmtVar, woVar, adVar, tESIVar, BMAmtVar As Double
    Dim adOTamtVar As Double
    Dim BasicVarPF, WAVar, TotDedVar, AdvanceAmtVar, FineAmtVar, LWFAmtVar, ESIRangeVar As Double
    ''' <summary>
    ''' Byte limits this count to 0 through 255.
    ''' </summary>
    Dim tnumVar As Byte 'for no of month in which tds deduct
    Dim bfDate, btDate As Date
    Dim allCatVar, BMChVar As Byte 'BMChver = Bonus implement condition var as per bonus month selected
    Dim rnoVar, n1Var, n2Var As Integer
    ''' <summary>
    ''' A VB array bound of 100 gives 101 slots, indexed 0 to 100.
    ''' </summary>
    Dim essnoArray(100) As String
    Dim NoEmpVar, rowVar As Integer
    Dim Cmd1p As New SqlClient.SqlCommand
    ''' <summary>
    ''' The reader stays Nothing until a command's ExecuteReader result is assigned to it.
    ''' </summary>
    Dim DR1p As SqlClient.SqlDataReader
    ''' <summary>
    ''' Starts True for each new form instance.
    ''' </summary>
    Dim firstTimePrinting As Boolean = True

    ''' <summary>
    ''' The WithEvents control fields below stay Nothing until InitializeComponent creates and wires
    ''' them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally guarantees that the base form's cleanup runs even if disposing the components
        ' throws.
        Try
            ' When disposing is False, the call comes from finalization, and managed components
            ' are left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses in the other part of this partial class attach to these
    ''' controls' events.
    ''' </summary>
    Friend WithEvents ButSalCal As System.Windows.Forms.Button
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
End Class
