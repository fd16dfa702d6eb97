' Holds program-wide state and Win32 declarations: a shared OleDb connection and adapter, the
' server address and port, some settings flags, and user32 functions for reading window titles,
' finding and closing windows and changing window stacking order. getServerIPandPortNo fills
' str_ipno, int_potNo and int_closeApplications from the array returned by
' ClsMDBConn.getClientData, so it must run before code reads those fields. SetWinPos and
' GetWindowTitle wrap the native calls and swallow any error instead of raising it.
Imports System.Data.OleDb

Module Module1

    Public MydataAdapter As OleDbDataAdapter
    Public Const HKEY_CURRENT_USER = &H80000001
    Public Const KEY_WRITE = 131078
    Public Const REG_SZ = 1
    Public Const HKEY_LOCAL_MACHINE = &H80000002

    ''' <summary>
    ''' One connection object shared through the module, so every user of it sees the same
    ''' connection state.
    ''' </summary>
    Public MyOleDbConnection1 As New OleDbConnection

    Public str_ipno As String
    Public int_potNo As Integer

    'Close all internet connected apps except client for splashclient
    Public int_closeApplications As Integer
    '0-do not close, 1-close

    Public bl_bandwidthsplash As Boolean = False
    Public bl_AcceptDisclaimer As Boolean = True
    Public g_username As String

    Public g_blsplashontop As Boolean

    Public g_newtime As Double

    Public Declare Function GetWindowTextLength Lib "user32" Alias "GetWindowTextLengthA" (ByVal hwnd As Integer) As Integer

    Declare Function SetWindowPos Lib "User32" (ByVal hwnd As Integer, ByVal hWndInsertAfter As Integer, ByVal X As Integer, ByVal Y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Integer

    ''' <summary>
    ''' Special hWndInsertAfter values for SetWindowPos: -1 places the window above all non-topmost
    ''' windows, and -2 moves it back behind them.
    ''' </summary>
    Public Const HWND_TOPMOST As Integer = -1
    Public Const HWND_NOTOPMOST As Integer = -2
    Public Const SWP_NOMOVE As Integer = &H2
    Public Const SWP_NOSIZE As Integer = &H1

    ''' <summary>
    ''' Returns True only when iPos is 0 or 1 and SetWindowPos succeeds. Any other iPos, a failed
    ''' call or a caught exception leaves the default False. The flags keep the window's position
    ''' and size, so only its stacking order changes.
    ''' </summary>
    Function SetWinPos(ByVal iPos As Integer, ByVal lHWnd As Integer) As Boolean
        'Set topmost
        ' According to the value of iPos (1 for TOPMOST,
        ' 0 for NOTOPMOST) to set the specified window to topmost.
        ' The parameter lHWnd is the specified window's handle.
        Try
            Dim lPos As Integer

            Const wFlags2 As Integer = SWP_NOMOVE Or SWP_NOSIZE

            Select Case iPos 'Determine iPos value
                Case 0
                    lPos = HWND_NOTOPMOST
                Case 1
                    lPos = HWND_TOPMOST
                Case Else
                    Exit Function
            End Select 'If the call is succesful return true,else false
            ' SetWindowPos returns a nonzero Integer on success, and any nonzero value converts to
            ' True here.
            If SetWindowPos(lHWnd, lPos, 0, 0, 0, 0, wFlags2) Then
                SetWinPos = True
            End If
        Catch
        End Try
    End Function


    Public Declare Function IsWindowVisible Lib "user32" (ByVal hwnd As Integer) As Integer
    ''' <summary>
    ''' Gets the title length first, then allocates one extra character for the terminating null
    ''' that GetWindowText writes, and keeps only the first intNumChars characters. For example,
    ''' "Notepad" gives length 7 and an 8-space buffer, and the result is "Notepad". With On Error
    ''' Resume Next, a failing call returns whatever was built so far instead of raising an error.
    ''' </summary>
    Function GetWindowTitle(ByVal hwnd As Integer) As String
        On Error Resume Next
        Dim strWinTitle As String
        Dim intNumChars As Integer
        intNumChars = GetWindowTextLength(hwnd)
        strWinTitle = Space(intNumChars + 1)
        GetWindowText(hwnd, strWinTitle, intNumChars + 1)
        GetWindowTitle = Left(strWinTitle, intNumChars)
    End Function

    Public Declare Function SendMessage Lib "User32" Alias "SendMessageA" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    Public Declare Function ReleaseCapture Lib "User32" () As Integer
    Public Declare Function GetForegroundWindow Lib "User32" () As Integer
    Public Declare Function GetWindowText Lib "User32" Alias "GetWindowTextA" (ByVal hwnd As Integer, ByVal lpString As String, ByVal cch As Integer) As Integer
    Public Const LB_ITEMFROMPOINT = 425
    Public Const WM_NCLBUTTONDOWN = &HA1
    Public Const HTCAPTION = 2

    ''' <summary>
    ''' LPStr marshals both arguments as ANSI strings for FindWindowA. Passing Nothing for
    ''' lpClassName matches a window of any class.
    ''' </summary>
    Public Declare Function FindWindow Lib "User32" Alias "FindWindowA" (<Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpClassName As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpWindowName As String) As Integer
    Public Declare Function PostMessage Lib "User32" Alias "PostMessageA" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer


    Public Declare Function IsWindow Lib "user32" (ByVal hwnd As Integer) As Integer
    Public Const WM_CLOSE = &H10
    Public Const WM_CLOSEFORCE = &H12

    Declare Function IsWindowEnabled Lib "user32" (ByVal hwnd As Integer) As Integer

    ''' <summary>
    ''' Reads positions 1, 2 and 5 of the client data array. The port is converted implicitly, so
    ''' non-numeric text there throws. Val returns 0 for non-numeric text, so any value other than 1
    ''' leaves other applications open.
    ''' </summary>
    Sub getServerIPandPortNo()
        Dim arrayobj As Array
        Dim mdb As New ClsMDBConn
        arrayobj = mdb.getClientData
        str_ipno = arrayobj(1)
        int_potNo = arrayobj(2)

        'Close all internet connected apps except client for splashclient
        If Val(arrayobj(5)) = 1 Then
            int_closeApplications = 1   'close all other apps
        Else
            int_closeApplications = 0   'do not close all other apps
        End If

    End Sub

End Module
