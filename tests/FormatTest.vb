Imports System.Drawing
Imports System.IO
Imports DormeVex.My

''' <summary>The Format Columns dialog, opened by the toolbar's Columns button, on a small log.</summary>
Public Class FormatTest
    ''' <summary>
    ''' The format file sits beside the program. UI.Start deletes it, so each test begins with only
    ''' the rows that the program seeds when it starts.
    ''' </summary>
    Private ReadOnly FormatFile As String = Path.Combine(UI.Folder, "DormeVex_Format.txt")

    ''' <summary>Starts the program and previews a log of three rows in two columns.</summary>
    Private Function Loaded() As DormeVex.Form1
        ' UI.Start clears the files of earlier runs, so logfile.csv is written after it. The
        ' import box already names logfile.csv at start, so clicking Preview loads it.
        Dim f = UI.Start()
        ' The grid rows are 0 INFO/started, 1 ERROR/failed and 2 INFO/done. The header line gives
        ' the column names Level and Message.
        File.WriteAllText(Path.Combine(UI.Folder, "logfile.csv"), "Level;Message" & vbCrLf & "INFO;started" & vbCrLf & "ERROR;failed" & vbCrLf & "INFO;done" & vbCrLf)
        UI.Ctl(Of Button)(f, "btnPreview").PerformClick()
        Return f
    End Function

    ''' <summary>Opens the dialog by the toolbar and runs the steps in it.</summary>
    Private Sub Columns(ByVal f As DormeVex.Form1, ByVal steps As Action(Of DormeVex.Dialog1))
        ' The answer is queued before the click because the toolbar button shows the dialog
        ' modally, and PerformClick returns only after the dialog closes. The timer in UI passes
        ' the shown form to this lambda.
        UI.Answers.Enqueue(Sub(d)
                               ' Activation, which the window manager or a click gives it, fills the column list.
                               d.Activate()
                               ' The column list is filled from the previewed log. The steps
                               ' select names from it, so they wait until it has items, for five
                               ' seconds at most.
                               UI.Until(Function() MyProject.Forms.Dialog1.FormatNamen.Items.Count > 0)
                               steps(MyProject.Forms.Dialog1)
                           End Sub)
        f.ToolStripButtonColumns.PerformClick()
    End Sub

    ''' <summary>
    ''' This answers the colour dialog that a background button opens. The colour is set on the
    ''' dialog's own component while it is shown, and then OK confirms it as a user's pick would.
    ''' </summary>
    Private Function Colour(ByVal c As Color) As Action(Of Form)
        Return Sub(d)
                   MyProject.Forms.Dialog1.ColorDialog1.Color = c
                   UI.Click("OK")(d)
               End Sub
    End Function

    ''' <summary>
    ''' This answers the font dialog of a format button. FontDialog1 carries the font and the text
    ''' colour separately, so the saved rule gets both.
    ''' </summary>
    Private Function Typeface(ByVal font As Font, ByVal c As Color) As Action(Of Form)
        Return Sub(d)
                   MyProject.Forms.Dialog1.FontDialog1.Font = font
                   MyProject.Forms.Dialog1.FontDialog1.Color = c
                   UI.Click("OK")(d)
               End Sub
    End Function

    <Fact>
    Public Sub RuleColoursTheMatchingCells()
        UI.Run(Sub()
                   Dim f = Loaded()
                   Dim big As New Font(FontFamily.GenericSansSerif, 12, FontStyle.Bold)
                   ' Rules are numbered per column and edited through the box and buttons of the
                   ' same number. Rule 1 of Level matches ERR* and gets a red background and a
                   ' bold 12-point blue font. Rule 4 matches IN?O and gets a green font.
                   Columns(f, Sub(d)
                                  d.FormatNamen.SelectedItem = "Level"
                                  d.tb_1.Text = "ERR*"
                                  ' Each queued answer serves the next dialog shown, so it is
                                  ' queued just before the button that opens that dialog.
                                  UI.Answers.Enqueue(Colour(Color.Red))
                                  d.Bt_Background_1.PerformClick()
                                  UI.Answers.Enqueue(Typeface(big, Color.Blue))
                                  d.Bt_Format_1.PerformClick()
                                  d.tb_4.Text = "IN?O"
                                  UI.Answers.Enqueue(Typeface(big, Color.Green))
                                  d.Bt_Format_4.PerformClick()
                                  d.OK_Button.PerformClick()
                              End Sub)
                   ' Each rule is one line. Its fields are the key (column name, underscore, rule
                   ' number), the pattern, an empty field, the background as ARGB, the font name,
                   ' the size, four style flags with bold first, the text colour as ARGB, and a
                   ' closing bar.
                   Dim lines = File.ReadAllLines(FormatFile)
                   Assert.Contains(lines, Function(l) l.StartsWith("Level_1|ERR*||" & Color.Red.ToArgb & "|") AndAlso l.EndsWith("|12|True|False|False|False|" & Color.Blue.ToArgb & "|"))
                   ' Rule 4 is saved under its own number even though rules 2 and 3 are empty.
                   Assert.Contains(lines, Function(l) l.StartsWith("Level_4|IN?O||"))
                   Dim grid = UI.Ctl(Of DataGridView)(f, "dataGridView_preView")
                   ' Cell (column 0, row 1) holds ERROR, which ERR* matches, so it takes rule 1's
                   ' background, text colour, size and bold style.
                   Assert.Equal(Color.Red.ToArgb, grid.Item(0, 1).Style.BackColor.ToArgb)
                   Assert.Equal(Color.Blue.ToArgb, grid.Item(0, 1).Style.ForeColor.ToArgb)
                   Assert.Equal(12, grid.Item(0, 1).Style.Font.Size)
                   Assert.True(grid.Item(0, 1).Style.Font.Bold)
                   ' Cell (0, 0) holds INFO. The ? in IN?O stands for one character, so the
                   ' pattern matches and the cell takes rule 4's green text.
                   Assert.Equal(Color.Green.ToArgb, grid.Item(0, 0).Style.ForeColor.ToArgb)
                   ' Message cells have no rules and keep the row background. Row 0 shows -1 and
                   ' row 1 shows -1907998.
                   Assert.Equal(-1, grid.Item(1, 0).Style.BackColor.ToArgb)
                   Assert.Equal(-1907998, grid.Item(1, 1).Style.BackColor.ToArgb)
               End Sub)
    End Sub

    <Fact>
    Public Sub EmptyingARuleRemovesItsLine()
        UI.Run(Sub()
                   Dim f = Loaded()
                   Columns(f, Sub(d)
                                  ' A pattern is set in box 2 of the Message column, so OK writes
                                  ' it under the key Message_2.
                                  d.FormatNamen.SelectedItem = "Message"
                                  d.tb_2.Text = "fail*"
                                  d.OK_Button.PerformClick()
                              End Sub)
                   Assert.Contains(File.ReadAllLines(FormatFile), Function(l) l.StartsWith("Message_2|fail*|"))
                   Columns(f, Sub(d)
                                  d.FormatNamen.SelectedItem = "Message"
                                  ' Reopening the dialog and selecting the column brings the saved
                                  ' pattern back into box 2.
                                  Assert.Equal("fail*", d.tb_2.Text)
                                  ' An empty pattern is not kept as a rule without a pattern. On
                                  ' OK its whole line leaves the file.
                                  d.tb_2.Text = ""
                                  d.OK_Button.PerformClick()
                              End Sub)
                   Assert.DoesNotContain(File.ReadAllLines(FormatFile), Function(l) l.StartsWith("Message_2"))
               End Sub)
    End Sub

    <Fact>
    Public Sub CancelAndClosingPutBackTheFile()
        UI.Run(Sub()
                   Dim f = Loaded()
                   Columns(f, Sub(d)
                                  d.FormatNamen.SelectedItem = "Level"
                                  ' A first rule is saved with OK, so the file holds text that the
                                  ' later Cancel and Close must keep.
                                  d.tb_2.Text = "WARN"
                                  d.OK_Button.PerformClick()
                              End Sub)
                   ' Emptying the boxes on the way out does not touch the rule put back.
                   Dim before As String = File.ReadAllText(FormatFile)
                   Columns(f, Sub(d)
                                  d.FormatNamen.SelectedItem = "Level"
                                  d.tb_1.Text = "INFO"
                                  ' Edits reach the file while the dialog is still open, before
                                  ' any OK. Cancel therefore has to restore the text the file had
                                  ' when the dialog opened.
                                  Assert.Contains("Level_1|INFO|", File.ReadAllText(FormatFile))
                                  d.Cancel_Button.PerformClick()
                              End Sub)
                   Assert.Equal(before, File.ReadAllText(FormatFile))
                   ' The boxes fall back to the seeded FirstRow font.
                   Assert.Equal(8, MyProject.Forms.Dialog1.tb_1.Font.Size)
                   Columns(f, Sub(d)
                                  d.FormatNamen.SelectedItem = "Level"
                                  d.tb_3.Text = "ERROR"
                                  ' Closing the dialog without a button counts as Cancel, so the
                                  ' ERROR pattern typed into box 3 is not kept.
                                  d.Close()
                              End Sub)
                   Assert.Equal(before, File.ReadAllText(FormatFile))
               End Sub)
    End Sub

    <Fact>
    Public Sub ResetWritesTheDefaultRows()
        UI.Run(Sub()
                   Dim f = Loaded()
                   ' Start seeds the format file. Reset without a .def file must bring back
                   ' exactly this text.
                   Dim seeded As String = File.ReadAllText(FormatFile)
                   Columns(f, Sub(d)
                                  d.FormatNamen.SelectedItem = "FirstRow"
                                  UI.Answers.Enqueue(Colour(Color.Red))
                                  d.Bt_Background_1.PerformClick()
                                  ' GetFormat returns the dialog's current line for a key. The new
                                  ' background shows there before anything is saved.
                                  Assert.StartsWith("FirstRow|||" & Color.Red.ToArgb & "|", d.GetFormat("FirstRow"))
                                  d.Reset.PerformClick()
                                  ' Without a .def file, Reset gives FirstRow fixed defaults:
                                  ' background -1, 8-point Microsoft Sans Serif, no style flags
                                  ' and text colour -16777216.
                                  Assert.Equal("FirstRow|||-1|Microsoft Sans Serif|8|False|False|False|False|-16777216|", d.GetFormat("FirstRow"))
                                  Assert.Equal(seeded, File.ReadAllText(FormatFile))
                                  ' A .def file beside the program supplies the rows that Reset
                                  ' writes. This one has a # comment line, then FirstRow and
                                  ' SecondRow.
                                  File.WriteAllText(Path.Combine(UI.Folder, "DormeVex_Format.def"), "# Formatfile" & vbCrLf & "FirstRow|||-65536|Microsoft Sans Serif|9|False|False|False|False|-16777216|" & vbCrLf & "SecondRow|||-256|Microsoft Sans Serif|9|False|False|False|False|-16777216|" & vbCrLf)
                                  d.Reset.PerformClick()
                                  ' Reset copies the .def text into the format file unchanged,
                                  ' comment line included.
                                  Assert.Equal(File.ReadAllText(Path.Combine(UI.Folder, "DormeVex_Format.def")), File.ReadAllText(FormatFile))
                                  d.OK_Button.PerformClick()
                              End Sub)
               End Sub)
    End Sub

    <Fact>
    Public Sub OnlyTheColumnsOwnRulesWithAPatternApply()
        UI.Run(Sub()
                   Dim f = Loaded()
                   ' The format file may be edited by hand: rule 2 has no pattern and matches nothing.
                   File.AppendAllText(FormatFile, "Level_1|ERR*||" & Color.Red.ToArgb & "|Microsoft Sans Serif|8|False|False|False|False|-16777216|" & vbCrLf &
                                      "Level_2|||" & Color.Blue.ToArgb & "|Microsoft Sans Serif|8|False|False|False|False|-16777216|" & vbCrLf)
                   ' Previewing again reads the rules that were just appended by hand.
                   UI.Ctl(Of Button)(f, "btnPreview").PerformClick()
                   Dim grid = UI.Ctl(Of DataGridView)(f, "dataGridView_preView")
                   ' ERROR in Level row 1 matches rule 1. Rule 2 has a blue background but no
                   ' pattern, so no cell turns blue.
                   Assert.Equal(Color.Red.ToArgb, grid.Item(0, 1).Style.BackColor.ToArgb)
                   ' Another log has no rules for its first column.
                   File.WriteAllText(Path.Combine(UI.Folder, "other.csv"), "Kind;Text" & vbCrLf & "INFO;a" & vbCrLf & "ERROR;b" & vbCrLf)
                   ' Rules are keyed by column name, so the column Kind in this log gets none of
                   ' the Level rules.
                   UI.Ctl(Of TextBox)(f, "txtFileToImport").Text = Path.Combine(UI.Folder, "other.csv")
                   UI.Ctl(Of Button)(f, "btnPreview").PerformClick()
                   ' ERROR at (0, 1) now keeps row 1's plain background, the same -1907998 seen in
                   ' the first test.
                   Assert.Equal(-1907998, grid.Item(0, 1).Style.BackColor.ToArgb)
               End Sub)
    End Sub

    <Fact>
    Public Sub RulesOfAColumnNamedWithUmlautsStay()
        UI.Run(Sub()
                   Dim f = UI.Start()
                   ' The log is written in code page 1252, so ö and ß arrive in the form that the
                   ' program's ANSI default reads.
                   File.WriteAllText(Path.Combine(UI.Folder, "logfile.csv"), "Größe;Text" & vbCrLf & "groß;a" & vbCrLf & "klein;b" & vbCrLf, System.Text.Encoding.GetEncoding(1252))
                   UI.Ctl(Of Button)(f, "btnPreview").PerformClick()
                   Columns(f, Sub(d)
                                  ' The name with umlauts has to go into the format file and be
                                  ' matched back on the next preview without being garbled.
                                  d.FormatNamen.SelectedItem = "Größe"
                                  d.tb_1.Text = "gro*"
                                  UI.Answers.Enqueue(Colour(Color.Red))
                                  d.Bt_Background_1.PerformClick()
                                  d.OK_Button.PerformClick()
                              End Sub)
                   Dim grid = UI.Ctl(Of DataGridView)(f, "dataGridView_preView")
                   ' Row 0 of Größe holds groß, which gro* matches, so it turns red.
                   Assert.Equal(Color.Red.ToArgb, grid.Item(0, 0).Style.BackColor.ToArgb)
                   ' A rule of another column that is added and emptied again is taken out of the file.
                   Columns(f, Sub(d)
                                  d.FormatNamen.SelectedItem = "Text"
                                  ' A pattern is typed into the Text column and cleared again. OK
                                  ' must then drop that empty rule and leave the Größe rule alone.
                                  d.tb_1.Text = "a"
                                  d.tb_1.Text = ""
                                  d.OK_Button.PerformClick()
                              End Sub)
                   Assert.Equal(Color.Red.ToArgb, grid.Item(0, 0).Style.BackColor.ToArgb)
               End Sub)
    End Sub

    <Fact>
    Public Sub RowColourSetAfterAColumnShowsInThePreview()
        UI.Run(Sub()
                   Dim f = Loaded()
                   Columns(f, Sub(d)
                                  d.FormatNamen.SelectedItem = "Level"
                                  ' FirstRow is chosen after a column was selected. The background
                                  ' button must then change the row style, not the column's rule.
                                  d.FormatNamen.SelectedItem = "FirstRow"
                                  UI.Answers.Enqueue(Colour(Color.Yellow))
                                  d.Bt_Background_1.PerformClick()
                                  Assert.StartsWith("FirstRow|||" & Color.Yellow.ToArgb & "|", d.GetFormat("FirstRow"))
                                  ' A second change to the same row is saved too.
                                  UI.Answers.Enqueue(Colour(Color.Orange))
                                  d.Bt_Background_1.PerformClick()
                                  d.OK_Button.PerformClick()
                              End Sub)
                   Dim grid = UI.Ctl(Of DataGridView)(f, "dataGridView_preView")
                   ' FirstRow's background covers rows 0 and 2 of the Message column, which has no
                   ' rules of its own. Row 1 is not covered by it.
                   Assert.Equal(Color.Orange.ToArgb, grid.Item(1, 0).Style.BackColor.ToArgb)
                   Assert.Equal(Color.Orange.ToArgb, grid.Item(1, 2).Style.BackColor.ToArgb)
               End Sub)
    End Sub
End Class
