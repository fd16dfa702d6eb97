Imports AlvaTec

Public Class TempAdminTests
    ''' <summary>Double-clicks the timer window's advert label during a session.</summary>
    Shared Function OpenTempAdmin() As frmtempadminPSWD
        Dim client = Form()
        ' Setting the mode to Prepaid puts the timer window into a session before the
        ' double-click.
        UI(Sub() client.setMode("Prepaid"))
        ' OnDoubleClick is protected, so it is called through reflection to raise the label's
        ' DoubleClick event, and the dialog that the handler opens is then fetched with OpenForm.
        Later(Sub() GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(client.btnAdvert, {EventArgs.Empty}))
        Return OpenForm(Of frmtempadminPSWD)()
    End Function

    ''' <summary>Opens the dialog and starts its countdown with the override password.</summary>
    Shared Function StartCountdown() As frmtempadminPSWD
        Dim dlg = OpenTempAdmin()
        UI(Sub()
               dlg.txtpaswd.Text = "override"
               dlg.btnOK.PerformClick()
           End Sub)
        Return dlg
    End Function

    <Fact>
    Public Sub AWrongPasswordIsRefused()
        Dim dlg = OpenTempAdmin()
        Try
            ' A wrong entry leaves the dialog open, sets the feedback text and does not start the
            ' countdown.
            Assert.Equal("Wrong password!", UI(Function()
                                                   dlg.txtpaswd.Text = "nope"
                                                   dlg.btnOK.PerformClick()
                                                   Return dlg.lblfeedback.Text
                                               End Function))
            Assert.False(UI(Function() dlg.lbltimeleft.Visible))
        Finally
            ' Cancelling the dialog and returning to the login screen leave the shared timer
            ' window as other tests expect, whether or not the assertions passed.
            UI(Sub() dlg.btnCancel.PerformClick())
            UI(Sub() Form().Returntologinscreen())
        End Try
    End Sub

    <Fact>
    Public Sub TheOverridePasswordStartsTheSixtySecondCountdown()
        Dim dlg = StartCountdown()
        Try
            Assert.Equal("Temporary admin count down", UI(Function() dlg.Text))
            ' The countdown starts at 60 and may already have ticked once before it is read, so 59
            ' is accepted too.
            WaitFor(Function() dlg.lbltimeleft.Visible And (dlg.lbltimeleft.Text = "60" Or dlg.lbltimeleft.Text = "59"))
            UI(Sub() dlg.btnCancel2.PerformClick())
            ' Closing the countdown gives the timer window back to the customer.
            WaitFor(Function() Form().Enabled And CBool(Field(Form(), "bl_topmost")))
        Finally
            ' The dialog is cancelled again only if it is still open, since a failed assertion may
            ' have skipped the first cancel.
            If Not UI(Function() dlg.IsDisposed) Then UI(Sub() dlg.btnCancel2.PerformClick())
            UI(Sub() Form().Returntologinscreen())
        End Try
    End Sub
End Class
