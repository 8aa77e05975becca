' Loads a delimited text file into a DataSet for the preview grid, with an optional filter row and
' per-column display metadata. RunPreview drives a load: it gets a filter string from build_where,
' calls LoadCSV, binds the result to dataGridView_preView and copies its columns into
' dataGridView_Filter. On the next load, LoadCSV reads the first row of dataGridView_Filter back
' as Like patterns. LoadCSV takes its separator and encoding from radio buttons that setINIWerte
' can preset from the file's section in schema.ini, so setINIWerte has to run first for those
' settings to apply. When the table has rows, both loaders resize the shared arrays mytypes,
' mysorts, myHeaders, myformats, myBackcolors and myfonts to the column count and call getf for
' each column index.
Imports System
Imports System.IO
Imports System.Data
Imports System.Data.Odbc
Imports System.Text
Imports Microsoft.VisualBasic
Imports System.Windows.Forms


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Member"

    Public Const myformats_ForeColor As Integer = 10

#End Region

    ''' <summary>
    ''' Holds the loaded table; its column order is the index space that dataGridView_Filter and the
    ''' metadata arrays follow.
    ''' </summary>
    Private WithEvents dataGridView_preView As DataGridView
    ''' <summary>
    ''' Its columns copy the preview grid's columns by position, and LoadCSV reads row 0 as one
    ''' pattern per column, so that row must exist before a filtered load.
    ''' </summary>
    Private WithEvents dataGridView_Filter As DataGridView
    Private WithEvents txtSeparatorOtherChar As System.Windows.Forms.TextBox
    Private WithEvents rdbSeparatorOther As System.Windows.Forms.RadioButton
    Private WithEvents rdbUnicode As System.Windows.Forms.RadioButton
    Private WithEvents rdbAnsi As System.Windows.Forms.RadioButton
    Private WithEvents rdbOEM As System.Windows.Forms.RadioButton
    Private WithEvents rdbTab As System.Windows.Forms.RadioButton
    Private WithEvents rdbSemicolon As System.Windows.Forms.RadioButton
    Private WithEvents txtFileToImport As TextBox

#Region "definition Constant string's"

    Const FileFilterSTring As String = "CSV files (*.csv)|*.csv|All files (*.*)|*.*"

#End Region
    ''' <summary>
    ''' Created once and shared by every Form1 instance; LoadCSV picks among these from the
    ''' character-set radio buttons.
    ''' </summary>
    Private Shared enc_ISO As System.Text.Encoding = System.Text.Encoding.GetEncoding(1252)
    Private Shared enc_UTF8 As System.Text.Encoding = System.Text.Encoding.UTF8
    Private Shared enc_UNI As System.Text.Encoding = System.Text.Encoding.Unicode


#Region "Button's"

    ''' <summary>
    ''' Only fills txtFileToImport with the chosen path; nothing is loaded until a preview runs.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click

        Dim browseFileDialog As New OpenFileDialog() ' Define neues FileDialog

        browseFileDialog.InitialDirectory = Application.StartupPath ' Setzt das init Dir. des FileDialogs

        browseFileDialog.Filter = FileFilterSTring 'Setzt den Filter

        browseFileDialog.FilterIndex = 1 ' Setzt Index auf csv

        browseFileDialog.RestoreDirectory = True ' Stellt Dir. nach Benutzung des Dialogs wieder her

        If browseFileDialog.ShowDialog() = DialogResult.OK Then 'Wenn Dialog OK
            txtFileToImport.Text = browseFileDialog.FileName
        End If
    End Sub

    ''' <summary>
    ''' Asks whether to save an unsaved log before a preview replaces the view; a Yes answer runs
    ''' the Save menu handler with an empty EventArgs.
    ''' </summary>
    Public Function Saved() As Boolean
        Dim ok As Boolean = True
        Dim e As EventArgs = New EventArgs()

        If issaved = False Then
            Dim _msgResult As MsgBoxResult = MsgBoxmb("The logfile is not saved!" & Chr(13) & "Do you want to save the logfile now?", MsgBoxStyle.YesNo, Me.Text)
            If _msgResult = Microsoft.VisualBasic.MsgBoxResult.No Then
                ok = True
            Else
                SaveToolStripMenuItem_Click(Me, e)
                ok = True
            End If

        End If
        Return True
    End Function

    ''' <summary>
    ''' Blocking preview load: the status text is set and the form refreshed before LoadCSV runs so
    ''' the message is painted while the UI thread is busy.
    ''' </summary>
    Public Sub RunPreview()

        Try
            Dialog1.FormatNamen.Items.Clear()

            StatusStrip1.Items(0).Text = "Loading " & fileNameCSV

            StatusStrip1.Show()
            Me.Refresh()
            Me.UseWaitCursor = True

            Dim Filterstr As String = build_where()

            ' When build_where returns fewer than 13 characters, the filter grid's columns are
            ' cleared and rebuilt below from the new preview columns; otherwise the existing
            ' columns and their typed patterns are kept.
            If Filterstr.Length < 13 Then
                dataGridView_Filter.Columns.Clear()
            End If
            ' The -1 row count is passed through; LoadCSV reads the whole file regardless.
            Dim dsPreview As DataSet = Me.LoadCSV(-1, Filterstr)


            If dsPreview.Tables.Count > 0 Then
                dsPreview.Tables(0).Select(Filterstr)

                StatusStrip1.Items(0).Text = fileNameCSV & ": " & dsPreview.Tables(0).Rows.Count.ToString & " Rows"
            End If

            StatusStrip1.Show()

            If dsPreview.Tables.Count > 0 Then
                dataGridView_preView.DataSource = dsPreview
                dataGridView_preView.DataMember = dsPreview.Tables(0).TableName
                ' Filter columns are added in preview order, so filter column n lines up with
                ' field n that LoadCSV splits from each line.
                For colx As Integer = 0 To dataGridView_preView.Columns.Count - 1
                    If Filterstr.Length < 13 Then
                        dataGridView_Filter.Columns.Add(dataGridView_preView.Columns(colx).Name, dataGridView_preView.Columns(colx).Name)
                    End If
                    dataGridView_Filter.Columns(colx).Visible = dataGridView_preView.Columns(colx).Visible
                Next
                ' Guarantees the single pattern row that LoadCSV indexes as row 0.
                If dataGridView_Filter.Rows.Count < 1 Then
                    dataGridView_Filter.Rows.Add()
                End If
            End If

            f_grid()
            MyResize()
        Catch ex As Exception
            Me.UseWaitCursor = False
            MessageBox.Show(ex.Message, "Error - LoadCSV ", MessageBoxButtons.OK, MessageBoxIcon.Error)
            lf.WriteLog("Error - LoadCSV " & ex.Message, 1)
        End Try
        Me.UseWaitCursor = False

    End Sub

#End Region


#Region "Menu's"

    ''' <summary>
    ''' Finds the section named [fileNameCSV] in schema.ini in dirCSV and sets the separator and character set
    ''' options from its keys.
    ''' </summary>
    Sub setINIWerte()
        ' Parses schema.ini line by line: any line starting with "[" ends the current section, and
        ' only the case-insensitive exact match "[fileNameCSV]" starts the one whose keys are
        ' read.
        Dim _start As Boolean = False
        Dim start_section As Boolean = False
        Dim readcontent As Boolean = False
        Dim key As String
        Dim cont As String
        Dim myString() As String
        Dim myFormatString1 As String = ";"
        Dim myini As New TM_Logfile("Schema.ini")
        myini.Set_Log_file_name(Me.dirCSV + "\schema.ini")
        Try
            readcontent = False
            start_section = False
            _start = False
            myString = myini.Get_LOG_ARRAY()
            ' Each key line in the matching section is split at its first "=". A non-blank line
            ' there without "=" makes Substring get length -1 and throws, which ends up in the
            ' Catch below.
            For lineIndex As Integer = 0 To UBound(myString) - 1
                If myString(lineIndex).Trim.Length > 0 Then
                    If myString(lineIndex).Substring(0, 1) = "[" Then
                        start_section = False
                    End If
                    If myString(lineIndex).ToUpper = "[" & fileNameCSV.ToUpper & "]" Then
                        start_section = True
                    End If
                    If myString(lineIndex).Substring(0, 1) <> "[" Then
                        If start_section = True Then
                            ' Set on the first key line found in the matching section, so a header
                            ' with no keys counts as not found.
                            readcontent = True
                            rowCount = 0
                            key = myString(lineIndex).Substring(0, myString(lineIndex).IndexOf("="))
                            cont = myString(lineIndex).Substring(myString(lineIndex).IndexOf("=") + 1, myString(lineIndex).Length - myString(lineIndex).IndexOf("=") - 1)
                            Select Case key
                                Case "ColNameHeader"
                                Case "CharacterSet"
                                    ' Any CharacterSet value other than OEM or Unicode selects
                                    ' ANSI.
                                    Select Case cont
                                        Case "ANSI"
                                            rdbAnsi.Checked = True
                                        Case "OEM"
                                            rdbOEM.Checked = True
                                        Case "Unicode"
                                            rdbUnicode.Checked = True
                                        Case Else
                                            rdbAnsi.Checked = True
                                    End Select
                                Case "Format"
                                    If cont.ToUpper = "TABDELIMITED" Then
                                        rdbTab.Checked = True
                                        Exit Select
                                    End If
                                    ' Offset 10 is the character after "Delimited(", so
                                    ' "Delimited(;)" yields ";", and CSVDelimited stands for
                                    ' "Delimited(,)". A value shorter than 11 characters throws
                                    ' here.
                                    If cont.ToUpper = "CSVDELIMITED" Then cont = "Delimited(,)"
                                    myFormatString1 = cont.Substring("Delimited(".Length, 1)
                                    ' Keeps the whole Format value, for example "Delimited(;)", or
                                    ' "Delimited(,)" after the CSVDelimited rewrite.
                                    strFormat = cont
                                    Select Case myFormatString1
                                        Case ";"
                                            rdbSemicolon.Checked = True
                                        Case Else
                                            rdbSeparatorOther.Checked = True
                                            txtSeparatorOtherChar.Text = myFormatString1
                                    End Select
                                Case ""

                            End Select

                        End If

                    End If
                End If
            Next

            ' When the file's section was missing or empty, the current selections are passed
            ' through Format, Encoding and writeSchema instead.
            If Not readcontent Then
                Format()
                Encoding()
                writeSchema()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "ERROR - Set INI Werte ", MessageBoxButtons.OK, MessageBoxIcon.Error)
            lf.WriteLog("ERROR - Set INI Werte " & ex.Message, 1)
        End Try

    End Sub

#End Region

    Private Sub btnPreview_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPreview.Click

        ' Stops the preview when Saved returns False; Saved itself may save the log first.
        If Saved() = False Then
            Exit Sub
        End If

        Cursor = Cursors.WaitCursor

        RunPreview()
        MyResize()

        Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Reads fileCSV with a StreamReader. The first line becomes the column names, and each later
    ''' line that passes the filter row becomes a DataRow; every column is typed String.
    ''' </summary>
    Function LoadCSV(ByVal numberOfRows As Integer, ByVal wstr As String) As DataSet
        Dim ds As DataSet = New DataSet()
        Dim row() As String
        Dim cmbFilterValue As String
        Dim cntrow As Integer = 0

        Dim csvTable As DataTable
        csvTable = New DataTable()
        cntrow = 0
        Dim Trennzeichen As String
        Dim input As StreamReader = Nothing
        Try

            ' An empty "other" separator falls back to ";".
            If rdbSemicolon.Checked = True Then
                Trennzeichen = ";"
            ElseIf rdbTab.Checked = True Then
                Trennzeichen = vbTab
            ElseIf rdbSeparatorOther.Checked = True Then
                Trennzeichen = txtSeparatorOtherChar.Text
            Else
                Trennzeichen = ";"
            End If
            If Trennzeichen = "" Then
                Trennzeichen = ";"
            End If

            ' fileCSV is the path checked and opened, while fileNameCSV appears only in messages.
            If My.Computer.FileSystem.FileExists(fileCSV) Then ' Logfile kann geöffnet werden
                Dim fileEncoding As System.Text.Encoding
                ' ANSI maps to code page 1252, Unicode to UTF-16LE and OEM to code page 850. UTF-8 is
                ' used when none is checked.
                If rdbAnsi.Checked = True Then
                    fileEncoding = enc_ISO
                ElseIf rdbUnicode.Checked = True Then
                    fileEncoding = enc_UNI
                ElseIf rdbOEM.Checked = True Then
                    fileEncoding = System.Text.Encoding.GetEncoding(850)
                Else
                    fileEncoding = enc_UTF8
                End If
                input = New StreamReader(fileCSV, fileEncoding)
                Dim readLine As String = input.ReadLine()
                row = Split(readLine, Trennzeichen)
                For t1 As Integer = 0 To UBound(row)
                    ' Header cells are trimmed and have all double quotes removed. Two headers
                    ' that end up with the same name make Columns.Add throw a
                    ' DuplicateNameException, which aborts the load.
                    csvTable.Columns.Add(row(t1).Trim().Replace("""", ""), System.Type.GetType("System.String"))
                Next


                While (Not readLine Is Nothing)
                    readLine = input.ReadLine()
                    If readLine Is Nothing Then
                        Exit While
                    End If
                    row = Split(readLine, Trennzeichen)
                    Dim bFilter As Boolean = True
                    ' A line is kept only if every non-empty pattern matches with VB Like after
                    ' both sides are trimmed and upper-cased. For example, pattern "err*"
                    ' upper-cases to "ERR*" and keeps a field " Error 5 ", because "ERROR 5" Like
                    ' "ERR*" is True.
                    If dataGridView_Filter.ColumnCount > 0 Then
                        bFilter = True
                        For filterCol As Integer = 0 To UBound(row)
                            If dataGridView_Filter.Item(filterCol, 0).Value Is Nothing = False Then
                                If dataGridView_Filter.Item(filterCol, 0).Value.ToString().Length > 0 Then
                                    cmbFilterValue = dataGridView_Filter.Item(filterCol, 0).Value.ToString()
                                    bFilter = bFilter And (row(filterCol).Trim.ToUpper Like cmbFilterValue.Trim.ToUpper)
                                End If
                            End If
                        Next
                    End If

                    If bFilter Then
                        ' cntrow always equals the index of the row just added, because rows are
                        ' only appended here; it is also shown in the error title to tell how far
                        ' the load got.
                        csvTable.Rows.Add()
                        For valueCol As Integer = 0 To UBound(row)
                            If csvTable.Columns.Count > valueCol Then
                                csvTable.Rows(cntrow)(valueCol) = row(valueCol).Trim.Replace("""", "")
                            Else
                                ' A line with more fields than the header gets extra columns named
                                ' by position, for example "Col 5" for the sixth field. Lines with
                                ' fewer fields leave their trailing cells DBNull.
                                csvTable.Columns.Add("Col " + valueCol.ToString, System.Type.GetType("System.String"))
                                csvTable.Rows(cntrow)(valueCol) = row(valueCol).Trim.Replace("""", "")
                            End If

                        Next
                        cntrow = cntrow + 1
                    End If
                    ' Setzt werte aus Row in csvTable rein.

                End While
                input.Close()

                ds.Tables.Add(csvTable)

                If ds.Tables(0).Rows.Count > 0 Then
                    ' ReDim Preserve can only grow the last dimension, so myformats and myfonts
                    ' keep fixed leading bounds and grow by column index. Because every column is
                    ' String, mytypes receives "String" for each one.
                    For i As Integer = 0 To ds.Tables(0).Columns.Count - 1
                        ReDim Preserve mytypes(i)
                        ReDim Preserve mysorts(i)
                        ReDim Preserve myHeaders(i)
                        ReDim Preserve myformats(10, 10, i)

                        ReDim Preserve myBackcolors(i)
                        ReDim Preserve myfonts(10, i)


                        mytypes(i) = ds.Tables(0).Columns(i).DataType.Name
                        mysorts(i) = "none"
                        myHeaders(i) = ds.Tables(0).Columns(i).ColumnName


                        getf(i)

                    Next
                End If
            Else

                MessageBox.Show("LogFile " & fileNameCSV.Trim & " not found", "Error - LoadCSV", MessageBoxButtons.OK, MessageBoxIcon.Error)
                lf.WriteLog("Error - LoadCSV  LogFile not found ", 1)

            End If

            DruckenToolStripButton.Enabled = True
            PictureBox2.Visible = False
        Catch ex As Exception
            ' The reader is closed here because an exception skips the Close call inside the loop
            ' path.
            If input IsNot Nothing Then input.Close()
            MessageBox.Show(ex.Message, "Error - LoadCSV " & cntrow.ToString, MessageBoxButtons.OK, MessageBoxIcon.Error)
            lf.WriteLog("Error - LoadCSV" & ex.Message, 1)

        End Try
        ' On a missing file or an error, the returned DataSet has no tables, which RunPreview
        ' checks through Tables.Count.
        Return ds
    End Function

    ''' <summary>
    ''' Reads the same file through the ODBC text driver. The directory dirCSV is the database and
    ''' fileNameCSV is the table, so the driver reads that directory's schema.ini and infers column
    ''' types itself.
    ''' </summary>
    Function LoadCSVALT(ByVal numberOfRows As Integer, ByVal wstr As String) As DataSet
        Dim ds As DataSet = New DataSet()
        Dim odbcConn As System.Data.Odbc.OdbcConnection = Nothing

        Try

            If My.Computer.FileSystem.FileExists(fileCSV) Then ' Logfile kann geöffnet werden

                Dim MyconString As String = "Driver={Microsoft Text Driver (*.txt; *.csv)};Dbq=" & Me.dirCSV.Trim & ";Extensions=asc,csv,tab,txt;Persist Security Info=False"


                odbcConn = New System.Data.Odbc.OdbcConnection(MyconString.Trim)
                odbcConn.Open()

                ' wstr is appended verbatim after the table name, so it must be empty or start
                ' with its own leading " where ...".
                Dim sql As String = "select * from [" & fileNameCSV.Trim & "]" & wstr


                ' Create new DataAdapter
                Dim odbcAdapter As Odbc.OdbcDataAdapter = New Odbc.OdbcDataAdapter(sql, odbcConn)

                ' fill the DataSet from your DataAdapter
                odbcAdapter.Fill(ds, "csv")

                ' Same per-column metadata setup as LoadCSV, except that mytypes gets the type
                ' names the driver inferred, not always String.
                If ds.Tables(0).Rows.Count > 0 Then
                    For i As Integer = 0 To ds.Tables(0).Columns.Count - 1
                        ReDim Preserve mytypes(i)
                        ReDim Preserve mysorts(i)
                        ReDim Preserve myHeaders(i)
                        ReDim Preserve myformats(10, 10, i)

                        ReDim Preserve myBackcolors(i)
                        ReDim Preserve myfonts(10, i)


                        mytypes(i) = ds.Tables(0).Columns(i).DataType.Name
                        mysorts(i) = "none"
                        myHeaders(i) = ds.Tables(0).Columns(i).ColumnName


                        getf(i)

                    Next
                End If

                ' Closed on the success path here and in the Catch on failure; a missing file
                ' never opens the connection.
                odbcConn.Close()
            Else

                MessageBox.Show("LogFile " & fileNameCSV.Trim & " not found", "Error - LoadCSV", MessageBoxButtons.OK, MessageBoxIcon.Error)
                lf.WriteLog("Error - LoadCSV  LogFile not found ", 1)

            End If


        Catch ex As Exception
            If odbcConn IsNot Nothing Then odbcConn.Close()
            MessageBox.Show(ex.Message, "Error - LoadCSV", MessageBoxButtons.OK, MessageBoxIcon.Error)
            lf.WriteLog("Error - LoadCSV" & ex.Message, 1)

        End Try

        Return ds
    End Function

End Class
