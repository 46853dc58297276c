' Holds the designer-side part of a Windows Forms form: a SQL Server Express connection, a large
' set of form-level working variables and the form's controls. The variables are class fields, so
' values set by one of the form's methods stay available to the others for the life of the form.
' Controls are declared WithEvents so handlers can attach to them with Handles clauses. The
' constructor builds the controls, and Dispose releases the designer components before the base
' form cleans up.
Imports System.Data.SqlClient
Imports System.Drawing.Printing

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class AttForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The connection string is built when the form is constructed, before InitializeComponent
    ''' runs, so DatabaseNameVar must already hold the file name by then. The connection is created
    ''' here but not opened.
    ''' </summary>
    Public Conn02 As New SqlClient.SqlConnection("Data Source=.\SQLEXPRESS;AttachDbFilename=|DataDirectory|\" & DatabaseNameVar & ";Integrated Security=True;User Instance=True")
    ''' <summary>
    ''' At class level, Dim makes these fields Private to the form.
    ''' </summary>
    Dim essNoVar, unitVar, UnitVar1, PFChVar, NFHAlwChVar, AddVar, EmpUnitVar As String
    Dim dVar, wDaysVar, wDays1Var, exWdaysVar, whDaysVar, NFHCalDaysVar, exOTwdaysVar As Double
    Dim rNo, cNo As Long
    Dim NFHNoVar As Long
    Dim TotalAmtVar As Long
    Dim tVar, OneDayVar As Double
    Dim BasicVar, IncVar, aWagesVar, TotAWagesVar, HRAVar, ConvVar, AlwVar, PFVar, PF1Var, ESIVar, ESI1Var, PTVar, LeaveAmtVar, BonusAmtVar, LBAmtVar As Double
    Dim daVdaVar, WashingWageVar, LeaveWageVar, TravAlwVar, TravAlw1Var, TravAlw1DAYVar As Double
    Dim TDSVar, NFHVar, InsAmtVar, tAmtVar, woVar, adVar, tESIVar, BMAmtVar, adOTamtVar, BasicVarPF As Double
    Dim WAVar, TotDedVar, AdvanceAmtVar, FineAmtVar, LWFAmtVar, ESIRangeVar As Double
    Dim esi11Var, esi12var As Double
    ''' <summary>
    ''' As a Byte, this holds whole values from 0 to 255 only.
    ''' </summary>
    Dim OTCalDaysVar As Byte
    Dim bfDate, btDate As Date
    Dim allCatVar, BMChVar As Byte

    Dim rnoVar As Integer
    Dim n1Var, n2Var As Integer
    ''' <summary>
    ''' Declaring the array with bound 250 gives 251 slots, indexed 0 to 250.
    ''' </summary>
    Dim essnoArray(250) As String
    Dim NoEmpVar As Integer
    Dim rowVar As Integer
    ''' <summary>
    ''' A single command object is created here and can be reused across queries.
    ''' </summary>
    Dim Cmd1p As New SqlClient.SqlCommand
    ''' <summary>
    ''' Stays Nothing until a reader is assigned to it.
    ''' </summary>
    Dim DR1p As SqlClient.SqlDataReader

    ''' <summary>
    ''' Starts as True for each new form instance.
    ''' </summary>
    Private firstTimePrinting As Boolean = True ' Flag to track first printing call

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents ButNW As System.Windows.Forms.Button
    Friend WithEvents butTDSList As System.Windows.Forms.Button
    Friend WithEvents LblBonusMonth As System.Windows.Forms.Label
    Friend WithEvents Check1 As System.Windows.Forms.CheckBox
    Friend WithEvents Check2 As System.Windows.Forms.CheckBox
    Friend WithEvents LabelMsg As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents Timer3 As System.Windows.Forms.Timer
    Friend WithEvents Text1 As System.Windows.Forms.TextBox
    Friend WithEvents butSalSlip As System.Windows.Forms.Button
    Friend WithEvents TxtNFH As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CheckDaysSel As System.Windows.Forms.CheckBox
    Friend WithEvents ComboDaysSelection As System.Windows.Forms.ComboBox
    Friend WithEvents PP1 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents PrintDocument2 As System.Drawing.Printing.PrintDocument
    Friend WithEvents PP2 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents PP3 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents PrintDocument3 As System.Drawing.Printing.PrintDocument
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents ButtonForm2PrintWeb As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents butTDSExcel As System.Windows.Forms.Button
    Friend WithEvents butSalSheetDelete As System.Windows.Forms.Button

    ''' <summary>
    ''' InitializeComponent creates and places the controls, so they are Nothing until this call
    ''' returns.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on an explicit dispose, and only if the designer
            ' created the container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Running this in Finally means the base form is disposed even if releasing the
            ' components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
