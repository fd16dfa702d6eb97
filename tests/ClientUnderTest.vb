Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The one Form1 of the test run, started as the program starts it (My.Application.Run, whose
''' main form is Form1's default instance) on a UI thread of its own. Tests act on it through UI.
''' </summary>
Public Module ClientUnderTest
    Private myForm As AlvaTec.Form1

    Public Function Form() As AlvaTec.Form1
        If myForm Is Nothing Then
            ' Under Mono the test host's folder is Application.StartupPath: the settings go there.
            IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "database.mdb"), IO.Path.Combine(Application.StartupPath, "database.mdb"), True)
            Dim T As New Thread(Sub() AlvaTec.My.MyProject.Application.Run(New String() {}))
            T.SetApartmentState(ApartmentState.STA)
            T.IsBackground = True
            T.Start()
            Dim started As Date = Now
            Do While myForm Is Nothing And (Now - started).TotalSeconds < 30
                Thread.Sleep(100)
                myForm = Application.OpenForms.OfType(Of AlvaTec.Form1).FirstOrDefault()
            Loop
            Assert.NotNull(myForm)
            WaitFor(Function() myForm.Visible)
        End If
        Return myForm
    End Function

    Public Sub UI(ByVal action As Action)
        UI(Function()
               action()
               Return True
           End Function)
    End Sub

    ''' <summary>Runs on the UI thread; fails, rather than hangs, where that thread stays busy.</summary>
    Public Function UI(Of T)(ByVal getter As Func(Of T)) As T
        If Not Form.InvokeRequired Then Return getter()
        Dim result = Form.BeginInvoke(getter)
        Assert.True(result.AsyncWaitHandle.WaitOne(60000), "the UI thread is busy")
        Return CType(Form.EndInvoke(result), T)
    End Function

    ''' <summary>Starts an action on the UI thread that opens a modal dialog, without waiting.</summary>
    Public Sub Later(ByVal action As Action)
        Form.BeginInvoke(action)
    End Sub

    Public Sub WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Double = 15)
        Dim started As Date = Now
        Do Until UI(condition)
            Assert.True((Now - started).TotalSeconds < seconds, "timed out")
            Thread.Sleep(100)
        Loop
    End Sub

    Public Function OpenForm(Of T As Form)() As T
        Dim found As T = Nothing
        WaitFor(Function()
                    found = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(f) f.Visible)
                    Return found IsNot Nothing
                End Function)
        Return found
    End Function

    ''' <summary>Waits for a message box, answers it and returns its message.</summary>
    Public Function AnswerMessageBox(ByVal answer As DialogResult) As String
        Dim box As Form = Nothing
        WaitFor(Function()
                    box = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm" And f.Visible)
                    Return box IsNot Nothing
                End Function)
        Dim message As String = Field(box, "msgbox_text")
        UI(Sub() box.DialogResult = answer)
        Return message
    End Function

    ''' <summary>Form1's strmode: Coverscreen, Prepaid, Contractor, Clientadmin...</summary>
    Public Function Mode() As String
        Return UI(Function() CStr(Field(Form(), "strmode")))
    End Function

    Public Function Field(ByVal owner As Object, ByVal name As String) As Object
        Return owner.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(owner)
    End Function
End Module
