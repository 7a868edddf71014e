Imports System.Net
Imports System.IO
Imports System
Public Class AGCUpdate
    Dim wc As WebClient
    Public gamedownloading As String
    Private UpdateName As String
    Private UpdateNum As String
    Private Lines() As String
    Private IsFormBeingDragged As Boolean
    Private MouseDownX As Integer
    Private MouseDownY As Integer
    Public RoleNumber As String
    Dim addressloc As Boolean
    ''' <summary>
    ''' Both server addresses come from the app config and are used as URL prefixes with file names
    ''' appended directly, so each needs its trailing separator.
    ''' </summary>
    Dim phil_address As String = ConfigurationManager.AppSettings("phil_address")
    Dim sing_address As String = ConfigurationManager.AppSettings("sing_address")


    ''' <summary>
    ''' Together with MouseUp and MouseMove this lets the user drag the form by its body; the press
    ''' point is kept in form-relative coordinates.
    ''' </summary>
    Private Sub AGCUpdate_MouseDown(sender As Object, e As MouseEventArgs) Handles MyBase.MouseDown
        If e.Button = MouseButtons.Left Then
            IsFormBeingDragged = True
            MouseDownX = e.X
            MouseDownY = e.Y
        End If
    End Sub

    Private Sub AGCUpdate_MouseUp(sender As Object, e As MouseEventArgs) Handles MyBase.MouseUp
        If e.Button = MouseButtons.Left Then
            IsFormBeingDragged = False
        End If
    End Sub

    Private Sub AGCUpdate_MouseMove(sender As Object, e As MouseEventArgs) Handles MyBase.MouseMove
        If IsFormBeingDragged Then
            Dim MV As Point
            MV = New Point
            ' Moving by the distance from the press point keeps the same spot under the cursor;
            ' e.g. pressed at X 10 and now at X 25, the form shifts 15 pixels right.
            MV.X = (MyBase.Location.X + (e.X - MouseDownX))
            MV.Y = (MyBase.Location.Y + (e.Y - MouseDownY))
            Me.Location = MV
        End If
    End Sub
    Private Sub AGCUpdate_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = True
        ' The patch note is always fetched from the sing address, whichever server is chosen
        ' later.
        getpatchnote()
        If ComboBox1.Items.Count > 0 Then
            ComboBox1.SelectedIndex = 0
        End If
    End Sub

    Private Sub btnPatchNow_Click(sender As Object, e As EventArgs) Handles btnPatchNow.Click
        btnPatchNow.Enabled = False
        ' Index 0 means the phil server and 1 the sing server; addressloc records the choice so
        ' unzipthefile keeps the patch loop on the same server.
        If ComboBox1.SelectedIndex = 0 Then
            Call Cs_MainUpdate(phil_address)
            addressloc = True

        ElseIf ComboBox1.SelectedIndex = 1 Then
            Call Cs_MainUpdate(sing_address)
            addressloc = False
        End If
    End Sub

    Sub getpatchnote()
        Dim address As String = sing_address & "agcpatchnote.txt"
        Dim client As System.Net.WebClient
        Dim reader As StreamReader
        Dim sourcecode As String

        client = New System.Net.WebClient
        reader = New StreamReader(client.OpenRead(address))
        sourcecode = reader.ReadToEnd
        reader.Close()
        TextBox1.Text = sourcecode
    End Sub
    ''' <summary>
    ''' Saves the remote patch list to agclient.patch in the working directory, where Cs_MainUpdate
    ''' reads it and then deletes it.
    ''' </summary>
    Sub getpatchlist()
        Dim address As String = sing_address & "agclientlist.txt"
        Dim client As System.Net.WebClient
        Dim reader As StreamReader
        Dim sourcecode As String

        client = New System.Net.WebClient
        reader = New StreamReader(client.OpenRead(address))
        sourcecode = reader.ReadToEnd
        reader.Close()
        IO.File.WriteAllText("agclient.patch", sourcecode)
    End Sub
    Private Sub ProgChanged(ByVal sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs)
        Me.ProgressBar1.Value = e.ProgressPercentage
        ' Byte counts are shown in megabytes with two decimals, e.g. 5,242,880 bytes prints as
        ' 5.00.
        Me.Label2.Text = "Downloading Patch: [ " & Me.UpdateName & " ] " & (String.Format("{0} MB's / {1} MB's. " & e.ProgressPercentage.ToString() & "%", (e.BytesReceived / 1024D / 1024D).ToString("0.00"), (e.TotalBytesToReceive / 1024D / 1024D).ToString("0.00")))
        ' Once all bytes arrive the handler is detached; each pass of Cs_MainUpdate attaches it
        ' again to a new WebClient.
        If (e.BytesReceived = e.TotalBytesToReceive) Then
            RemoveHandler Me.wc.DownloadProgressChanged, AddressOf Me.ProgChanged
            Me.Label2.Text = "Patching.. Please wait.. this take a while.. dont exit."
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub Label4_Click(sender As Object, e As EventArgs) Handles Label4.Click

    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Runs one patch step: the first line of agc.upd is the index of the next entry in the
    ''' downloaded list, and that entry names the archive to fetch from location.
    ''' </summary>
    Public Async Sub Cs_MainUpdate(ByVal location As String)
        Dim currentUpdate As String = Nothing
        Try
            Await Task.Run(Sub() getpatchlist())
            Task.WaitAll()
            Me.Lines = System.IO.File.ReadAllLines("agclient.patch")
            Using reader As New System.IO.StreamReader("agc.upd")
                currentUpdate = reader.ReadLine
            End Using
            If My.Computer.FileSystem.FileExists("agclient.patch") Then
                My.Computer.FileSystem.DeleteFile("agclient.patch")
            End If
            ' The index text converts implicitly to an integer. An entry such as "3 patch3.zip"
            ' yields UpdateNum "3" (split on whitespace) and UpdateName "patch3.zip" (second
            ' space-separated token).
            Me.UpdateName = Me.Lines(currentUpdate)
            Me.UpdateNum = Me.UpdateName.Split("".ToCharArray)(0)
            Me.UpdateName = Me.UpdateName.Split(" ".ToCharArray)(1)
            Me.wc = New System.Net.WebClient
            AddHandler Me.wc.DownloadProgressChanged, AddressOf Me.ProgChanged
            ' A failed download reports the error and re-enables the button; a successful one goes
            ' on to extraction, which continues the chain.
            AddHandler Me.wc.DownloadFileCompleted, Sub(s, done)
                                                        If done.Error IsNot Nothing Then
                                                            MsgBox(done.Error.Message, MsgBoxStyle.Critical, "AGC Update")
                                                            btnPatchNow.Enabled = True
                                                        Else
                                                            Me.unzipthefile()
                                                        End If
                                                    End Sub
            ' The archive downloads asynchronously to zip.zip, and progress and completion arrive
            ' through the handlers above.
            Me.wc.DownloadFileAsync(New Uri(location & Me.UpdateName), "zip.zip")
        Catch ex As IndexOutOfRangeException When currentUpdate >= Me.Lines.Length
            MsgBox("Patch Done", MsgBoxStyle.Information, "AGC Update")
            Process.Start("AGC - Mimetix Gaming Client")
            Me.Close()
        Catch ex As System.Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "AGC Update")
            btnPatchNow.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Extracts zip.zip over the files in the startup folder, then advances agc.upd and starts the
    ''' next step.
    ''' </summary>
    Public Async Sub unzipthefile()
        Me.ProgressBar1.Style = ProgressBarStyle.Marquee
        Dim zipToUnpack As String = "zip.zip"
        Dim unzipDir As String = Application.StartupPath
        Using zip1 As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(zipToUnpack)
            ' Extraction runs off the UI thread while the marquee bar shows activity; existing
            ' files are overwritten without asking.
            Await Task.Run(Sub()
                               For Each zipEntry As Ionic.Zip.ZipEntry In zip1
                                   zipEntry.Extract(unzipDir, Ionic.Zip.ExtractExistingFileAction.OverwriteSilently)
                               Next
                           End Sub)
            Task.WaitAll()
            Me.TopMost = True
        End Using
        Me.ProgressBar1.Style = ProgressBarStyle.Blocks
        Me.Label2.Text = "Patch Complete"
        If My.Computer.FileSystem.FileExists("zip.zip") Then
            My.Computer.FileSystem.DeleteFile("zip.zip")
        End If
        ' VB adds the string and the number numerically, so "3" becomes 4; the stored index
        ' therefore comes from the entry's own number, not its position in the list.
        IO.File.WriteAllText("agc.upd", Me.UpdateNum + 1)
        ' Calling Cs_MainUpdate again with the remembered server repeats download and extraction
        ' until the index runs past the list.
        If addressloc = True Then
            Call Cs_MainUpdate(phil_address)
        ElseIf addressloc = False Then
            Call Cs_MainUpdate(sing_address)
        End If
    End Sub
End Class
