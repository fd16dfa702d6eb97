Public Class frmDisclaimer
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Handle of the window in front, refreshed on every timer tick.
    ''' </summary>
    Dim lWindowHWnd As Integer
    ''' <summary>
    ''' Never set in this class, so the title checks below always close the listed windows.
    ''' </summary>
    Dim bl_tempauthorisation As Boolean = False
    ''' <summary>
    ''' Reset to True after one cancelled close, so Alt+F4 blocks only the next close attempt.
    ''' </summary>
    Public bl_Closeform As Boolean = True

    ''' <summary>
    ''' The timer stops before Close so a tick cannot raise the form or close windows meanwhile.
    ''' </summary>
    Private Sub btnAccept_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAccept.Click
        bl_AcceptDisclaimer = True
        TimerOntop2.Enabled = False
        Me.Close()

    End Sub

    Private Sub btnDeny_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDeny.Click
        bl_AcceptDisclaimer = False
        TimerOntop2.Enabled = False
        Me.Close()
    End Sub


    Private Sub frmDisclaimer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetDisclaimerCoverscreen()
        loadfile()
    End Sub
    ''' <summary>
    ''' Any load error, not only a locked file, hides Accept and moves a Deny button relabelled OK
    ''' into its place, so the only result left is a denial.
    ''' </summary>
    Sub loadfile()
        Try
            RichTextBox1.LoadFile(Application.StartupPath & "\Disclaimer.rtf", RichTextBoxStreamType.RichText)

        Catch
            RichTextBox1.ForeColor = Color.Red
            btnAccept.Visible = False
            btnDeny.Left = 24
            btnDeny.Text = "OK"

            Dim ff As New FontFamily("Arial")
            Dim fnt As New Font(ff, 12, FontStyle.Bold, GraphicsUnit.Point)
            RichTextBox1.Font = New Font(fnt.FontFamily, 14)
            RichTextBox1.Text = "DISCLAIMER COULD NOT BE LOADED BECAUSE IT IS OPENED BY ANOTHER USER. PLEASE REPORT TO YOUR ADMINISTRATOR"

        End Try

    End Sub
    Sub SetDisclaimerCoverscreen()
        Dim R As Rectangle
        'gets screen resolution tools
        R = Screen.GetWorkingArea(Me.ClientRectangle)
        ' The form sits at 0,0, so this centres the panel across the working area.
        Panel1.Left = (R.Width - Panel1.Width) / 2

        WindowState = FormWindowState.Normal 'windows must be in normal mode to move
        Me.Left = 0
        Me.Top = 0 'place screen in upper left corner
        ' 5000 by 5000 pixels from the top left corner covers the whole screen.
        Me.Height = 5000 ' make screen big
        Me.Width = 5000 '  forces it off screen
        Me.TopMost = True ' place in front of all other windows
        TimerOntop2.Enabled = True ' turns on timer which helps keep screen in front
        Me.BackColor = Color.Gray
    End Sub


    ''' <summary>
    ''' Every 700 ms this brings the form to the front again and checks the window in front.
    ''' </summary>
    Private Sub TimerOntop2_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerOntop2.Tick
        TimerOntop2.Enabled = True
        Me.TopMost = True '  if screen is minimized or made smaller it can come up beneath other windows
        CloseunwantedwindowsB()

    End Sub

    Protected Sub FrmDisclaimer_Cancel(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

    End Sub
    'run windows api to close unwanted background windows
    Sub CloseunwantedwindowsB()
        Try
            'closes processes called windows taskManager, close program, control panel
            Application.DoEvents()
            Dim cWindowTitle As String

            ' Preallocated buffer so GetWindowText has room for up to 255 characters.
            Dim WinName As String = Space(255)

            lWindowHWnd = GetForegroundWindow()

            GetWindowText(lWindowHWnd, WinName, Len(WinName))
            cWindowTitle = Trim(WinName)

            ' Titles must match exactly; the Date/Time titles are closed even when
            ' bl_tempauthorisation is True.
            Text1.Text = cWindowTitle
            If Text1.Text = "Windows Task Manager" And bl_tempauthorisation = False Then

                Closeall()
            ElseIf Text1.Text = "Close Program" And bl_tempauthorisation = False Then

                Closeall()

            ElseIf Text1.Text = "Control Panel" And bl_tempauthorisation = False Then

                Closeall()
            ElseIf Text1.Text = "Date/Time Properties" Or Text1.Text = "Date and Time Properties" Then

                Closeall()
            ElseIf Text1.Text = "Registry Editor" And bl_tempauthorisation = False Then

                Closeall()
            End If


        Catch
        End Try

    End Sub
    Sub Closeall()
        Try
            ' closes windows controlPanel, Task manager, Close program
            Dim iReturnValue As Integer
            ' Looks the window up again by title, so with two windows of that title the one closed
            ' may not be the one in front.
            iReturnValue = FindWindow(vbNullString, Text1.Text)
            PostMessage(iReturnValue, WM_CLOSE, 0&, 0&)
        Catch

        End Try
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean

        ' Alt+F4 only flags the next Closing event to be cancelled; the key still reaches the
        ' form.
        If keyData = (Keys.F4 Or Keys.Alt) Then
            bl_Closeform = False
        End If

    End Function
    Protected Sub Form1_Cancel(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If Not bl_Closeform Then
            e.Cancel = True
            bl_Closeform = True

        End If
    End Sub

End Class
