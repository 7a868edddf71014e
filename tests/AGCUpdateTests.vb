Imports System.IO
Imports System.Net
Imports System.Reflection
Imports NUnit.Framework

' The window as the program creates and shows it, against the stand-in patch server of stubs/.
Public Class AGCUpdateTests
    ''' <summary>
    ''' Server process, started once for all tests and killed in StopServer.
    ''' </summary>
    Private server As Process
    ''' <summary>
    ''' Holds each line the server writes to stderr. The handler adds lines from a reader thread
    ''' while tests clear and copy the list, so every access locks the list itself.
    ''' </summary>
    Private ReadOnly serverLog As New List(Of String)

    <OneTimeSetUp>
    Public Sub StartServer()
        ' Opens the display before the server's process starts; opened while it starts, it sometimes fails under Mono.
        Application.DoEvents()
        ' Makes the relative names below (patchserver.py, agc.upd, gameclient.log) resolve in the
        ' test output directory. RemoveFiles relies on this as well.
        Environment.CurrentDirectory = TestContext.CurrentContext.TestDirectory
        ' Stderr can only be redirected with UseShellExecute set to False. The request lines that
        ' Patch returns come from this stream.
        server = New Process With {.StartInfo = New ProcessStartInfo("python3", "patchserver.py") With {.UseShellExecute = False, .RedirectStandardError = True}}
        AddHandler server.ErrorDataReceived, Sub(s, e)
                                                 SyncLock serverLog
                                                     serverLog.Add(e.Data)
                                                 End SyncLock
                                             End Sub
        server.Start()
        ' Must follow Start; from here on, ErrorDataReceived is raised asynchronously for each
        ' line.
        server.BeginErrorReadLine()
        ' Polls with HTTP GETs on port 8801 for up to 20 seconds, so the tests do not race the
        ' server's startup.
        Assert.That(WaitFor(AddressOf ServerAnswers), "the stand-in patch server did not start")
    End Sub

    <OneTimeTearDown>
    Public Sub StopServer()
        server.Kill()
    End Sub

    <TearDown>
    Public Sub RemoveFiles()
        ' The window writes the patch files under Application.StartupPath, while the other two
        ' names are relative. File.Delete does nothing for an absent file, so tests that create
        ' none still tear down.
        For Each name In {"agc.upd", "gameclient.log", Path.Combine(Application.StartupPath, "patch0.txt"), Path.Combine(Application.StartupPath, "patch1.txt")}
            File.Delete(name)
        Next
    End Sub

    ''' <summary>
    ''' Any WebException, such as a refused connection or an HTTP error status, counts as not
    ''' answering; other exceptions propagate.
    ''' </summary>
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

    ''' <summary>
    ''' Pumps the message loop between checks so the window's events and timers run on this thread.
    ''' It checks once more after the loop, so a condition met right at the 20-second deadline still
    ''' passes.
    ''' </summary>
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

    ' A started timer that closes each message box that the window shows, counting them in dialogsClosed.
    Private dialogsClosed As Integer
    Private Function DismissDialogs(form As Form) As Timer
        ' Its Tick runs on the UI thread, so it fires only while something pumps messages, here
        ' inside WaitFor.
        Dim dismiss As New Timer With {.Interval = 200}
        dialogsClosed = 0
        AddHandler dismiss.Tick, Sub()
                                     ' ToArray copies the matching forms first, because closing a
                                     ' form removes it from OpenForms during the loop.
                                     For Each other In Application.OpenForms.Cast(Of Form).Where(Function(f) f IsNot form).ToArray()
                                         dialogsClosed += 1
                                         other.Close()
                                     Next
                                 End Sub
        dismiss.Start()
        Return dismiss
    End Function

    ' Clicks the patch button (twice where asked) with agc.upd at the given index, dismisses "Patch Done", waits for
    ' the window to close and for the game client to start, and returns what the stand-in server logged meanwhile.
    Private Function Patch(datacenter As String, index As Integer, Optional clicks As Integer = 1) As String()
        ' The Integer is written in its string form, so index 0 gives "0".
        File.WriteAllText("agc.upd", index)
        Dim form = OpenWindow()
        CType(form.Controls("ComboBox1"), ComboBox).SelectedItem = datacenter
        ' Cleared only after the window opened and loaded, so the log covers only the requests
        ' made while patching.
        SyncLock serverLog
            serverLog.Clear()
        End SyncLock
        ' Disposing the timer at End Using stops it, so later dialogs are not closed.
        Using DismissDialogs(form)
            For click = 1 To clicks
                ' A second click lands while the first update is still running.
                CType(form.Controls("btnPatchNow"), Button).PerformClick()
            Next
            Assert.That(WaitFor(Function() form.IsDisposed), "the window did not close")
        End Using
        ' The client counts as started once gameclient.log appears.
        Assert.That(WaitFor(Function() File.Exists("gameclient.log")), "the game client was not started")
        SyncLock serverLog
            Return serverLog.ToArray()
        End SyncLock
    End Function

    Private Shared Sub Mouse(form As Form, handler As String, button As MouseButtons, x As Integer, y As Integer)
        ' OnMouseDown and the others are protected members of Control, so they are found and
        ' called through reflection, with one click and no wheel delta.
        GetType(Control).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, {New MouseEventArgs(button, 1, x, y, 0)})
    End Sub

    <Test>
    Public Sub WindowShowsThePatchNotesWithPhilippinesSelected()
        Using form = OpenWindow()
            StringAssert.StartsWith("Patch notes from the stand-in patch server", form.Controls("TextBox1").Text)
            Assert.AreEqual("PHILIPPINES", CType(form.Controls("ComboBox1"), ComboBox).SelectedItem)
        End Using
    End Sub

    <Test>
    Public Sub SingaporePatchesEveryPendingZipOnceThenStartsTheClient()
        ' From index 0, both zips are pending; the run ends with agc.upd at "2".
        Dim log = Patch("SINGAPORE", 0, clicks:=2)
        For Each name In {"patch0", "patch1"}
            FileAssert.Exists(Path.Combine(Application.StartupPath, name & ".txt"))
            Assert.That(log, Has.Exactly(1).Contains("SINGAPORE ""GET /AGClientPatch/" & name & ".zip"))
        Next
        Assert.That(log, Has.None.StartsWith("PHILIPPINES"))
        ' With the second click, more list fetches would mean a second update had run alongside
        ' the first.
        Assert.That(log, Has.Exactly(3).Contains("GET /AGClientPatch/agclientlist.txt"), "one update at a time")
        Assert.AreEqual("2", File.ReadAllText("agc.upd"))
        FileAssert.DoesNotExist("zip.zip")
    End Sub

    <Test>
    Public Sub PhilippinesDownloadsFromItsOwnAddress()
        Dim log = Patch("PHILIPPINES", 1)
        Assert.That(log, Has.Some.Contains("PHILIPPINES ""GET /AGClientPatch/patch1.zip"))
        Assert.That(log, Has.None.Contains("SINGAPORE ""GET /AGClientPatch/patch"))
        Assert.AreEqual("2", File.ReadAllText("agc.upd"))
    End Sub

    <Test>
    Public Sub UpToDateDownloadsNothingAndStartsTheClient()
        ' Index 2 is where the full run in the Singapore test ends, so nothing is pending.
        Dim log = Patch("SINGAPORE", 2)
        Assert.That(log, Has.None.Contains(".zip"))
    End Sub

    <Test>
    Public Sub AnErrorIsShownInsteadOfPatchDoneAndThePatchButtonWorksAgain()
        ' agc.upd is missing
        Using form = OpenWindow()
            Dim button = CType(form.Controls("btnPatchNow"), Button)
            Using DismissDialogs(form)
                button.PerformClick()
                ' Both conditions are needed: the message shows that an error was reported, and
                ' the enabled button shows that the click handler finished.
                Assert.That(WaitFor(Function() dialogsClosed > 0 AndAlso button.Enabled), "no message, or the patch button stayed off")
            End Using
            Assert.IsFalse(form.IsDisposed, "the window closed")
            FileAssert.DoesNotExist("gameclient.log")
        End Using
    End Sub

    <Test>
    Public Sub CancelUpdateClosesTheWindow()
        Dim form = OpenWindow()
        CType(form.Controls("Button1"), Button).PerformClick()
        Assert.That(WaitFor(Function() form.IsDisposed))
    End Sub

    <Test>
    Public Sub LeftButtonDragsTheWindowUntilReleased()
        Using form = OpenWindow()
            Dim start = form.Location
            ' A right-button press and move must leave the location unchanged.
            Mouse(form, "OnMouseDown", MouseButtons.Right, 10, 10)
            Mouse(form, "OnMouseMove", MouseButtons.Right, 40, 40)
            Assert.AreEqual(start, form.Location, "a right button does not drag")
            Mouse(form, "OnMouseDown", MouseButtons.Left, 10, 10)
            ' A left press at (10,10) and a move to (30,25) shift the window by (20,15).
            Mouse(form, "OnMouseMove", MouseButtons.Left, 30, 25)
            Dim moved As New Point(start.X + 20, start.Y + 15)
            Assert.AreEqual(moved, form.Location)
            Mouse(form, "OnMouseUp", MouseButtons.Left, 30, 25)
            ' After the release, a move no longer drags the window.
            Mouse(form, "OnMouseMove", MouseButtons.None, 50, 50)
            Assert.AreEqual(moved, form.Location)
        End Using
    End Sub
End Class
