''' <summary>
''' A password dialog that becomes a countdown window granting temporary admin rights once the
''' password is accepted. On every Timer1 tick it checks the foreground window's title and posts
''' WM_CLOSE to it when the title is on a blocked list. Most entries are skipped while
''' bl_tempauthorisation is True, but date/time windows are always closed. Logontempadmin checks the
''' password through ClsMDBConn, then sets "Counter" mode, grants authorisation and switches the
''' layout. From then on Countdown reduces intOriginaltime on each tick until unloadme closes and
''' disposes the form, and btnRefresh restarts the full minute.
''' </summary>
Public Class frmtempadminPSWD
    ''' <summary>
    ''' Remaining time in milliseconds. It is read and reduced only once strMode is "Counter".
    ''' </summary>
    Dim intOriginaltime As Integer = 60000
    Dim strMode As String
    ''' <summary>
    ''' While False, system tools are closed on sight. It is set True only after a correct password.
    ''' </summary>
    Dim bl_tempauthorisation As Boolean = False

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Call Logontempadmin()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Call unloadme()
    End Sub

    Private Sub frmtempadminPSWD_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TopMost = True
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Call Closeunwantedwindows()
        ' Re-asserting TopMost on each tick keeps the form above windows brought forward since the
        ' previous tick.
        TopMost = True
        Timer1.Enabled = True
        ' The countdown comes last: when it runs out it unloads the form, and nothing may run on
        ' the unloaded form after that.
        If strMode = "Counter" Then
            Call Countdown()
        End If
    End Sub

    ''' <summary>
    ''' Makes one last window check, then stops and disposes Timer1 before closing, so no tick can
    ''' fire on the disposed form.
    ''' </summary>
    Sub unloadme()
        Call Closeunwantedwindows()
        Timer1.Enabled = False
        Timer1.Dispose()
        Me.Close()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Hides the password controls and shows the countdown controls. It places the form's left edge
    ''' at half the screen width and its top at a tenth of the screen height; on a 1920x1080 screen
    ''' that gives Left 960 and Top 108.
    ''' </summary>
    Sub showtimer()
        Dim intTop As Integer
        Dim intLeft As Integer
        btnCancel.Visible = False
        btnOK.Visible = False
        btnCancel2.Visible = True
        btnRefresh.Visible = True
        lbltimeleft.Visible = True
        lblfeedback.Visible = False
        txtpaswd.Visible = False
        lblpaswd.Visible = False

        intLeft = CInt(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width * 0.5)
        intTop = CInt(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height * 0.1)
        Me.Left = intLeft
        Me.Top = intTop
        Me.Text = "Temporary admin count down"
        Me.BackColor = Color.Black

    End Sub

    Private Sub btnCancel2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel2.Click
        Call unloadme()
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        ' Puts the counter back to a full 60000, giving another minute of countdown.
        intOriginaltime = 60000
    End Sub

    Sub Countdown()
        ' The label is rewritten only when the whole-second text changes, which avoids a repaint
        ' on every tick. For example, 45000 displays as "45".
        If lbltimeleft.Text <> Format(intOriginaltime / 1000, "#0") Then
            lbltimeleft.Text = Format(intOriginaltime / 1000, "#0")
        End If
        ' Each tick takes the timer's interval off, so 60000 lasts a minute. The form unloads on
        ' the first tick that drops the value below zero.
        intOriginaltime = intOriginaltime - Timer1.Interval
        If intOriginaltime < 0 Then
            Call unloadme()
        End If
    End Sub


    Sub setMode(ByVal str_Mode As String)
        strMode = str_Mode
    End Sub

    Sub setTempAuthorisation(ByVal bl_authority As Boolean)
        bl_tempauthorisation = bl_authority
    End Sub

    ''' <summary>
    ''' DoEvents lets pending messages run before the check. The title is read into a 255-character
    ''' buffer, so longer titles are cut off and cannot match. Matches must equal the whole title
    ''' exactly. Any exception is swallowed, so a failed check does nothing until the next tick.
    ''' </summary>
    Sub Closeunwantedwindows()
        Application.DoEvents()
        '******
        'close all apps other than my own in AlvaTec
        Dim strname As String
        Dim intHWnd As Integer
        Dim strWindowText As String

        Try
            strWindowText = Space(255)
            intHWnd = GetForegroundWindow()
            GetWindowText(intHWnd, strWindowText, Len(strWindowText))
            strname = Trim(strWindowText)
            ' Closeall finds its target by Text1.Text, so the title must be stored here before
            ' any branch calls it.
            Text1.Text = strname

            If Text1.Text = "Windows Task Manager" And bl_tempauthorisation = False Then
                Call Closeall()

            ElseIf Text1.Text = "Close Program" And bl_tempauthorisation = False Then
                Call Closeall()

            ElseIf Text1.Text = "Control Panel" And bl_tempauthorisation = False Then
                Call Closeall()

            ElseIf Text1.Text = "Date/Time Properties" Or Text1.Text = "Date and Time Properties" Then
                Call Closeall()

            ElseIf Text1.Text = "Registry Editor" And bl_tempauthorisation = False Then
                Call Closeall()

            ElseIf Text1.Text = "My Network Places" And bl_tempauthorisation = False Then
                Call Closeall()

            ElseIf Text1.Text = "Workgroup" And bl_tempauthorisation = False Then
                Call Closeall()

            ElseIf Text1.Text = "Internet Properties" And bl_tempauthorisation = False Then
                Call Closeall()

            ElseIf Text1.Text = "Display Properties" And bl_tempauthorisation = False Then
                Call Closeall()


                'close other evlatra clients
            ElseIf Text1.Text = "EvlaTra Client" And bl_tempauthorisation = False Then
                Call Closeall()
            ElseIf Text1.Text = "EvlaTra Client Deluxe" And bl_tempauthorisation = False Then
                Call Closeall()
            ElseIf Text1.Text = "AlvaTec" And bl_tempauthorisation = False Then
                Call Closeall()

                'close system properties 
            ElseIf Text1.Text = "System Properties" And bl_tempauthorisation = False Then
                Call Closeall()

            End If

        Catch


        End Try
    End Sub

    ''' <summary>
    ''' FindWindow with no class name returns the first top-level window whose title equals
    ''' Text1.Text, which may not be the foreground window when several windows share that title.
    ''' PostMessage only queues WM_CLOSE and returns at once, so the target may still ask for
    ''' confirmation.
    ''' </summary>
    Sub Closeall()
        Try
            Dim HWND As Integer
            HWND = FindWindow(Nothing, Text1.Text)
            PostMessage(HWND, WM_CLOSE, 0, 0)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' On a wrong password it shows feedback, starts timerfeedback to clear the message later,
    ''' empties the box and refocuses it. On success it sets the mode, then the authorisation, then
    ''' the countdown layout.
    ''' </summary>
    Sub Logontempadmin()
        Dim good As Boolean
        Dim mdb As New ClsMDBConn
        good = mdb.Logintempadmin(txtpaswd.Text)
        If good = False Then
            lblfeedback.Text = "Wrong password!"
            timerfeedback.Enabled = True
            txtpaswd.Text = ""
            txtpaswd.Focus()
        Else
            setMode("Counter")
            setTempAuthorisation(True)
            Call showtimer()
        End If
    End Sub

    ''' <summary>
    ''' Runs once: the timer disables itself after clearing the feedback text.
    ''' </summary>
    Private Sub timerfeedback_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerfeedback.Tick
        lblfeedback.Text = ""
        timerfeedback.Enabled = False
    End Sub
End Class
