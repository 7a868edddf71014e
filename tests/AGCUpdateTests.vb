Imports System.IO
Imports System.Net
Imports NUnit.Framework

' The window as the program creates and shows it, against the stand-in patch server of stubs/.
Public Class AGCUpdateTests
    Private server As Process
    Private ReadOnly serverLog As New List(Of String)

    <OneTimeSetUp>
    Public Sub StartServer()
        Environment.CurrentDirectory = TestContext.CurrentContext.TestDirectory
        server = New Process With {.StartInfo = New ProcessStartInfo("python3", "patchserver.py") With {.UseShellExecute = False, .RedirectStandardError = True}}
        AddHandler server.ErrorDataReceived, Sub(s, e)
                                                 SyncLock serverLog
                                                     serverLog.Add(e.Data)
                                                 End SyncLock
                                             End Sub
        server.Start()
        server.BeginErrorReadLine()
        Assert.That(WaitFor(AddressOf ServerAnswers), "the stand-in patch server did not start")
    End Sub

    <OneTimeTearDown>
    Public Sub StopServer()
        server.Kill()
    End Sub

    Private Shared Function ServerAnswers() As Boolean
        Try
            Using client As New WebClient
                client.DownloadString("http://127.0.0.1:8801/")
            End Using
            Return True
        Catch ex As WebException
            Return False
        End Try
    End Function

    Private Shared Function WaitFor(done As Func(Of Boolean)) As Boolean
        Dim deadline = DateTime.Now.AddSeconds(20)
        Do Until done() OrElse DateTime.Now > deadline
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return done()
    End Function

    Private Shared Function OpenWindow() As Global.AGCUpdate.AGCUpdate
        Dim form As New Global.AGCUpdate.AGCUpdate()
        form.Show()
        Return form
    End Function

    <Test>
    Public Sub WindowShowsThePatchNotesWithPhilippinesSelected()
        Using form = OpenWindow()
            StringAssert.StartsWith("Patch notes from the stand-in patch server", form.Controls("TextBox1").Text)
            Assert.AreEqual("PHILIPPINES", CType(form.Controls("ComboBox1"), ComboBox).SelectedItem)
        End Using
    End Sub
End Class
