' Handles the main form's menu and toolbar commands, and paints and exports the preview grid.
' f_grid colours dataGridView_preView in two passes. First it sets alternating row colours read
' from two lines of Dialog1.ff1, then it applies up to four per-column pattern rules held in
' myformats, myfonts and myBackcolors. The column settings command rebuilds those arrays for every
' header through getf before it calls f_grid, so f_grid relies on them being sized to the header
' count. Create_HTML_File writes the styled grid as an HTML table to Printfile, and the print
' command shows that file in Html_view. The open, new, load, refresh and exit commands go ahead
' only when Saved() returns True.
Imports System.IO
Imports System.Text

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Restyles every cell of dataGridView_preView in place and returns nothing; any failure in the
    ''' painting loop is shown in a message box and logged instead of being raised.
    ''' </summary>
    Public Sub f_grid()
        Dim c As Integer
        Dim r As Integer

        ' c and r are still zero here, so this guard tests only the top-left cell. An empty grid
        ' throws, and a Nothing or DBNull value ends the method before any styling is done.
        Try
            Dim Cell As DataGridViewCell = dataGridView_preView.Item(c, r)
            If Cell Is Nothing Then
                Exit Sub
            End If
            If dataGridView_preView.Item(c, r).Value Is Nothing Then Exit Sub
            If Cell.Value.GetType().ToString() = "System.DBNull" Then
                Exit Sub
            End If
        Catch ex As Exception
            Exit Sub

        End Try

        Try

            ' Each format line is split on "|", and field 3 holds the colour as a number in text
            ' form; a line with fewer than four fields throws and lands in the catch below.
            Dim fields() As String = Split(Dialog1.ff1.Get_Line(Dialog1.NrFormat("FirstRow") + 1), "|", , Microsoft.VisualBasic.CompareMethod.Binary)
            Dim backcolor As String = fields(3)
            fields = Split(Dialog1.ff1.Get_Line(Dialog1.NrFormat("SecondRow") + 1), "|", , Microsoft.VisualBasic.CompareMethod.Binary)
            Dim alternatecolor As String = fields(3)

            Dim found As Boolean = False
            ' Columns form the outer loop and rows the inner one, so if an error is reported, c
            ' and r name the exact cell that failed.
            For c = 0 To dataGridView_preView.ColumnCount - 1
                For r = 0 To dataGridView_preView.RowCount - 1
                    'neu 08.02.11
                    If r Mod 2 = 0 Then
                        ' With Option Strict off, the colour text is converted to an Integer and
                        ' read as an ARGB value; even rows take the FirstRow colour and odd rows
                        ' the SecondRow colour (row 0 is even).
                        dataGridView_preView.Item(c, r).Style.BackColor = Drawing.Color.FromArgb(backcolor)
                    Else
                        dataGridView_preView.Item(c, r).Style.BackColor = Drawing.Color.FromArgb(alternatecolor)
                    End If


                    '!!!!!!check if  pattern of format belongs to expression!!!!!!!
                    Dim above As String

                    Dim act_Rowvalue As String
                    Dim value_found As Boolean
                    ' Rule slots 1 to 4 are tested in order on every cell, so a later matching
                    ' rule overwrites the colours and font set by an earlier one. Only rules that
                    ' getf found for this column count, and a rule with an empty pattern matches
                    ' nothing.
                    If myformats(0, 1, c) = "TRUE" Then
                        found = False
                        ' Column index myformats_Von of each rule slot holds the match pattern for
                        ' that rule and column.
                        If myformats(myformats_Von, 1, c).Length > 0 Then
                            found = True
                            above = myformats(myformats_Von, 1, c)
                        End If
                        act_Rowvalue = dataGridView_preView.Item(c, r).Value.ToString()
                        value_found = False
                        If found = True Then
                            ' The SQL-style wildcards are mapped to Like wildcards, and both sides
                            ' are upper-cased so the match ignores case. For example, the pattern
                            ' "ab_%" becomes "AB?*", which matches "abc1" but not "ab". Like still
                            ' treats "#" and "[" as special characters.
                            If (act_Rowvalue.ToUpper Like Replace(Replace(above, "%", "*"), "_", "?").ToUpper) Then value_found = True
                        End If
                        If value_found = True Then
                            ' On a match, the background colour, font and text colour are all
                            ' replaced by the values this slot holds for the column; the later
                            ' FromArgb assignment is the background that remains.
                            dataGridView_preView.Item(c, r).Style.BackColor = myBackcolors(c)
                            dataGridView_preView.Item(c, r).Style.BackColor = Drawing.Color.FromArgb(myformats(myformats_Bcolor, 1, c))
                            dataGridView_preView.Item(c, r).Style.Font = myfonts(1, c)
                            dataGridView_preView.Item(c, r).Style.ForeColor = Drawing.Color.FromArgb(myformats(myformats_ForeColor, 1, c))
                        End If
                    End If
                    ' Slot 2 follows the same steps as slot 1, using its own pattern, colours and
                    ' myfonts(2, c).
                    If myformats(0, 2, c) = "TRUE" Then
                        found = False
                        If myformats(myformats_Von, 2, c).Length > 0 Then
                            found = True
                            above = myformats(myformats_Von, 2, c)
                        End If
                        act_Rowvalue = dataGridView_preView.Item(c, r).Value.ToString()
                        value_found = False
                        If found = True Then
                            If (act_Rowvalue.ToUpper Like Replace(Replace(above, "%", "*"), "_", "?").ToUpper) Then value_found = True
                        End If
                        If value_found = True Then
                            dataGridView_preView.Item(c, r).Style.BackColor = myBackcolors(c)
                            dataGridView_preView.Item(c, r).Style.BackColor = Drawing.Color.FromArgb(myformats(myformats_Bcolor, 2, c))
                            dataGridView_preView.Item(c, r).Style.Font = myfonts(2, c)
                            dataGridView_preView.Item(c, r).Style.ForeColor = Drawing.Color.FromArgb(myformats(myformats_ForeColor, 2, c))
                        End If
                    End If
                    ' Slot 3, same steps, reading index 3 of myformats and myfonts.
                    If myformats(0, 3, c) = "TRUE" Then
                        found = False
                        If myformats(myformats_Von, 3, c).Length > 0 Then
                            found = True
                            above = myformats(myformats_Von, 3, c)
                        End If
                        act_Rowvalue = dataGridView_preView.Item(c, r).Value.ToString()
                        value_found = False
                        If found = True Then
                            If (act_Rowvalue.ToUpper Like Replace(Replace(above, "%", "*"), "_", "?").ToUpper) Then value_found = True
                        End If
                        If value_found = True Then
                            dataGridView_preView.Item(c, r).Style.BackColor = myBackcolors(c)
                            dataGridView_preView.Item(c, r).Style.BackColor = Drawing.Color.FromArgb(myformats(myformats_Bcolor, 3, c))
                            dataGridView_preView.Item(c, r).Style.Font = myfonts(3, c)
                            dataGridView_preView.Item(c, r).Style.ForeColor = Drawing.Color.FromArgb(myformats(myformats_ForeColor, 3, c))
                        End If
                    End If
                    ' Slot 4, the last one tested, so its styling wins whenever it matches.
                    If myformats(0, 4, c) = "TRUE" Then
                        found = False
                        If myformats(myformats_Von, 4, c).Length > 0 Then
                            found = True
                            above = myformats(myformats_Von, 4, c)
                        End If
                        act_Rowvalue = dataGridView_preView.Item(c, r).Value.ToString()
                        value_found = False
                        If found = True Then
                            If (act_Rowvalue.ToUpper Like Replace(Replace(above, "%", "*"), "_", "?").ToUpper) Then value_found = True
                        End If
                        If value_found = True Then
                            dataGridView_preView.Item(c, r).Style.BackColor = myBackcolors(c)
                            dataGridView_preView.Item(c, r).Style.BackColor = Drawing.Color.FromArgb(myformats(myformats_Bcolor, 4, c))
                            dataGridView_preView.Item(c, r).Style.Font = myfonts(4, c)
                            dataGridView_preView.Item(c, r).Style.ForeColor = Drawing.Color.FromArgb(myformats(myformats_ForeColor, 4, c))
                        End If
                    End If
                Next r
            Next c
        Catch myEx As Exception
            ' The title names the column's entry in mytypes along with the column and row indexes,
            ' so a bad value or colour can be traced to one cell.
            MessageBox.Show(myEx.Message, "Error Cellformating Column: (" & mytypes(c).ToString & ")  " & c.ToString & " Row: " & r.ToString)
            lf.WriteLog("Error Cellformating Column: (" & mytypes(c).ToString & ")  " & c.ToString & " Row: " & r.ToString & "  " & myEx.Message, 1)
        End Try
    End Sub

    Private Sub ToolStripButtonOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Saved() = True Then
            OpenToolStripMenuItem_Click(sender, e)
        End If
    End Sub
    Private Sub ToolStripButtonSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SaveToolStripMenuItem_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Reloads only when Saved() allows it, by running the same code as Button1.
    ''' </summary>
    Private Sub ToolStripButtonLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonLoad.Click
        If Saved() = False Then Exit Sub
        Button1_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Rebuilds the preview through btnPreview's handler once Saved() allows it.
    ''' </summary>
    Private Sub ToolStripButtonRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonRefresh.Click
        If Saved() = False Then Exit Sub
        btnPreview_Click(sender, e)
    End Sub

    Private Sub ToolStripButtonDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonDelete.Click
        Delete_Logfile_Click(sender, e)
    End Sub

    ''' <summary>
    ''' The dialog is modal; on Cancel, or when no headers are loaded yet, the current formats are
    ''' kept.
    ''' </summary>
    Private Sub ToolStripButtonColumns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonColumns.Click
        Dialog1.ShowDialog()
        If Dialog1.DialogResult = Windows.Forms.DialogResult.Cancel Then Exit Sub
        Dim se As Integer
        If myHeaders Is Nothing Then Exit Sub
        ' ReDim without Preserve clears the arrays, so after this loop they are empty and their
        ' last dimension ends at myHeaders.Length - 1.
        For se = 0 To myHeaders.Length - 1
            ReDim myformats(10, 10, se)
            ReDim myBackcolors(se)
            ReDim myfonts(10, se)
        Next


        ' ReDim Preserve may resize only the last dimension, which is the column index here. Each
        ' pass keeps the rules filled so far while getf loads the rules for column se.
        For se = 0 To myHeaders.Length - 1
            ReDim Preserve myformats(10, 10, se)
            ReDim Preserve myBackcolors(se)
            ReDim Preserve myfonts(10, se)
            getf(se)
        Next
        ' The grid is repainted only after every column's rules are loaded, because f_grid reads
        ' the rules for all columns.
        f_grid()
    End Sub

    Private Sub SpeichernToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SpeichernToolStripButton.Click
        SaveToolStripMenuItem_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Same behaviour as the Open toolbar button: nothing opens unless Saved() returns True.
    ''' </summary>
    Private Sub ÖffnenToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ÖffnenToolStripButton.Click
        If Saved() = True Then
            OpenToolStripMenuItem_Click(sender, e)
        End If

    End Sub

    Private Sub HilfeToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        AboutBox1.Show()
    End Sub

    Private Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.Click
        ' Shows the dialog without waiting, so closing it from here does not reload the rules
        ' through getf or repaint the grid.
        Dialog1.Show()
    End Sub

    ''' <summary>
    ''' Unbinds both grids and removes the filter grid's columns. It also disables printing and
    ''' shows PictureBox2 again. Finally it sets issaved so the empty state counts as saved.
    ''' </summary>
    Private Sub NeuToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NeuToolStripMenuItem.Click
        If Saved() = False Then Exit Sub
        dataGridView_preView.DataSource = Nothing
        dataGridView_Filter.DataSource = Nothing
        dataGridView_Filter.DataMember = Nothing
        dataGridView_Filter.Columns.Clear()
        dataGridView_Filter.Refresh()
        Me.DruckenToolStripButton.Enabled = False
        Me.PictureBox2.Visible = True
        issaved = True
    End Sub

    Private Sub ÖffnenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ÖffnenToolStripMenuItem.Click
        If Saved() = True Then
            OpenToolStripMenuItem_Click(sender, e)
        End If
    End Sub

    Private Sub SpeichernToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SpeichernToolStripMenuItem.Click
        SaveToolStripMenuItem_Click(sender, e)
    End Sub

    Private Sub BeendenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BeendenToolStripMenuItem.Click
        If Saved() = True Then
            Application.Exit()
        End If
    End Sub

    Private Sub InfoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InfoToolStripMenuItem.Click
        AboutBox1.Show()
    End Sub

    Private Sub NeuToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        NeuToolStripMenuItem_Click(sender, e)

    End Sub

    Private Sub PictureBox1_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.MouseHover

        ' The tooltip shows the company name set in the assembly's information.
        ToolTip1.Show(My.Application.Info.CompanyName, PictureBox1)

    End Sub

    ''' <summary>
    ''' Overwrites Printfile using the enc_ISO encoding and builds a page containing a header row
    ''' and one table row for each grid row. Header text and cell values are HTML-encoded before
    ''' they are written.
    ''' </summary>
    Public Sub Create_HTML_File()

        Dim sw As New StreamWriter(Me.Printfile, False, enc_ISO)
        Dim st As String = "<html xmlns=""http://www.w3.org/1999/xhtml"">"
        sw.WriteLine(st)
        ' The device entry read through ir is HTML-encoded, so markup characters in it cannot
        ' break the title.
        st = "<head>  <title>VALBERA ALERT Manager  " & System.Net.WebUtility.HtmlEncode(ir.Eintrag("Device", 1)) & " </title> </head>"
        sw.WriteLine(st)
        st = ""
        sw.WriteLine(st)
        st = "        <script>"
        sw.WriteLine(st)
        ' The printpr script inserts an ActiveX browser object into the page, calls ExecWB on it
        ' with the two constants above, and then removes the object again; it is what the Print
        ' Preview link runs.
        st = "function printpr()"
        sw.WriteLine(st)
        st = "{"
        sw.WriteLine(st)
        st = "var OLECMDID = 7;"
        sw.WriteLine(st)
        sw.WriteLine(st)
        st = "var PROMPT = 1;"
        sw.WriteLine(st)
        st = "var WebBrowser = '<OBJECT ID=""WebBrowser1"" WIDTH=0 HEIGHT=0 CLASSID=""CLSID:8856F961-340A-11D0-A96B-00C04FD705A2""></OBJECT>';"
        sw.WriteLine(st)
        st = "document.body.insertAdjacentHTML('beforeEnd', WebBrowser);"
        sw.WriteLine(st)
        st = "WebBrowser1.ExecWB(OLECMDID, PROMPT);"
        sw.WriteLine(st)
        st = "WebBrowser1.outerHTML = """";"
        sw.WriteLine(st)
        st = "}"
        sw.WriteLine(st)
        st = "</script>"
        sw.WriteLine(st)
        st = " <a href=""javascript:printpr();"">Print Preview</a>"
        sw.WriteLine(st)
        st = "<body>"
        sw.WriteLine(st)
        st = "<table>"
        sw.WriteLine(st)
        st = "<form> <a href=""javascript:window.print()""> Print </a> </form>"
        sw.WriteLine(st)
        st = "<tbody>"
        sw.WriteLine(st)
        st = "<tr>"
        sw.WriteLine(st)
        st = "<td>"
        sw.WriteLine(st)
        st = "<table id=""GridView"" style=""border: 1pt solid rgb(0, 0, 0); color: Black; border-collapse: collapse; background-color: White; "" border=""2"" cellpadding=""4"" cellspacing=""0"" rules=""cols"">"
        sw.WriteLine(st)
        st = "<tbody>          <tr style=""color: MidnightBlue; background-color: Gold; font-weight: bold;"">"
        sw.WriteLine(st)
        st = ""
        sw.WriteLine(st)

        st = ""
        sw.WriteLine(st)
        st = ""
        sw.WriteLine(st)
        st = ""
        sw.WriteLine(st)
        st = ""
        sw.WriteLine(st)
        st = ""
        sw.WriteLine(st)
        ' The first column header is "Line", and each data row repeats its row number under it.
        st = "<th style=""border: 1pt solid rgb(222, 223, 222);"" scope=""col""><small>Line</small></th>"
        sw.WriteLine(st)
        Dim i As Integer

        ' Column cells are written for indexes 0 to UBound(myHeaders), so the grid must have at
        ' least as many columns as there are headers.
        For i = 0 To UBound(myHeaders)
            st = "<th style=""border: 1pt solid rgb(222, 223, 222);"" scope=""col""><small>" & System.Net.WebUtility.HtmlEncode(myHeaders(i)) & "</small></th>"
            sw.WriteLine(st)
        Next
        st = "</tr>"
        sw.WriteLine(st)
        Dim r As Integer
        Dim c As Integer
        Dim RowValue As String


        For r = 0 To dataGridView_preView.Rows.Count - 1
            ' Odd rows get WhiteSmoke and even rows White, so the first row is white.
            If r Mod 2 = 1 Then
                st = "<tr style=""background-color: WhiteSmoke; font-family: Times New Roman; font-size: smaller; text-decoration: none; white-space: nowrap;"">"
            Else
                st = "<tr style=""background-color: White; font-family: Times New Roman; font-size: smaller; text-decoration: none; white-space: nowrap;"">"
            End If
            sw.WriteLine(st)
            ' With Option Strict off, the number text is added to r as a number, so the rows are
            ' numbered from 1.
            st = "<th style=""border: 1pt solid rgb(222, 223, 222);"" scope=""col""><small>" & r + 1.ToString() & "</small></th>"
            sw.WriteLine(st)
            For c = 0 To UBound(myHeaders)
                RowValue = System.Net.WebUtility.HtmlEncode(dataGridView_preView.Item(c, r).Value.ToString())

                Dim act = dataGridView_preView.Item(c, r).Style.BackColor
                ' A style BackColor that was never set is Color.Empty, whose ToArgb is 0. Only
                ' cells that f_grid coloured therefore get inline background, text colour and
                ' italic styles.
                If Not act.ToArgb = 0 Then
                    st = "<td style=""font-weight: bold;"
                    st += "background-color: rgb(" + dataGridView_preView.Item(c, r).Style.BackColor.R.ToString() + "," + dataGridView_preView.Item(c, r).Style.BackColor.G.ToString() + "," + dataGridView_preView.Item(c, r).Style.BackColor.B.ToString + ");"
                    st += "color: rgb(" + dataGridView_preView.Item(c, r).Style.ForeColor.R.ToString() + "," + dataGridView_preView.Item(c, r).Style.ForeColor.G.ToString() + "," + dataGridView_preView.Item(c, r).Style.ForeColor.B.ToString + ");"
                    ' Style.Font can be Nothing when no rule set a font, and reading Italic then
                    ' throws; the empty catch simply leaves out the italic style.
                    Try
                        If dataGridView_preView.Item(c, r).Style.Font.Italic = True Then
                            st += "font-style: italic;"
                        End If
                    Catch ex As Exception

                    End Try

                    st += " "" align=""center"">" + RowValue + "</td>  "
                Else
                    st = "<td style=""font-weight: bold;  "" align=""center"">" + RowValue + " </td>  "
                End If
                sw.WriteLine(st)
            Next
            st = "</tr>"
            sw.WriteLine(st)

        Next

        st = "</tbody>      </table>      </td>    </tr>  </tbody> </table>"
        sw.WriteLine(st)
        st = "<table>  <tbody>    <tr align=""right"">      <td><span style=""font-size: 8pt; font-family: Arial;"">Copyright 2010 - Hans Brarivik GmbH &amp; Co. KG</span></td>    </tr>  </tbody></table>"
        sw.WriteLine(st)
        sw.Close()

    End Sub
    ''' <summary>
    ''' Does nothing until headers exist. Otherwise it regenerates the HTML file, points Html_view's
    ''' browser at it and shows that window without waiting.
    ''' </summary>
    Private Sub DruckenToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DruckenToolStripButton.Click
        If myHeaders Is Nothing Then Exit Sub

        Create_HTML_File()
        Html_view.WebBrowser1.Url = New System.Uri(Printfile)
        Html_view.Show()
    End Sub

    Private Sub ToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem2.Click
        DruckenToolStripButton_Click(sender, e)
    End Sub

    Private Sub InhaltToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InhaltToolStripMenuItem.Click

        Dim proc As New System.Diagnostics.Process
        ' The help file is started through Process with its path as FileName, and only when the
        ' file exists; otherwise nothing happens.
        If My.Computer.FileSystem.FileExists(Helpfile) Then
            proc.StartInfo.FileName = Helpfile
            proc.Start()
        End If
    End Sub

    ''' <summary>
    ''' Shows MB_msg_box modally, with the message in its MSG label and the given title. The
    ''' dialog's result is returned converted to MsgBoxResult.
    ''' </summary>
    Public Function MsgBoxmb(ByVal MB_Message, ByVal mb_Style, ByVal MB_Title) As MsgBoxResult

        MB_msg_box.MSG.Text = MB_Message
        MB_msg_box.Name = MB_Title
        MB_msg_box.Text = MB_Title
        ' Width is the label width plus its left margin on both sides, and height is four label
        ' heights plus the label's top offset. For example, a label 300 wide at Left 12, 20 high
        ' at Top 10, gives a box 324 by 90.
        MB_msg_box.Width = MB_msg_box.MSG.Width + MB_msg_box.MSG.Left + MB_msg_box.MSG.Left
        MB_msg_box.Height = 4 * MB_msg_box.MSG.Height + MB_msg_box.MSG.Top
        Return MB_msg_box.ShowDialog()

    End Function

End Class
