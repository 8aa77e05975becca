Imports System.IO
Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' The device's jobs against its stand-in, stubs/device-ftp.sh, started for each test on a free
''' loopback port with the sample log.
''' </summary>
Public Class DeviceTest
    Implements IDisposable

    ''' <summary>
    ''' GetFullPath collapses the four ".." steps up from UI.Folder, so the stubs folder is found
    ''' whatever the test output layout below it.
    ''' </summary>
    Private ReadOnly Stubs As String = Path.GetFullPath(Path.Combine(UI.Folder, "..", "..", "..", "..", "stubs"))
    ''' <summary>
    ''' The "N" format gives 32 hex digits without dashes, so each test instance gets its own empty
    ''' folder and no test sees another's files.
    ''' </summary>
    Private ReadOnly DeviceFolder As String = Path.Combine(Path.GetTempPath(), "dormevex-device-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' The script serves this file, so tests compare the download with it and check that a delete
    ''' removes it.
    ''' </summary>
    Private ReadOnly DeviceLog As String = Path.Combine(DeviceFolder, "logfile.csv")
    Private ReadOnly Device As Process
    Private ReadOnly Address As String

    ''' <summary>
    ''' Copies the sample log and starts the script with port, user, password and folder. It then
    ''' polls up to 100 times at 100 ms, about ten seconds, until a connection succeeds.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(DeviceFolder)
        File.Copy(Path.Combine(Stubs, "device", "logfile.csv"), DeviceLog)
        Dim port As Integer = FreePort()
        Address = "127.0.0.1:" & port
        ' The credentials passed here, "tester" and "secret", are the ones the tests log in with;
        ' "wrong" is expected to be refused.
        Device = Process.Start(New ProcessStartInfo("/bin/sh", String.Join(" ", Path.Combine(Stubs, "device-ftp.sh"), port, "tester", "secret", DeviceFolder)) With {.UseShellExecute = False})
        For i As Integer = 1 To 100
            Try
                ' Connecting and closing at once only proves the script is listening; nothing is
                ' sent.
                Using c As New TcpClient("127.0.0.1", port)
                End Using
                Exit For
            Catch ex As SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Waiting for the exit before deleting makes sure the script no longer uses the folder when it
    ''' is removed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Device.Kill()
        Device.WaitForExit()
        Directory.Delete(DeviceFolder, True)
    End Sub

    ''' <summary>
    ''' Port 0 lets the system choose a free loopback port; stopping the listener frees it again,
    ''' and the tests also use it as an address where nothing listens.
    ''' </summary>
    Private Shared Function FreePort() As Integer
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        FreePort = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
    End Function

    ''' <summary>
    ''' Passes the user and password as "US:" and "PW:" arguments, fills the address box and clicks
    ''' the download button.
    ''' </summary>
    Private Function Download(ByVal password As String, ByVal at As String) As DormeVex.Form1
        Dim f = UI.Start("US:tester", "PW:" & password)
        f.IPBox.Text = at
        f.Button1.PerformClick()
        Return f
    End Function

    <Fact>
    Public Sub DownloadShowsTheDeviceLogAndRemembersTheAddress()
        UI.Run(Sub()
                   Dim f = Download("secret", Address)
                   ' The saved copy in UI.Folder must match the device's file exactly.
                   Assert.Equal(File.ReadAllText(DeviceLog), File.ReadAllText(Path.Combine(UI.Folder, "logfile.csv")))
                   Assert.Equal(4, UI.Ctl(Of DataGridView)(f, "dataGridView_preView").RowCount)
                   Assert.Equal("logfile.csv: 4 Rows", f.ToolStripStatusLabel1.Text)
                   Assert.Contains(Address, File.ReadAllLines(Path.Combine(UI.Folder, "DormeVex_History.txt")))
                   Assert.Contains(Address, f.IPBox.Items.Cast(Of String))
                   ' A fresh download is not yet saved, so the preview click must show exactly one
                   ' warning.
                   Assert.False(f.issaved)
                   UI.Answers.Enqueue(UI.Click("No"))
                   UI.Ctl(Of Button)(f, "btnPreview").PerformClick()
                   Assert.Contains("The logfile is not saved!", Assert.Single(UI.Seen))
               End Sub)
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheLogOnTheDeviceOnlyAfterYes()
        UI.Run(Sub()
                   Dim f = UI.Start("US:tester", "PW:secret")
                   f.IPBox.Text = Address
                   UI.Answers.Enqueue(UI.Click("No"))
                   f.Delete_Logfile.PerformClick()
                   ' Two vbCr separate the address line from the question.
                   Assert.Contains("(IP: " & Address & ")" & vbCr & vbCr & "Do you want to delete the logfile?", Assert.Single(UI.Seen))
                   ' Answering No leaves the device's file in place.
                   Assert.True(File.Exists(DeviceLog))
                   UI.Answers.Enqueue(UI.Click("Yes"))
                   ' The toolbar button asks the same question; with Yes the file is gone.
                   f.ToolStripButtonDelete.PerformClick()
                   Assert.False(File.Exists(DeviceLog))
                   Assert.StartsWith("Deleted:", f.ToolStripStatusLabel1.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub DeviceErrorsAreReportedWithoutACrash()
        UI.Run(Sub()
                   ' A wrong password, then no server at that address.
                   UI.Answers.Enqueue(UI.Click("OK"))
                   Dim f = Download("wrong", Address)
                   Assert.Contains("can not be read", Assert.Single(UI.Seen))
                   ' With zero columns, the grid was left empty after the failed read.
                   Assert.Equal(0, UI.Ctl(Of DataGridView)(f, "dataGridView_preView").ColumnCount)
                   UI.Answers.Enqueue(UI.Click("OK"))
                   f = Download("secret", "127.0.0.1:" & FreePort())
                   ' Last is used because the first error dialog is still in Seen.
                   Assert.Contains("can not be read", UI.Seen.Last)
                   Assert.Equal(0, UI.Ctl(Of DataGridView)(f, "dataGridView_preView").ColumnCount)

                   ' The device no longer has the log: its answer is shown and logged.
                   File.Delete(DeviceLog)
                   f.IPBox.Text = Address
                   ' Yes confirms the delete, and OK closes the error that follows.
                   UI.Answers.Enqueue(UI.Click("Yes"))
                   UI.Answers.Enqueue(UI.Click("OK"))
                   f.Delete_Logfile.PerformClick()
                   ' The server's 550 answer reaches both the dialog and the log file.
                   Assert.Contains("550", UI.Seen.Last)
                   Assert.Contains("550", File.ReadAllText(Path.Combine(UI.Folder, "DormeVex_LOG.txt")))
               End Sub)
    End Sub

    <Fact>
    Public Sub AddressBoxKeepsEveryAddressAcrossStarts()
        UI.Run(Sub()
                   Dim f = Download("secret", Address)
                   Dim other As String = "127.0.0.1:" & FreePort()
                   ' No and then OK are queued for the dialogs that the second click brings up.
                   UI.Answers.Enqueue(UI.Click("No"))
                   UI.Answers.Enqueue(UI.Click("OK"))
                   f.IPBox.Text = other
                   f.Button1.PerformClick()
                   f = UI.Again("US:tester", "PW:secret")
                   ' Both addresses are compared without regard to order, and the box shows the
                   ' one used last.
                   Assert.Equal({Address, other}.OrderBy(Function(a) a), f.IPBox.Items.Cast(Of String).OrderBy(Function(a) a))
                   Assert.Equal(other, f.IPBox.Text)
               End Sub)
    End Sub
End Class
