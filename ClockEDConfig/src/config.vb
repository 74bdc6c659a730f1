' Declares the fields of a Windows Forms configuration window and releases its components when the
' form is disposed. The control fields, the components container and Dispose sit in this partial
' class, and the public fields are the state that other code reads and writes. A shared
' BackgroundWorker and two Kernel32 imports let the class read and set the system clock.
Imports System.ComponentModel
Imports System.Threading
Imports System.Reflection
Imports System.IO
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class config
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block runs the base Dispose even if disposing the components throws.
        Try
            ' The components are disposed only on an explicit Dispose call, where disposing is
            ' True, and only when the container exists.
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
    ''' WithEvents lets these controls be bound to handlers through Handles clauses; the fields stay
    ''' Nothing until they are assigned.
    ''' </summary>
    Friend WithEvents Shortcut_CB As System.Windows.Forms.CheckBox
    Friend WithEvents DescriptionLB As System.Windows.Forms.Label
    Friend WithEvents Startup_CB As System.Windows.Forms.CheckBox
    Friend WithEvents ConfigStrip As System.Windows.Forms.PictureBox
    Friend WithEvents ResetBTN As System.Windows.Forms.Button
    Friend WithEvents Tray_CB As System.Windows.Forms.CheckBox
    Friend WithEvents WorkTimer_CB As System.Windows.Forms.Label
    Friend WithEvents WorkMTB As System.Windows.Forms.MaskedTextBox
    ''' <summary>
    ''' The four color buttons below can share this one ColorDialog.
    ''' </summary>
    Friend WithEvents WorkStage_Color As System.Windows.Forms.ColorDialog
    Friend WithEvents WorkStart_Color As System.Windows.Forms.Button
    Friend WithEvents LunchStart_Color As System.Windows.Forms.Button
    Friend WithEvents WorkEnd_Color As System.Windows.Forms.Button
    Friend WithEvents NotWork_Color As System.Windows.Forms.Button
    ''' <summary>
    ''' SkinDialog, LocateDialog and LocateTheme are separate dialogs, so each keeps its own state
    ''' between uses.
    ''' </summary>
    Friend WithEvents SkinDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents CustomizationOptions_Combo As System.Windows.Forms.ComboBox
    Friend WithEvents GroupCB As System.Windows.Forms.CheckBox
    Friend WithEvents PackageBTN As System.Windows.Forms.Label
    Friend WithEvents LocateBTN As System.Windows.Forms.Label
    Friend WithEvents SetBTN As System.Windows.Forms.Button
    Friend WithEvents SynchronizeCB As System.Windows.Forms.CheckBox
    Friend WithEvents NotifyToneLB As System.Windows.Forms.Label
    Friend WithEvents HMSLB As System.Windows.Forms.Label
    Friend WithEvents HMSNumeric As System.Windows.Forms.NumericUpDown
    Friend WithEvents HourLB As System.Windows.Forms.Label
    Friend WithEvents MinuteLB As System.Windows.Forms.Label
    Friend WithEvents SecondLB As System.Windows.Forms.Label
    Friend WithEvents Colon2LB As System.Windows.Forms.Label
    Friend WithEvents Colon1LB As System.Windows.Forms.Label
    Friend WithEvents DateTimeLB As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents LocateDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents LocateTheme As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents SelectIcoPIC As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' This Timer raises Tick on the UI thread, so its handlers can update the form's controls
    ''' directly.
    ''' </summary>
    Friend WithEvents SetTimer As System.Windows.Forms.Timer
    Friend WithEvents SelectIcoDUD As System.Windows.Forms.DomainUpDown
    Friend WithEvents LocationLBTN As System.Windows.Forms.Label

    ''' <summary>
    ''' These public fields keep state that outlives a single event handler, and other forms can
    ''' read them.
    ''' </summary>
    Public Program As String
    Public ProgramSTR As String
    Public Program_ConfigSTR As String
    Public ProgramPath As String
    Public InstallStr As String
    Public CoreSTR As String
    ''' <summary>
    ''' With no As clause this field is typed Object.
    ''' </summary>
    Public ShellFolder_Lnk
    Public WorkStage As Integer
    ''' <summary>
    ''' In VB all three names share the final As String.
    ''' </summary>
    Public WorkStage_1, Workstage_2, Workstage_3 As String
    Public UsrPref, UsrFolder, PThemeSTR, TempSTR As String
    Public WorkStart, LunchStart, WorkEnd, NotWork As Integer
    ''' <summary>
    ''' Each name here carries its own As clause, so both are Integer.
    ''' </summary>
    Public DescriptionColor As Integer, TxtColor As Integer
    Public IconValue As Boolean, FullValue As Boolean, CompactValue As Boolean, ConfigValue As Boolean
    Public RestartVal As Boolean
    Public WorkdaySLC As CheckedListBox
    Public StartLocale As String
    Private TypesInAssembly As Type
    ' Path to MyAssembly.
    Private AssemblyPath As String
    Private MyAssembly As [Assembly]
    Private WDialog As DialogResult
    Private ApplicationIco As System.Drawing.Icon
    Public Side As Integer
    Public ResetKeyPress As Boolean

    '===========================Variables For Setting Time/Date
    Public SetMM, SetDD, SetYYYY As Integer
    ''' <summary>
    ''' The hour, minute and second fields go with the month, day and year fields above.
    ''' </summary>
    Public SetH, SetM, SetS As Integer
    Public SetTD As Boolean


    Dim BoldSelect As System.Drawing.Font
    Dim NormSelect As System.Drawing.Font
    ''' <summary>
    ''' Shared makes one BackgroundWorker for the whole class, created once and shared by every
    ''' config instance, so its events are not tied to one form.
    ''' </summary>
    Friend Shared WithEvents Sync_TimeBW As New System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' The SYSTEMTIME structure is passed ByRef, so Windows fills it with the current UTC time. A
    ''' nonzero return means success.
    ''' </summary>
    Public Declare Function GetSystemTime Lib "Kernel32.dll" (ByRef lpSystemTime As SYSTEMTIME) As UInt32
    ''' <summary>
    ''' SetSystemTime reads a UTC time from the structure and returns zero if Windows refuses the
    ''' change.
    ''' </summary>
    Public Declare Function SetSystemTime Lib "Kernel32.dll" (ByRef lpSystemTime As SYSTEMTIME) As UInt32
    Private nSize As Integer

End Class
