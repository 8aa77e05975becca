' Gets a log file into the application, either by downloading it over FTP into the program folder
' or by opening a local file, then shows it through RunPreview and lets the user copy it elsewhere
' or delete the remote copy. The download and open paths both set fileCSV, dirCSV and fileNameCSV,
' which copyto later reads, and issaved is cleared after a download and set after a successful
' copy. Download, delete and filter edits return early when Saved() returns False. A history file
' of addresses feeds IPBox. A filter grid and a preview grid are kept in step for column width,
' horizontal scroll and sorting.
Imports Microsoft.VisualBasic.FileIO


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Registry key under the current user where the save and open dialogs remember their last
    ''' folder and file name between runs.
    ''' </summary>
    Public Const TULF_REGHIVE As String = "HKEY_CURRENT_USER\Software\Brarivik\LogFileReader"

    ''' <summary>
    ''' Turns wert into a literal according to mytypes(Index). String, Char and any unlisted type
    ''' get single quotes, DateTime becomes #year-month-day#, and the numeric types and DateTimeTest
    ''' pass through unchanged. An out-of-range Index or an unparsable date is caught, reported and
    ''' logged, and "" is returned.
    ''' </summary>
    Public Function b_type(ByVal Index As Integer, ByVal wert As String) As String
        Dim Werte As String = ""
        Try
            Dim act_type As String = mytypes(Index)
            Select Case act_type
                Case "String", "Char"
                    Werte = "'" & wert & "'"
                Case "DateTime"
                    ' CDate parses with the current culture, so the accepted date formats depend
                    ' on the machine's settings.
                    Dim myDate As Date = CDate(wert)
                    ' The time part is dropped and no zero padding is added, so month 3 and day 5
                    ' come out as "-3-5".
                    Werte = "#" & myDate.Year.ToString & "-" & myDate.Month.ToString & "-" & myDate.Day.ToString & "#"
                Case "DateTimeTest"
                    Werte = wert
                Case "SByte", "Byte", "Int16", "UInt16", "Int32", "UInt32", "Int64", "UInt64", _
                            "Single", "Double", "Decimal"
                    Werte = wert
                Case Else
                    Werte = "'" & wert & "'"
            End Select
        Catch ex As Exception
            MessageBox.Show(ex.Message, "LogFileReader B_Type")
            lf.WriteLog("ERROR - b_Type " & ex.Message, 1)
        End Try
        Return Werte
    End Function


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click  'FTP Connect 
        ' A False result from Saved() stops the download before anything is touched.
        If Not (Saved()) Then Exit Sub
        Dim ftp As New SimpleFTPClient
        Dim myuristring As String
        Dim myuri As System.Uri
        IPtext.Text = IPBox.Text
        Me.Cursor = Cursors.WaitCursor

        Try
            histfile.Set_Disable_Date(True)
            ' When the history file does not exist yet, an empty entry is written first so that it
            ' exists before it is read.
            If Not (My.Computer.FileSystem.FileExists(History_file)) Then histfile.WriteLog("", 1)

            Dim myhist() As String = histfile.Get_LOG_ARRAY()
            Dim isfound As Boolean = False

            For aa = 0 To UBound(myhist) - 1
                ' Entries are compared trimmed and upper-cased, so addresses that differ only in
                ' case or surrounding spaces count as the same.
                If myhist(aa).Trim.ToUpper = IPtext.Text.Trim.ToUpper Then
                    isfound = True
                End If
            Next
            If Not (isfound) Then histfile.WriteLog(IPtext.Text.Trim, 1)
            histfile.Set_Line(1, IPtext.Text.Trim)
            load_ip_box()

            ' The download target is the program folder plus the LOGFileName entry from ir, and
            ' fileNameCSV keeps that name alone for the remote path.
            fileCSV = My.Application.Info.DirectoryPath + "\" + ir.Eintrag("LOGFileName", 1)
            dirCSV = My.Application.Info.DirectoryPath
            fileNameCSV = ir.Eintrag("LOGFileName", 1)
            ' Any earlier local copy is removed before the new download.
            If My.Computer.FileSystem.FileExists(fileCSV) Then My.Computer.FileSystem.DeleteFile(fileCSV)
            myuristring = "FTP://" & IPtext.Text.Trim & "/" & fileNameCSV.Trim
            myuri = New System.Uri(myuristring)
        Catch ex As Exception
            ' Every exception in this block, including a Uri constructor failure on a bad host,
            ' gets this fixed message, and the real text goes only to the log.
            MessageBox.Show("Invalid URI: The hostname could not be parsed.", "Download FTP-Server")
            lf.WriteLog("ERROR - Download FTP -FTP-Server " & ex.Message, 1)
            Me.Cursor = Cursors.Default

            Exit Sub
        End Try
        Try
            ftp.UserName = myUser
            ftp.Password = mypw

            myuristring = "FTP://" & IPtext.Text.Trim & "/" & txtFileToImport.Text.Trim
            Dim x As String = ftp.Download(fileCSV, myuri)

            ftp = Nothing

            ' The client signals success with a result that starts with "0:". A result shorter
            ' than two characters makes Substring throw, which lands in the catch below.
            If x.Substring(0, 2) = "0:" Then
                RunPreview()
                ' A fresh download counts as unsaved until copyto succeeds.
                issaved = False
            Else
                MsgBox("From the transmission link can not be read: An existing connection was forcibly closed by remote host.")
            End If
            Call MyResize()
        Catch ex As Exception
            MessageBox.Show("From the transmission link can not be read: An existing connection was forcibly closed by remote host.", "Download FTP ")
            lf.WriteLog("ERROR - Download FTP " & ex.Message, 1)
            Me.Cursor = Cursors.Default
        End Try

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub load_ip_box()
        Try

            ' This local histfile hides the form-level one of the same name within this method.
            Dim histfile As New TM_Logfile(History_file)
            If Not (My.Computer.FileSystem.FileExists(History_file)) Then Exit Sub
            Dim i As Integer, ar(1) As String
            Dim myhist() As String = histfile.Get_LOG_ARRAY()
            Dim j As Integer, m As String = ""
            ar(0) = myhist(0)
            ar(0) = ""
            j = 0
            My.Computer.FileSystem.DeleteFile(History_file, UIOption.OnlyErrorDialogs, RecycleOption.DeletePermanently, UICancelOption.DoNothing)
            histfile.Set_Disable_Date(True)
            histfile.WriteLog(myhist(0), 1)
            histfile.WriteLog(" ", 1)

            ' Sorting puts equal entries next to each other, so comparing each entry with the
            ' previous one in m is enough to drop duplicates. For example, sorted entries "a",
            ' "a", "b" write "a" once and "b" once.
            System.Array.Sort(myhist)
            m = ""
            For i = 1 To UBound(myhist)
                If Not (myhist(i) = m) Then
                    If myhist(i).Length > 0 Then
                        j = j + 1
                        ' Resizing to j keeps ar exactly as long as the number of kept entries,
                        ' replacing its initial two slots.
                        System.Array.Resize(ar, j)

                        ar(j - 1) = myhist(i)
                        histfile.WriteLog(myhist(i), 1)
                    End If
                    m = myhist(i)
                End If
            Next
            ' IPBox is refilled whenever at least one entry was kept.
            If j > 0 Then
                IPBox.Items.Clear()
                IPBox.Items.AddRange(ar)
                IPBox.Text = histfile.Get_Line(1)
                ' The drop-down height follows the list size while it is below 23, so 5 entries
                ' give 6 visible rows. Larger lists keep the previous setting.
                If j < 23 Then
                    IPBox.MaxDropDownItems = j + 1
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "load_ip_box  ")
            lf.WriteLog("ERROR - load_ip_box() " & ex.Message, 1)
        End Try
    End Sub

    Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim myReturn As Integer
        Dim SaveFile As String
        Dim savedirectory As Object
        Dim savefilename As String
        ' GetValue returns the given default when the value is missing, and Nothing when the key
        ' itself does not exist yet.
        savedirectory = Microsoft.Win32.Registry.GetValue(TULF_REGHIVE, "SaveDirectory", "")
        ' On first use, the suggested name falls back to the name shown in txtFileToImport.
        savefilename = CStr(Microsoft.Win32.Registry.GetValue(TULF_REGHIVE, "SaveFile", txtFileToImport.Text.Trim))
        Try
            SaveFileDialog1.Filter = FileFilterSTring
            SaveFileDialog1.InitialDirectory = savedirectory
            SaveFileDialog1.FileName = savefilename
            myReturn = SaveFileDialog1.ShowDialog

            ' Cancel skips the copy.
            If myReturn = DialogResult.OK Then
                SaveFile = SaveFileDialog1.FileName
                ' The chosen folder and file name are stored separately so the next save dialog
                ' starts there.
                Microsoft.Win32.Registry.SetValue(TULF_REGHIVE, "SaveDirectory", My.Computer.FileSystem.GetParentPath(SaveFileDialog1.FileName))
                Microsoft.Win32.Registry.SetValue(TULF_REGHIVE, "SaveFile", My.Computer.FileSystem.GetName(SaveFileDialog1.FileName))

                Call copyto(SaveFile)
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Save File  SaveToolStripMenuItem_Click")
            lf.WriteLog("Error - SaveFile  SaveToolStripMenuItem_Click" & ex.Message, 1)
            Me.Cursor = Cursors.Default
        End Try
    End Sub


    Public Sub copyto(ByVal SaveFile As String)
        Try
            Me.Cursor = Cursors.WaitCursor
            ' Copies whatever fileCSV currently points at, whether the downloaded file or the
            ' opened one, and overwrites an existing target.
            My.Computer.FileSystem.CopyFile(fileCSV, SaveFile, True)
            ' issaved is set only when the copy did not throw.
            issaved = True
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Save File  Copy to ")
            lf.WriteLog("Error - SaveFile  copyto " & ex.Message, 1)
            Me.Cursor = Cursors.Default
        End Try
    End Sub


    ''' <summary>
    ''' Points fileCSV, dirCSV and fileNameCSV at a local file, as the FTP download does, so that
    ''' RunPreview and copyto work on it. issaved is left unchanged here.
    ''' </summary>
    Public Sub openFile(ByVal OpenFile As String)
        Try
            Me.Cursor = Cursors.WaitCursor
            txtFileToImport.Text = My.Computer.FileSystem.GetName(OpenFile)
            fileCSV = OpenFile
            dirCSV = My.Computer.FileSystem.GetFileInfo(OpenFile).DirectoryName
            fileNameCSV = My.Computer.FileSystem.GetFileInfo(OpenFile).Name

            Me.Cursor = Cursors.WaitCursor
            RunPreview()
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            MessageBox.Show(ex.Message, "OpenFile  ")
            lf.WriteLog("Error - OpenFile  " & ex.Message, 1)
            Me.Cursor = Cursors.Default
        End Try
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim myReturn As Integer
        Dim OpenFile As String
        Dim opendirectory As Object
        Dim openfilename As Object
        ' Same remember-last-location pattern as the save handler, but under separate
        ' OpenDirectory and OpenFile values, with empty defaults.
        opendirectory = Microsoft.Win32.Registry.GetValue(TULF_REGHIVE, "OpenDirectory", "")
        openfilename = Microsoft.Win32.Registry.GetValue(TULF_REGHIVE, "OpenFile", "")
        Try
            OpenFileDialog1.Filter = FileFilterSTring
            OpenFileDialog1.FileName = openfilename
            OpenFileDialog1.InitialDirectory = opendirectory
            myReturn = OpenFileDialog1.ShowDialog
            If myReturn = DialogResult.OK Then
                OpenFile = OpenFileDialog1.FileName
                Microsoft.Win32.Registry.SetValue(TULF_REGHIVE, "OpenDirectory", My.Computer.FileSystem.GetParentPath(OpenFileDialog1.FileName))
                Microsoft.Win32.Registry.SetValue(TULF_REGHIVE, "OpenFile", My.Computer.FileSystem.GetName(OpenFileDialog1.FileName))

                Me.Cursor = Cursors.WaitCursor
                Call Me.openFile(OpenFile)
                Me.Cursor = Cursors.Default
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "OpenToolStripMenuItem_Click  ")
            lf.WriteLog("Error - OpenToolStripMenuItem_Click  " & ex.Message, 1)
        End Try
    End Sub

    Private Sub Delete_Logfile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Delete_Logfile.Click
        If Not (Saved()) Then Exit Sub
        Dim ftp As New SimpleFTPClient
        Dim myuristring As String
        Dim myuri As System.Uri
        Dim myheadline As String = "Do you want to delete the logfile?"
        IPtext.Text = IPBox.Text
        Dim mytext As String = "Logfile in " + ir.Eintrag("Device", 1) + " (IP: " + IPtext.Text.Trim + ")"
        ' Answering No leaves without any change. Only Yes goes on to build the URI and delete.
        Select Case MsgBoxmb(mytext & vbCr & vbCr & myheadline, MsgBoxStyle.YesNo, Me.Text)
            Case MsgBoxResult.No
                Exit Sub
            Case MsgBoxResult.Yes
        End Select

        Me.Cursor = Cursors.WaitCursor

        Try
            myuristring = "FTP://" + IPtext.Text.Trim + "/RAM0/" + ir.Eintrag("LOGFileName", 1).Trim
            myuristring = "FTP://" + IPtext.Text.Trim + "/" + ir.Eintrag("LOGFileName", 1).Trim
            myuri = New System.Uri(myuristring)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Delete Logfile")
            lf.WriteLog("ERROR - " & ex.Message, 1)
            Me.Cursor = Cursors.Default
            Exit Sub
        End Try
        Try
            ftp.UserName = myUser
            ftp.Password = mypw

            Dim res As String
            myuristring = "FTP://" & IPtext.Text.Trim & "/" & ir.Eintrag("LOGFileName", 1).Trim
            ' FTP_Del uses the same "0:" success prefix as Download. A failure is shown together
            ' with the URI and logged.
            res = ftp.FTP_Del(myuri)
            If res.Substring(0, 2) = "0:" Then
                StatusStrip1.Items.Item(0).Text = "Deleted:  " + myuristring
                StatusStrip1.Show()
            Else
                MsgBox(myuristring & vbCrLf & res, MsgBoxStyle.OkOnly, Me.Text)
                lf.WriteLog(res.Trim, 1)
            End If
            ' Both grids are emptied once a result has come back, whether or not the delete
            ' succeeded.
            dataGridView_Filter.Columns.Clear()
            dataGridView_preView.Columns.Clear()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Delete FTP LogFile ")
            lf.WriteLog("ERROR - " & ex.Message, 1)
            Me.Cursor = Cursors.Default
        End Try
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Delete_Logfile_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Delete_Logfile.MouseHover
        ' The tooltip is rebuilt on every hover, so it always shows the current Device entry and
        ' the address in IPtext.
        Dim toolTip As String = "Delete logfile in " + ir.Eintrag("Device", 1) + " (IP: " + IPtext.Text.Trim + ")"
        Me.ToolTip1.SetToolTip(Me.Delete_Logfile, toolTip)
    End Sub


    Private Sub IPBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles IPBox.SelectedIndexChanged
        Try
            IPtext.Text = IPBox.Text
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error IPBox_SelectedIndexChanged")
            lf.WriteLog("Error - IPBox_SelectedIndexChanged" & ex.Message, 1)
        Finally
        End Try
    End Sub


    ''' <summary>
    ''' Attaches the two scroll handlers at run time, in addition to their Handles clauses.
    ''' </summary>
    Private Sub AddMyScrollEventHandlers()
        Try
            AddHandler Me.dataGridView_preView.Scroll, AddressOf dataGridView_preView_Scroll
            AddHandler Me.dataGridView_Filter.Scroll, AddressOf dataGridView_Filter_Scroll
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error AddMyScrollEventHandlers")
            lf.WriteLog("Error - AddMyScrollEventHandlers" & ex.Message, 1)
        Finally
        End Try
    End Sub

    Private Sub dataGridView_Filter_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dataGridView_Filter.CellValueChanged
        ' Editing a filter cell reruns the preview, then selects the edited column in row 0 of the
        ' filter grid again.
        If Not (Saved()) Then Exit Sub
        RunPreview()
        dataGridView_Filter.Item(e.ColumnIndex, 0).Selected = True
    End Sub

    Private Sub dataGridView_Filter_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dataGridView_Filter.ColumnHeaderMouseClick
        ' A click on a filter column header sorts the preview by the same column.
        Call dataGridView_preView_ColumnHeaderMouseClick(sender, e)
    End Sub

    Private Sub dataGridView_Filter_ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles dataGridView_Filter.ColumnWidthChanged
        Try
            Dim myIndex As Integer = e.Column.Index
            ' Column indexes are assumed to match between the two grids. A mismatch throws here
            ' and is reported.
            dataGridView_preView.Columns(myIndex).Width = dataGridView_Filter.Columns(myIndex).Width
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error dataGridView_Filter_ColumnWidthChanged")
            lf.WriteLog("Error - dataGridView_Filter_ColumnWidthChanged" & ex.Message, 1)
        Finally
            MyResize()
        End Try
    End Sub

    Private Sub dataGridView_preView_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles dataGridView_preView.Scroll
        Try
            ' Keeps the filter grid scrolled to the same horizontal position as the preview.
            dataGridView_Filter.HorizontalScrollingOffset = dataGridView_preView.HorizontalScrollingOffset
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error dataGridView_preView_Scroll")
            lf.WriteLog("Error - dataGridView_preView_Scroll" & ex.Message, 1)
        Finally
            MyResize()
        End Try

    End Sub

    Private Sub dataGridView_Filter_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles dataGridView_Filter.Scroll
        Try
            dataGridView_preView.HorizontalScrollingOffset = dataGridView_Filter.HorizontalScrollingOffset
            ' OFFS records the offset so that the sort handler can restore it afterwards. Only
            ' scrolling the filter grid updates it.
            OFFS = dataGridView_preView.HorizontalScrollingOffset
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error dataGridView_Filter_Scroll")
            lf.WriteLog("Error - dataGridView_Filter_Scroll" & ex.Message, 1)
        Finally
        End Try
    End Sub


    Private Sub dataGridView_preView_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dataGridView_preView.ColumnHeaderMouseClick
        Try
            Try
                Dim myIndex As Integer = e.ColumnIndex
                ' mysorts holds one state per column. Clicks move it from none to asc, then
                ' alternate between desc and asc. Any other value leaves the grid unsorted.
                Dim mysort As String = mysorts(myIndex)
                Select Case mysort
                    Case "none"
                        dataGridView_preView.Sort(dataGridView_preView.Columns(myIndex), System.ComponentModel.ListSortDirection.Ascending)
                        mysorts(myIndex) = "asc"
                    Case "asc"
                        dataGridView_preView.Sort(dataGridView_preView.Columns(myIndex), System.ComponentModel.ListSortDirection.Descending)
                        mysorts(myIndex) = "desc"
                    Case "desc"
                        dataGridView_preView.Sort(dataGridView_preView.Columns(myIndex), System.ComponentModel.ListSortDirection.Ascending)
                        mysorts(myIndex) = "asc"
                End Select
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error")
                lf.WriteLog("Error - dataGridView_preView_ColumnHeaderMouseClick " & ex.Message, 1)
            End Try
        Finally
        End Try
        Call MyResize()
        Call f_grid()

        ' After the resize and f_grid, both grids are put back to the last recorded horizontal
        ' offset so that they stay aligned.
        dataGridView_preView.HorizontalScrollingOffset = OFFS
        dataGridView_Filter.HorizontalScrollingOffset = OFFS
    End Sub

    Private Sub dataGridView_preView_ColumnWidthChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles dataGridView_preView.ColumnWidthChanged
        Try
            Dim myIndex As Integer = e.Column.Index
            ' Mirror of the filter-grid width handler, copying the width the other way without
            ' calling MyResize.
            dataGridView_Filter.Columns(myIndex).Width = dataGridView_preView.Columns(myIndex).Width
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
            lf.WriteLog("Error - dataGridView_preView_ColumnWidthChanged  " & ex.Message, 1)
        Finally
        End Try
    End Sub

    Private Sub FormatToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Show opens Dialog1 without blocking the form.
        Dialog1.Show()
    End Sub

End Class
