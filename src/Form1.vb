' Main window of a single-instance Windows Forms program. The constructor claims a named mutex,
' ending the process if another instance holds it. It then builds the designer controls, registers
' the executable to start at logon, points the Jet OLE DB connection at database.mdb and starts a
' TCP listener whose polling timer runs only when the listener started. The fields hold session
' counters, flags and text for the rest of the partial class.
Option Explicit On

Imports System.Runtime.Serialization.Formatters.Binary
Imports System
Imports System.IO
Imports System.Net.Sockets
Imports System.Threading
Imports Harold

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Dim myarray() As String

    ''' <summary>
    ''' Starts as True, so an MB warning is allowed until something clears it.
    ''' </summary>
    Dim bl_warnaboutMB As Boolean = True
    Dim strmode As String
    Dim DsessiontimeUpdate, DsessionMBUpdate, DlastnewMB, newMB As Double
    Dim lWindowHWnd As Integer

    ''' <summary>
    ''' Held in a field so the mutex handle, and with it ownership, lasts as long as the form does.
    ''' </summary>
    Dim objMutex As System.Threading.Mutex
    Dim Listener As TcpListener

    Dim StopListener As Boolean
    Dim ActiveThreads, ThreadIndex As Integer
    Dim bl_tempauthorisation As Boolean = False
    Dim bl_topmost As Boolean = True

    Dim bl_StartClient, bl_StartClientDebtor, bl_StartClientContract As Boolean

    Public newtime, hours, minutes, seconds As Double
    Public hhmmssformat As String
    Public starttime As Date

    Public Dlastnewtime As Double
    Public DTimetosave As Double

    Public strOldPassword As String

    Public bl_logoff As Boolean = True

    Dim INT_Colorcount As Integer

    Dim bl_logoffdialogue As Boolean = False

    ''' <summary>
    ''' Created with the form, before the constructor body runs.
    ''' </summary>
    Dim myPacketListenerClass As New Class1
    Dim int_BWpages As Integer = 0, int_Colourpages As Integer = 0
    Dim DinheritedUpMBfromPrevSession, DinheritedDownMBfromPrevSession As Double
    Dim INTinheritedColorprintfromPrevSession As Double
    Dim INTinheritedBlackprintfromPrevSession As Double
    Dim dblInheritedMBLimit As Double
    Dim Dinheritedusedtime As Double
    Dim strTempOnce As String
    Dim strDsessiontimeUpdate As String
    Dim strBlackprint As String
    Dim strColorprint As String
    Dim strMBUploads As String
    Dim strMBDownloads As String
    Dim strLimitMB As String
    Dim strMBLimit As String
    Dim strTimeUsed As String
    Dim strAddMB As String

    Dim int_Repeatcounter As Integer
    Dim int_RecursionCounter As Integer
    Dim Dusedtimecounter As Double
    Dim int_limitbandwidth As Integer
    Dim int_displayconlimit As Integer
    Dim int_displayBndwdthwarningatSec As Integer
    Dim int_forfuture1 As Integer
    Dim int_forfuture2 As Integer

    Dim dblInheritedTimeUsed As Double

    Dim myclsgen As New ClsGen

    ''' <summary>
    ''' These three flags start False, so no shutdown, reboot or logoff action is requested until
    ''' other code sets one.
    ''' </summary>
    Private bl_shutdownWindows As Boolean = False
    Private bl_rebootWindows As Boolean = False
    Private bl_logoffWindows As Boolean = False

    Friend WithEvents chkCloseprogms As System.Windows.Forms.CheckBox
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents chkDisablePicture As System.Windows.Forms.CheckBox
    Friend WithEvents chkDisableDisclaimer As System.Windows.Forms.CheckBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblbandwidth2 As System.Windows.Forms.Label
    Friend WithEvents lblbandwidthlimit2 As System.Windows.Forms.Label
    Friend WithEvents lbltime2 As System.Windows.Forms.Label
    Friend WithEvents btnAdvert As System.Windows.Forms.Label
    Friend WithEvents TimerListener As System.Windows.Forms.Timer
    Dim int_ScreensaverWindowHandle As Integer

    Dim myminutecounter As Integer

    Private components As System.ComponentModel.IContainer

    Public Sub New()
        MyBase.New()
        ' The mutex is named, so every process that creates one with this name gets the same
        ' kernel object; False means it is not owned on creation.
        objMutex = New System.Threading.Mutex(False, "AlvaTec")
        ' A timeout of 0 tests ownership without blocking. If another process already owns the
        ' mutex, the handle is closed and End stops this process at once, so no second window is
        ' built.
        If objMutex.WaitOne(0, False) = False Then
            objMutex.Close()
            objMutex = Nothing
            MsgBox("Another instance of AlvaTec is already running!", MsgBoxStyle.Critical)
            End
        End If

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Targets the machine-wide Run key, which Windows reads at logon to launch each listed
        ' program, so the executable in the startup folder starts for every user.
        WriteToRegistry(Microsoft.Win32.RegistryHive.LocalMachine, "Software\Microsoft\Windows\CurrentVersion\Run", "Run AlvaTec", Application.StartupPath & "\Run AlvaTec.exe")

        'Add any initialization after the InitializeComponent() call

        Try
            ' Share Exclusive opens database.mdb so other connections are locked out while this
            ' one has it open. The file must sit in the application's startup folder.
            MyOleDbConnection1.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0; Password=""""; User ID=Admin;Data Source=" & Application.StartupPath & "\database.mdb;Mode=Share Exclusive;Extended Properties="""";Jet OLEDB:System database="""";Jet OLEDB:Registry Path="""";Jet OLEDB:Database Password=""<database-password>"";Jet OLEDB:Engine Type=5;Jet OLEDB:Database Locking Mode=1;Jet OLEDB:Global Partial Bulk Ops=2;Jet OLEDB:Global Bulk Transactions=1;Jet OLEDB:New Database Password="""";Jet OLEDB:Create System Database=False;Jet OLEDB:Encrypt Database=False;Jet OLEDB:Don't Copy Locale on Compact=False;Jet OLEDB:Compact Without Replica Repair=False;Jet OLEDB:SFP=False"
        Catch myexception As ApplicationException
            ' Only an ApplicationException is caught here; the user sees two message boxes and End
            ' then terminates the process.
            MsgBox("EvlaTra won't start. database.mdb must be configured correctly!", MsgBoxStyle.Critical)
            MsgBox(myexception.Message)
            End
        End Try
        getServerIPandPortNo()

        Try
            ' The port is one above int_potNo, so a value of 5000 makes the listener bind 5001 on
            ' all local addresses. int_potNo holds whatever value it has once getServerIPandPortNo
            ' returns.
            Listener = New TcpListener(int_potNo + 1)
            Listener.Start()
            ' Reached only when Start succeeds. If creating or starting the listener throws, the
            ' exception is caught, the timer stays off and the form still opens.
            TimerListener.Enabled = True
        Catch
        End Try

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Designer pattern: managed components such as the timers are released only on an explicit
        ' Dispose, not when called from a finalizer.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Runs on both paths so the base Form always releases its window handle and controls.
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Designer-created controls. WithEvents lets Handles clauses elsewhere in the partial class
    ''' bind to their events.
    ''' </summary>
    Friend WithEvents cmdMinimize As System.Windows.Forms.Button
    Friend WithEvents cmdLogoff As System.Windows.Forms.Button
    Friend WithEvents Timer400 As System.Windows.Forms.Timer
    Friend WithEvents TimerDeletefeedback As System.Windows.Forms.Timer
    Friend WithEvents TimerForDisplay As System.Windows.Forms.Timer
    Friend WithEvents TimerUploadusedTime As System.Windows.Forms.Timer
    Friend WithEvents txtPCNAME As System.Windows.Forms.TextBox
    Friend WithEvents rdoChangepswd As System.Windows.Forms.RadioButton
    Friend WithEvents RdoHaveContract As System.Windows.Forms.RadioButton
    Friend WithEvents Rdowillpayafter As System.Windows.Forms.RadioButton
    Friend WithEvents lbladvert As System.Windows.Forms.Label
    Friend WithEvents lblBottom As System.Windows.Forms.Label
    Friend WithEvents txtBottom As System.Windows.Forms.TextBox
    Friend WithEvents rdopaidalready As System.Windows.Forms.RadioButton
    Friend WithEvents lblTop As System.Windows.Forms.Label
    Friend WithEvents txtTop As System.Windows.Forms.TextBox
    Friend WithEvents cmdlogon As System.Windows.Forms.Button
    Friend WithEvents Text1 As System.Windows.Forms.TextBox
    Friend WithEvents lblfeedback As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblFeedbackB As System.Windows.Forms.Label
    Friend WithEvents txtUsername As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents txtOldPswd As System.Windows.Forms.TextBox
    Friend WithEvents txtNewPswd2 As System.Windows.Forms.TextBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button

End Class
