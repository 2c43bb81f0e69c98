''' <summary>
''' Shared steps of the tests: clean settings, the main form as the program holds it (My.Forms),
''' message boxes answered from the test, and the stubs/ server on a free local port.
''' </summary>
Public MustInherit Class FormTest
    Implements IDisposable

    ''' <summary>
    ''' Clean settings with the adapter "lo" chosen and today's donation reminder done, so that
    ''' a start opens no message.
    ''' </summary>
    Public Sub New()
        My.Computer.Registry.CurrentUser.DeleteSubKeyTree("Software\My Network Speed", False)
        My.Computer.Registry.CurrentUser.CreateSubKey("Software\Microsoft\Windows\CurrentVersion\Run").DeleteValue("My Network Speed", False)
        Config_Save("networkInterface", "lo", "", False, False)
        Config_Save("donateLast", Today.ToString("yyyy-MM-dd"), "", False, False)
        PRG_Donate = False
        PRG_Donate_Last_State = ""
        PRG_Exit = False
    End Sub

    ''' <summary>
    ''' Shows the main form the way My.Application does at a start: its default instance.
    ''' </summary>
    Public Function StartForm() As Form_Main
        PRG_Loading = True
        Dim F As Form_Main = Global.My_Network_Speed.My.MyProject.Forms.Form_Main
        F.Show()
        Application.DoEvents()
        Return F
    End Function

    ''' <summary>
    ''' Pumps messages until the condition holds or the seconds run out.
    ''' </summary>
    Public Function WaitFor(ByVal pCondition As Func(Of Boolean), Optional ByVal pSeconds As Double = 5) As Boolean
        Dim pEnd As Date = Now.AddSeconds(pSeconds)
        Do Until pCondition() OrElse Now > pEnd
            my_Pause(0.02)
        Loop
        Return pCondition()
    End Function

    ''' <summary>
    ''' Raises a control's protected event method, such as OnMouseDown, as a user's action would.
    ''' </summary>
    Public Sub Raise(ByVal pControl As Control, ByVal pMethod As String, ByVal pArgs As EventArgs)
        GetType(Control).GetMethod(pMethod, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(pControl, {pArgs})
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each F As Form In Application.OpenForms.Cast(Of Form).ToList
            F.Dispose()
        Next
    End Sub
End Class

''' <summary>
''' Answers every message box opened while it lives with pAnswer and keeps the texts.
''' </summary>
Public Class MsgBoxes
    Implements IDisposable

    Public ReadOnly Texts As New List(Of String)
    Private ReadOnly Answer As DialogResult
    Private WithEvents Poll As New Timer With {.Interval = 50}

    Public Sub New(Optional ByVal pAnswer As DialogResult = DialogResult.OK)
        Answer = pAnswer
        Poll.Start()
    End Sub

    Private Sub Poll_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Poll.Tick
        For Each F As Form In Application.OpenForms.Cast(Of Form).Where(Function(B) B.GetType.Name = "MessageBoxForm" AndAlso B.DialogResult = DialogResult.None).ToList
            Texts.Add(CStr(F.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(F)))
            F.DialogResult = Answer
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Poll.Dispose()
    End Sub
End Class

''' <summary>
''' The stubs/ server, started with its own releases folder on a free local port.
''' </summary>
Public Class Stub
    Implements IDisposable

    Public ReadOnly Releases As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
    Public ReadOnly Url As String
    Private ReadOnly Output As New Text.StringBuilder
    Private ReadOnly Server As Process

    Public Sub New()
        Dim Probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        Probe.Start()
        Dim Port As Integer = CType(Probe.LocalEndpoint, Net.IPEndPoint).Port
        Probe.Stop()
        IO.Directory.CreateDirectory(Releases)
        Url = "http://localhost:" & Port & "/"
        Server = Process.Start(New ProcessStartInfo("mono", """" & IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "StubServer.exe") & """ " & Port & " """ & Releases & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        AddHandler Server.OutputDataReceived, Sub(s, e)
                                                   SyncLock Output
                                                       Output.AppendLine(e.Data)
                                                   End SyncLock
                                               End Sub
        Server.BeginOutputReadLine()
        Dim pEnd As Date = Now.AddSeconds(10)
        Do Until Printed.Contains("listening") OrElse Now > pEnd
            Threading.Thread.Sleep(50)
        Loop
    End Sub

    Public Function Printed() As String
        SyncLock Output
            Return Output.ToString
        End SyncLock
    End Function

    ''' <summary>
    ''' Puts a file into the releases folder as the exe of the given version.
    ''' </summary>
    Public Sub Publish(ByVal pVersion As String, ByVal pFile As String)
        IO.Directory.CreateDirectory(IO.Path.Combine(Releases, pVersion))
        IO.File.Copy(pFile, IO.Path.Combine(Releases, pVersion, "My_Network_Speed.exe"), True)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Server.Kill()
        Server.WaitForExit()
    End Sub
End Class
