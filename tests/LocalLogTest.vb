Imports System.IO
Imports System.Reflection
Imports System.Text
Imports DormeVex.My

''' <summary>The main window's jobs on log files on this machine.</summary>
Public Class LocalLogTest
    ''' <summary>
    ''' All logs these tests write go into one folder under the system temp path. CreateDirectory
    ''' returns the existing folder when it is already there, so runs reuse it.
    ''' </summary>
    Private Shared ReadOnly Logs As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "dormevex-logs")).FullName

    ''' <summary>
    ''' This writes exactly the encoded bytes. GetBytes adds no byte order mark, and the default
    ''' UTF8Encoding(False) has none, so the program must take the character set from its own
    ''' options.
    ''' </summary>
    Private Shared Function Write(ByVal name As String, ByVal text As String, Optional ByVal encoding As Encoding = Nothing) As String
        Dim p As String = Path.Combine(Logs, name)
        File.WriteAllBytes(p, If(encoding, New UTF8Encoding(False)).GetBytes(text))
        Return p
    End Function

    Private Shared Function Grid(ByVal f As Form, Optional ByVal name As String = "dataGridView_preView") As DataGridView
        Return UI.Ctl(Of DataGridView)(f, name)
    End Function

    ''' <summary>
    ''' This returns the cell values of one column in displayed row order, so the result reflects
    ''' filtering and sorting. Cells is indexed by column within the row.
    ''' </summary>
    Private Shared Function Column(ByVal f As Form, ByVal c As Integer) As String()
        Return Grid(f).Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(c).Value)).ToArray()
    End Function

    ''' <summary>
    ''' Sets the path as typed text and clicks Preview, as a user would.
    ''' </summary>
    Private Shared Sub Preview(ByVal f As Form, ByVal file As String)
        UI.Ctl(Of TextBox)(f, "txtFileToImport").Text = file
        UI.Ctl(Of Button)(f, "btnPreview").PerformClick()
    End Sub

    ''' <summary>
    ''' Two data rows sit under a header. The a&lt;b value lets the print test check HTML escaping.
    ''' </summary>
    Private Shared ReadOnly Sample As String = "Level;Message" & vbCrLf & "INFO;a<b" & vbCrLf & "WARN;two" & vbCrLf

    <Fact>
    Public Sub BrowseAndPreviewShowTheChosenFile()
        UI.Run(Sub()
                   Dim f = UI.Start()
                   ' The third data row has one field more than the header, and the grid adds a
                   ' column named Col 2 for it. The status counts 3 rows, the header excluded.
                   Dim p = Write("browse.csv", Sample & "ERROR;three;extra" & vbCrLf)
                   ' Browse shows a file dialog. Pick types the path into it and clicks Open.
                   UI.Answers.Enqueue(UI.Pick(p))
                   UI.Ctl(Of Button)(f, "btnBrowse").PerformClick()
                   Assert.Equal(p, UI.Ctl(Of TextBox)(f, "txtFileToImport").Text)
                   UI.Ctl(Of Button)(f, "btnPreview").PerformClick()
                   Assert.Equal("browse.csv: 3 Rows", f.ToolStripStatusLabel1.Text)
                   Assert.Equal({"Level", "Message", "Col 2"}, Grid(f).Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.HeaderText))
                   Assert.Equal("extra", Grid(f).Item(2, 2).Value)
                   ' Once a log is shown, printing is enabled and PictureBox2 is hidden. The New
                   ' test checks that both are reversed.
                   Assert.True(f.DruckenToolStripButton.Enabled)
                   Assert.False(f.PictureBox2.Visible)
               End Sub)
    End Sub

    <Fact>
    Public Sub SeparatorsAndCharacterSetsAreThoseChosen()
        UI.Run(Sub()
                   Dim f = UI.Start()
                   Dim other = UI.Ctl(Of TextBox)(f, "txtSeparatorOtherChar")
                   ' The separator is read from the radio buttons when Preview is clicked.
                   UI.Ctl(Of RadioButton)(f, "rdbTab").Checked = True
                   Preview(f, Write("tab.csv", "A" & vbTab & "B" & vbCrLf & "1" & vbTab & "2" & vbCrLf))
                   Assert.Equal("2", Grid(f).Item(1, 0).Value)
                   UI.Ctl(Of RadioButton)(f, "rdbSeparatorOther").Checked = True
                   other.Text = "|"
                   Preview(f, Write("other.csv", "A|B" & vbCrLf & "1|2" & vbCrLf))
                   Assert.Equal("2", Grid(f).Item(1, 0).Value)
                   ' Other is still chosen but its box is empty, and a semicolon-separated file
                   ' still splits into two columns.
                   other.Text = ""
                   Preview(f, Write("empty.csv", "A;B" & vbCrLf & "1;2" & vbCrLf))
                   Assert.Equal("2", Grid(f).Item(1, 0).Value)

                   UI.Ctl(Of RadioButton)(f, "rdbSemicolon").Checked = True
                   Dim text As String = "Name" & vbCrLf & "café" & vbCrLf
                   ' Each character set is paired with a file in that encoding. The é in café is
                   ' stored differently by each, so a mismatched choice would change the cell
                   ' text.
                   Preview(f, Write("ansi.csv", text, Encoding.GetEncoding(1252)))
                   Assert.Equal("café", Grid(f).Item(0, 0).Value)
                   UI.Ctl(Of RadioButton)(f, "rdbUnicode").Checked = True
                   ' UnicodeEncoding(False, False) writes little-endian UTF-16 without a byte
                   ' order mark, so only the radio choice tells the program how to read it.
                   Preview(f, Write("unicode.csv", text, New UnicodeEncoding(False, False)))
                   Assert.Equal("café", Grid(f).Item(0, 0).Value)
                   UI.Ctl(Of RadioButton)(f, "rdbOEM").Checked = True
                   Preview(f, Write("oem.csv", text, Encoding.GetEncoding(850)))
                   Assert.Equal("café", Grid(f).Item(0, 0).Value)
                   ' With OEM unchecked, the BOM-free UTF-8 file must still come out as café.
                   UI.Ctl(Of RadioButton)(f, "rdbOEM").Checked = False
                   Preview(f, Write("utf8.csv", text))
                   Assert.Equal("café", Grid(f).Item(0, 0).Value)
               End Sub)
    End Sub

    <Fact>
    Public Sub TypedPathIsPreviewed()
        UI.Run(Sub()
                   Dim f = UI.Start()
                   Dim p = Write("typed.csv", Sample)
                   Dim box = UI.Ctl(Of TextBox)(f, "txtFileToImport")
                   ' The box is first emptied and then holds only the folder, as it would part-way
                   ' through typing, before Preview sets the full path.
                   box.Text = ""
                   box.Text = Logs & Path.DirectorySeparatorChar
                   Preview(f, p)
                   ' The status names the file alone, without its folder, and counts its 2 data
                   ' rows.
                   Assert.Equal("typed.csv: 2 Rows", f.ToolStripStatusLabel1.Text)
                   Assert.Equal("two", Grid(f).Item(1, 1).Value)
               End Sub)
    End Sub

    <Fact>
    Public Sub MissingFileIsReportedWithoutACrash()
        UI.Run(Sub()
                   Dim f = UI.Start()
                   ' The answer is queued before Preview because the not-found message is modal
                   ' and blocks the click until it closes.
                   UI.Answers.Enqueue(UI.Click("OK"))
                   Preview(f, Path.Combine(Logs, "nothere.csv"))
                   ' Seen(0) is the first dialog answered, stored as its title and text joined by
                   ' a bar.
                   Assert.Contains("LogFile nothere.csv not found", UI.Seen(0))
                   Assert.Equal(0, Grid(f).ColumnCount)
               End Sub)
    End Sub

    <Fact>
    Public Sub FilterRowKeepsTheMatchingRows()
        UI.Run(Sub()
                   Dim f = UI.Start()
                   ' The codes E1, X2, E3 and E44 test #, which stands for exactly one digit.
                   Preview(f, Write("filter.csv", "Level;Code" & vbCrLf & "ERROR;E1" & vbCrLf & "error;X2" & vbCrLf & "INFO;E3" & vbCrLf & "WARN;E44" & vbCrLf))
                   Dim filter = Grid(f, "dataGridView_Filter")
                   ' Row 0 of the filter grid holds one pattern per column, and setting a cell
                   ' filters the preview at once. err* keeps both ERROR and error, so case is
                   ' ignored.
                   filter.Item(0, 0).Value = "err*"
                   Assert.Equal({"ERROR", "error"}, Column(f, 0))
                   filter.Item(0, 0).Value = ""
                   ' With column 0 cleared, E# keeps E1 and E3. X2 does not start with E, and E44
                   ' has two digits.
                   filter.Item(1, 0).Value = "E#"
                   Assert.Equal({"E1", "E3"}, Column(f, 1))
                   ' Both filters now apply together: ?nfo keeps only INFO, whose code E3 also
                   ' matches E#.
                   filter.Item(0, 0).Value = "?nfo"
                   Assert.Equal({"INFO"}, Column(f, 0))
               End Sub)
    End Sub

    <Fact>
    Public Sub HeaderClicksSortAscendingThenDescending()
        UI.Run(Sub()
                   Dim f = UI.Start()
                   Preview(f, Write("sort.csv", "Name" & vbCrLf & "b" & vbCrLf & "a" & vbCrLf & "c" & vbCrLf))
                   ' A header has no public PerformClick, so the protected
                   ' OnColumnHeaderMouseClick is invoked by reflection for column 0 and row -1,
                   ' the header row.
                   Dim click = Sub(g As DataGridView) GetType(DataGridView).GetMethod("OnColumnHeaderMouseClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(g, {New DataGridViewCellMouseEventArgs(0, -1, 5, 5, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))})
                   click(Grid(f))
                   Assert.Equal({"a", "b", "c"}, Column(f, 0))
                   ' A header click on the filter grid sorts the preview grid too, and the
                   ' direction toggles from the last click on either grid.
                   click(Grid(f, "dataGridView_Filter"))
                   Assert.Equal({"c", "b", "a"}, Column(f, 0))
                   click(Grid(f))
                   Assert.Equal({"a", "b", "c"}, Column(f, 0))
               End Sub)
    End Sub

    <Fact>
    Public Sub OpenAndSaveOfferTheLastFileAgain()
        UI.Run(Sub()
                   Dim f = UI.Start()
                   Dim p = Write("open.csv", Sample)
                   UI.Answers.Enqueue(UI.Pick(p))
                   ' The Open menu item picks and previews the file. The import box then holds the
                   ' file name alone.
                   f.ÖffnenToolStripMenuItem.PerformClick()
                   Assert.Equal("open.csv", UI.Ctl(Of TextBox)(f, "txtFileToImport").Text)
                   Assert.Equal("open.csv: 2 Rows", f.ToolStripStatusLabel1.Text)
                   UI.Answers.Enqueue(Sub(d)
                                          ' The toolbar Open button shows the dialog in the last
                                          ' file's folder with its name filled in.
                                          Assert.Equal(Logs, f.OpenFileDialog1.InitialDirectory)
                                          Assert.Equal("open.csv", f.OpenFileDialog1.FileName)
                                          UI.Click("Cancel")(d)
                                      End Sub)
                   f.ÖffnenToolStripButton.PerformClick()

                   Dim target = Write("copy.csv", "old")
                   UI.Answers.Enqueue(UI.Pick(target))
                   ' A second dialog follows the save and is answered with OK.
                   UI.Answers.Enqueue(UI.Click("OK"))
                   ' The log is marked unsaved before Save runs. The target already exists with
                   ' other text.
                   f.issaved = False
                   f.SpeichernToolStripMenuItem.PerformClick()
                   ' The target ends up with the previewed file's text, and the log is marked
                   ' saved.
                   Assert.Equal(Sample, File.ReadAllText(target))
                   Assert.True(f.issaved)
                   UI.Answers.Enqueue(Sub(d)
                                          ' The save dialog likewise reopens at the last target's
                                          ' folder and name.
                                          Assert.Equal(Logs, f.SaveFileDialog1.InitialDirectory)
                                          Assert.Equal("copy.csv", f.SaveFileDialog1.FileName)
                                          UI.Click("Cancel")(d)
                                      End Sub)
                   f.SpeichernToolStripButton.PerformClick()
               End Sub)
    End Sub

    <Fact>
    Public Sub UnsavedLogIsOfferedForSavingFirst()
        UI.Run(Sub()
                   Dim f = UI.Start()
                   Dim p = Write("unsaved.csv", Sample)
                   ' Because the log is unsaved, Preview first asks whether to save, and No loads
                   ' the new file anyway.
                   f.issaved = False
                   UI.Answers.Enqueue(UI.Click("No"))
                   Preview(f, p)
                   Assert.Equal("unsaved.csv: 2 Rows", f.ToolStripStatusLabel1.Text)
                   ' Yes opens the save dialog, which is cancelled. The open dialog then follows
                   ' and is cancelled as well, so nothing is saved.
                   UI.Answers.Enqueue(UI.Click("Yes"))
                   UI.Answers.Enqueue(UI.Click("Cancel"))
                   UI.Answers.Enqueue(UI.Click("Cancel"))
                   f.ÖffnenToolStripButton.PerformClick()
                   ' The save was cancelled, so the log is still not saved.
                   Assert.False(f.issaved)
                   UI.Answers.Enqueue(UI.Click("No"))
                   ' New asks the same question because issaved is still False, and No clears the
                   ' grids.
                   f.NeuToolStripMenuItem.PerformClick()
                   Assert.Equal(0, Grid(f).ColumnCount)
                   f.issaved = False
                   UI.Answers.Enqueue(UI.Click("No"))
                   ' Exit asks once more, and No closes and disposes of the main window without
                   ' saving.
                   f.BeendenToolStripMenuItem.PerformClick()
                   Assert.True(f.IsDisposed)
                   ' Preview, Open, New and Exit each asked once, giving four prompts. The
                   ' cancelled save dialog's title starts with Save.
                   Assert.Equal(4, UI.Seen.Where(Function(s) s.Contains("The logfile is not saved!")).Count)
                   Assert.Contains(UI.Seen, Function(s) s.StartsWith("Save"))
               End Sub)
    End Sub

    <Fact>
    Public Sub NewEmptiesTheGrids()
        UI.Run(Sub()
                   Dim f = UI.Start()
                   Preview(f, Write("new.csv", Sample))
                   f.NeuToolStripMenuItem.PerformClick()
                   Assert.Equal(0, Grid(f).ColumnCount)
                   Assert.Equal(0, Grid(f, "dataGridView_Filter").ColumnCount)
                   Assert.False(f.DruckenToolStripButton.Enabled)
                   Assert.True(f.PictureBox2.Visible)
               End Sub)
    End Sub

    <Fact>
    Public Sub PrintWritesTheReportAndShowsIt()
        UI.Run(Sub()
                   Dim report As String = Path.Combine(Path.GetTempPath(), "DormeVex.html")
                   Dim f = UI.Start()
                   ' Before any preview, this menu item writes no report and shows no viewer.
                   f.ToolStripMenuItem2.PerformClick()
                   Assert.False(File.Exists(report))
                   Assert.False(MyProject.Forms.Html_view.Visible)
                   Preview(f, Write("print.csv", Sample))
                   f.DruckenToolStripButton.PerformClick()
                   ' The report is read as code page 1252. It holds the column header, a<b escaped
                   ' as &lt;, and a row background written as rgb(226,226,226).
                   Dim html As String = File.ReadAllText(report, Encoding.GetEncoding(1252))
                   Assert.Contains("<small>Message</small>", html)
                   Assert.Contains("<small>2</small>", html)
                   Assert.Contains(">a&lt;b</td>", html)
                   Assert.Contains("background-color: rgb(226,226,226);", html)
                   Assert.True(MyProject.Forms.Html_view.Visible)
                   ' Closing the main window deletes the report file.
                   f.Close()
                   Assert.False(File.Exists(report))
               End Sub)
    End Sub

    <Fact>
    Public Sub AboutShowsTheProgramsInformation()
        UI.Run(Sub()
                   Dim f = UI.Start()
                   f.InfoToolStripMenuItem.PerformClick()
                   Dim about = MyProject.Forms.AboutBox1
                   Assert.True(about.Visible)
                   Assert.Equal("Hans Brarivik GmbH & Co. KG", about.LabelCompanyName.Text)
                   ' The version label contains the assembly's version number.
                   Assert.Contains(GetType(DormeVex.Form1).Assembly.GetName().Version.ToString, about.LabelVersion.Text)
                   ' Help > Contents opens this file.
                   Assert.True(File.Exists(Path.Combine(UI.Folder, "DormeVex.pdf")))
               End Sub)
    End Sub

    <Fact>
    Public Sub GridsKeepTheirColumnsAligned()
        UI.Run(Sub()
                   Dim f = UI.Start()
                   Preview(f, Write("align.csv", Sample))
                   ' Widths are mirrored both ways between the filter grid and the preview, so
                   ' each filter cell stays above its own column.
                   Grid(f, "dataGridView_Filter").Columns(0).Width = 150
                   Assert.Equal(150, Grid(f).Columns(0).Width)
                   Grid(f).Columns(1).Width = 90
                   Assert.Equal(90, Grid(f, "dataGridView_Filter").Columns(1).Width)
               End Sub)
    End Sub
End Class
