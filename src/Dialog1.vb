' Edits display formats stored one per line in a pipe-separated text file. Each column name has
' four text boxes, saved as name_1 to name_4, while the fixed row formats use only the first box,
' saved under the bare name. Choosing a name in FormatNamen loads its records into the boxes
' through GetFormat and Build_font. Each later text, font or colour change calls Safefrm, which
' replaces, appends or deletes the matching lines through ff1. The mysave flag is lowered whenever
' boxes are filled from the file, so their TextChanged events do not write back. A backup copied
' on Load lets Cancel, or a close without OK, put the file back.
Imports System.Windows.Forms
Public Class Dialog1
    ''' <summary>
    ''' These are the live format file, the backup that Load takes for Cancel, and a defaults file
    ''' that Reset copies over the live one when it exists.
    ''' </summary>
    Const FormatFileNAme As String = "DormeVex_Format.txt"
    Const FormatFileNAmebak As String = "DormeVex_Format.bak"
    Const FormatFileDEF As String = "DormeVex_Format.def"
    ''' <summary>
    ''' These are the row format names, tested by substring match. Such formats use only tb_1.
    ''' </summary>
    Const noformat As String = "FirstRow SecondRow  FilterRow"

    ''' <summary>
    ''' This stays Abort until OK or Cancel sets it, and FormClosing reads it to spot a close made
    ''' without either button.
    ''' </summary>
    Dim mystatus As MsgBoxResult = MsgBoxResult.Abort
    Public ff1 As New TM_Logfile(FormatFileNAme)
    ''' <summary>
    ''' This gates Safefrm. In this class's own code only the selection handler first sets it True,
    ''' so nothing is written until a format name has been chosen.
    ''' </summary>
    Public mysave As Boolean = False
    ''' <summary>
    ''' This holds the last column name chosen, which is selected again when the list is rebuilt.
    ''' </summary>
    Dim mylastFormatname As String = ""

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' mystatus is set before Close so that FormClosing does not take the cancel path.
        mystatus = MsgBoxResult.Ok
        DialogResult = Windows.Forms.DialogResult.OK
        Safefrm()
        ' This is called only after Safefrm has written the boxes' current state to the file.
        Form1.f_grid()
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click

        mystatus = MsgBoxResult.Cancel
        If My.Computer.FileSystem.FileExists(FormatFileNAmebak) Then
            My.Computer.FileSystem.CopyFile(FormatFileNAmebak, FormatFileNAme, True)
        End If
        ' Saving is off while the boxes are emptied, so their TextChanged does not write into the
        ' file just put back.
        Dim saving As Boolean = mysave
        mysave = False
        ' Each of the four boxes takes the FirstRow record's appearance, whatever format was on
        ' show.
        Build_font(tb_1, "FirstRow")
        Build_font(tb_2, "FirstRow")
        Build_font(tb_3, "FirstRow")
        Build_font(tb_4, "FirstRow")
        mysave = saving
        DialogResult = Windows.Forms.DialogResult.Cancel
        mylastFormatname = ""
        Me.Close()

    End Sub

    ''' <summary>
    ''' Row formats use only tb_1, so False switches off the other three boxes and their buttons,
    ''' and True turns them back on.
    ''' </summary>
    Private Sub disable_controls(ByVal b As Boolean)
        tb_2.Enabled = b
        tb_3.Enabled = b
        tb_4.Enabled = b
        Bt_Background_2.Enabled = b
        Bt_Background_3.Enabled = b
        Bt_Background_4.Enabled = b
        Bt_Format_2.Enabled = b
        Bt_Format_3.Enabled = b
        Bt_Format_4.Enabled = b

    End Sub

    Private Sub Dialog1_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Try
            ' Activated fires at each focus change. A count above one means the list is already
            ' built, so it is filled once unless Reset clears it.
            If FormatNamen.Items.Count > 1 Then
                Exit Sub
            End If
            FormatNamen.Items.Clear()
            ' If Form1.myHeaders is Nothing, AddRange throws, and the empty Catch leaves the list
            ' unfilled.
            FormatNamen.Items.AddRange(Form1.myHeaders)
            FormatNamen.Items.Add("----------------")
            FormatNamen.Items.Add("FirstRow")
            FormatNamen.Items.Add("SecondRow")
            FormatNamen.Items.Add("FilterRow")
            FormatNamen.SelectedItem = mylastFormatname
        Catch ex As Exception

        End Try
        ff1.Set_Disable_Date(True)
        ' This makes sure the format file exists, starting with a header line, before any record
        ' is written.
        If Not My.Computer.FileSystem.FileExists(FormatFileNAme) Then
            ff1.WriteLog("# Formatfile ", 1)
        End If

    End Sub

    Private Sub Dialog1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Abort here means neither OK nor Cancel was used, for example the window's close box, so
        ' the close is handled as Cancel. Cancel's own Close arrives with mystatus already set to
        ' Cancel, so it does not loop.
        If mystatus = MsgBoxResult.Abort Then
            Call Cancel_Button_Click(sender, e)
        End If
    End Sub

    Private Sub Dialog1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mystatus = MsgBoxResult.Abort
        Cancel_Button.Enabled = True
        ff1.Set_Disable_Date(True)
        If Not My.Computer.FileSystem.FileExists(FormatFileNAme) Then
            ff1.WriteLog("# Formatfile ", 1)
            ' Reset_Click acts only when the format file exists, so the header line written just
            ' before is what lets it fill in the defaults.
            Call Reset_Click(sender, e)
        End If
        If My.Computer.FileSystem.FileExists(FormatFileNAme) Then
            ' The snapshot is taken after any defaults are written, so Cancel returns to this
            ' state.
            My.Computer.FileSystem.CopyFile(FormatFileNAme, FormatFileNAmebak, True)
        End If
    End Sub

    ''' <summary>
    ''' This handles only the first box. The dialog is seeded with the box's current font and
    ''' colour, and Safefrm runs only when the dialog returns OK.
    ''' </summary>
    Private Sub Bt_Format_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_Format_1.Click
        With FontDialog1
            .ShowColor = True
            .Font = tb_1.Font
            .Color = tb_1.ForeColor
        End With

        If FontDialog1.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            tb_1.Font = FontDialog1.Font
            tb_1.ForeColor = FontDialog1.Color
            Safefrm()
        End If

    End Sub

    ''' <summary>
    ''' Same pattern for the first box's background, with the current colour as the starting choice.
    ''' </summary>
    Private Sub Bt_Background_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_Background_1.Click

        ColorDialog1.Color = tb_1.BackColor
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            tb_1.BackColor = ColorDialog1.Color
            Safefrm()
        End If

    End Sub

    ''' <summary>
    ''' Each record is name|text||back colour|font name|size|bold|italic|strikeout|underline|fore
    ''' colour|, with colours as ARGB integers. Build_font reads fields 1, 3 and 4 to 10 by those
    ''' positions. An existing record is replaced in place and a new one is appended.
    ''' </summary>
    Sub Safefrm()
        Dim fname As String = FormatNamen.Text
        If Not mysave Then Exit Sub
        ' The flag is lowered while writing because Build_font below changes box text, and its
        ' TextChanged would re-enter Safefrm. It is raised again on both exits.
        mysave = False
        Dim ID As Integer
        Dim mystring As String
        ' This is a case-insensitive substring test, so "secondrow" matches, and so would any
        ' fragment such as "Row". Such names save tb_1 alone under the bare name.
        If InStr(noformat, fname, CompareMethod.Text) > 0 Then
            mystring = fname & "|"
            mystring &= tb_1.Text.Trim & "|"
            mystring &= "|"
            mystring &= tb_1.BackColor.ToArgb.ToString & "|"
            mystring &= tb_1.Font.Name & "|"
            mystring &= tb_1.Font.Size.ToString & "|"
            mystring &= tb_1.Font.Bold.ToString & "|"
            mystring &= tb_1.Font.Italic.ToString & "|"
            mystring &= tb_1.Font.Strikeout.ToString & "|"
            mystring &= tb_1.Font.Underline.ToString & "|"
            mystring &= tb_1.ForeColor.ToArgb.ToString & "|"
            ' Formatexist is checked first because NrFormat returns 0 both for no match and for a
            ' match on the first line.
            If Formatexist(fname) Then
                ID = NrFormat(fname)
                ff1.Set_Line(ID + 1, mystring)
            Else
                ff1.WriteLog(mystring, 1)
            End If
            mysave = True
            Exit Sub
        End If

        ' A box with text is saved. An emptied box has its record removed and is refilled from the
        ' FirstRow record.
        If tb_1.Text.Trim.Length > 0 Then
            mystring = fname & "_1|"
            mystring &= tb_1.Text.Trim & "|"
            mystring &= "|"
            mystring &= tb_1.BackColor.ToArgb.ToString & "|"
            mystring &= tb_1.Font.Name & "|"
            mystring &= tb_1.Font.Size.ToString & "|"
            mystring &= tb_1.Font.Bold.ToString & "|"
            mystring &= tb_1.Font.Italic.ToString & "|"
            mystring &= tb_1.Font.Strikeout.ToString & "|"
            mystring &= tb_1.Font.Underline.ToString & "|"
            mystring &= tb_1.ForeColor.ToArgb.ToString & "|"
            If Formatexist(fname & "_1") Then
                ID = NrFormat(fname & "_1")
                ff1.Set_Line(ID + 1, mystring)
            Else
                ff1.WriteLog(mystring, 1)
            End If
        Else
            If Formatexist(fname & "_1") Then
                ID = NrFormat(fname & "_1")
                ff1.Delete_Line(ID + 1)
            End If
            Build_font(tb_1, "FirstRow")
        End If

        If tb_2.Text.Trim.Length > 0 Then
            mystring = fname & "_2|"
            mystring &= tb_2.Text.Trim & "|"
            mystring &= "|"
            mystring &= tb_2.BackColor.ToArgb.ToString & "|"
            mystring &= tb_2.Font.Name & "|"
            mystring &= tb_2.Font.Size.ToString & "|"
            mystring &= tb_2.Font.Bold.ToString & "|"
            mystring &= tb_2.Font.Italic.ToString & "|"
            mystring &= tb_2.Font.Strikeout.ToString & "|"
            mystring &= tb_2.Font.Underline.ToString & "|"
            mystring &= tb_2.ForeColor.ToArgb.ToString & "|"
            If Formatexist(fname & "_2") Then
                ID = NrFormat(fname & "_2")
                ff1.Set_Line(ID + 1, mystring)
            Else
                ff1.WriteLog(mystring, 1)
            End If
        Else
            If Formatexist(fname & "_2") Then
                ID = NrFormat(fname & "_2")
                ff1.Delete_Line(ID + 1)
            End If
            Build_font(tb_2, "FirstRow")
        End If

        If tb_3.Text.Trim.Length > 0 Then
            mystring = fname & "_3|"
            mystring &= tb_3.Text.Trim & "|"
            mystring &= "|"
            mystring &= tb_3.BackColor.ToArgb.ToString & "|"
            mystring &= tb_3.Font.Name & "|"
            mystring &= tb_3.Font.Size.ToString & "|"
            mystring &= tb_3.Font.Bold.ToString & "|"
            mystring &= tb_3.Font.Italic.ToString & "|"
            mystring &= tb_3.Font.Strikeout.ToString & "|"
            mystring &= tb_3.Font.Underline.ToString & "|"
            mystring &= tb_3.ForeColor.ToArgb.ToString & "|"
            If Formatexist(fname & "_3") Then
                ID = NrFormat(fname & "_3")
                ff1.Set_Line(ID + 1, mystring)
            Else
                ff1.WriteLog(mystring, 1)
            End If
        Else
            If Formatexist(fname & "_3") Then
                ID = NrFormat(fname & "_3")
                ff1.Delete_Line(ID + 1)
            End If
            Build_font(tb_3, "FirstRow")
        End If

        If tb_4.Text.Trim.Length > 0 Then
            mystring = fname & "_4|"
            mystring &= tb_4.Text.Trim & "|"
            mystring &= "|"
            mystring &= tb_4.BackColor.ToArgb.ToString & "|"
            mystring &= tb_4.Font.Name & "|"
            mystring &= tb_4.Font.Size.ToString & "|"
            mystring &= tb_4.Font.Bold.ToString & "|"
            mystring &= tb_4.Font.Italic.ToString & "|"
            mystring &= tb_4.Font.Strikeout.ToString & "|"
            mystring &= tb_4.Font.Underline.ToString & "|"
            mystring &= tb_4.ForeColor.ToArgb.ToString & "|"
            If Formatexist(fname & "_4") Then
                ID = NrFormat(fname & "_4")
                ff1.Set_Line(ID + 1, mystring)
            Else
                ff1.WriteLog(mystring, 1)
            End If
        Else
            If Formatexist(fname & "_4") Then
                ID = NrFormat(fname & "_4")
                ff1.Delete_Line(ID + 1)
            End If
            Build_font(tb_4, "FirstRow")
        End If
        mysave = True
    End Sub

    ''' <summary>
    ''' This returns the whole stored line, or "" when no record carries this name.
    ''' </summary>
    Public Function GetFormat(ByVal Fname As String) As String
        GetFormat = ""
        If Formatexist(Fname) Then Return ff1.Get_Line(NrFormat(Fname) + 1)

    End Function

    ''' <summary>
    ''' This compares the first field of every line with fname and does not stop at the first hit. A
    ''' line without "|" splits into one element, so row(0) is the whole line.
    ''' </summary>
    Function Formatexist(ByVal fname As String) As Boolean
        Formatexist = False
        Dim row() As String
        Dim logrows() As String = ff1.Get_LOG_ARRAY
        For i As Integer = 0 To logrows.Length - 1
            row = Split(logrows(i), "|")
            If row(0) = fname Then
                Formatexist = True
            End If
        Next i

    End Function
    ''' <summary>
    ''' This returns the 0-based index of the last matching line in Get_LOG_ARRAY, or 0 when none
    ''' matches. Callers pass ID + 1 to Set_Line, Delete_Line and Get_Line.
    ''' </summary>
    Function NrFormat(ByVal fname As String) As Integer
        NrFormat = 0
        Dim row() As String
        Dim logrows() As String = ff1.Get_LOG_ARRAY
        For i As Integer = 0 To logrows.Length - 1
            row = Split(logrows(i), "|")
            If row(0) = fname Then
                NrFormat = i
            End If
        Next i
    End Function

    Private Sub FormatNamen_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FormatNamen.SelectedIndexChanged
        ' The flag is lowered so that filling the boxes does not write them straight back, and
        ' raised again once all are loaded.
        mysave = False

        ' This is the same substring test as in Safefrm. A row format shows only in tb_1 and the
        ' other boxes are disabled.
        If InStr(noformat, FormatNamen.SelectedItem, CompareMethod.Text) > 0 Then
            disable_controls(False)
            Build_font(tb_1, FormatNamen.SelectedItem)

        Else
            disable_controls(True)
            ' Each box loads its own record. A suffix with no record leaves that box blank with
            ' the fixed colours that Build_font sets first.
            Build_font(tb_1, FormatNamen.SelectedItem & "_1")
            Build_font(tb_2, FormatNamen.SelectedItem & "_2")
            Build_font(tb_3, FormatNamen.SelectedItem & "_3")
            Build_font(tb_4, FormatNamen.SelectedItem & "_4")
            ' Only column names are remembered here, to be selected again when the list is
            ' refilled.
            mylastFormatname = FormatNamen.SelectedItem
        End If
        mysave = True
    End Sub

    ''' <summary>
    ''' Ob is late-bound, so any control with Text, BackColor, ForeColor and Font will do.
    ''' </summary>
    Sub Build_font(ByVal Ob As Object, ByVal formatname As String)


        Try
            ' The box is cleared first so that a missing or short record still leaves it blank.
            ' GetFormat returns "", Split yields one element, and myfstring(1) throws into the
            ' Catch, which leaves the font unchanged.
            Ob.text = ""
            Ob.BackColor = Color.FromArgb(&HFFFFFFFF)
            Ob.ForeColor = Color.FromArgb(&HFF000000)

            Dim myfstring() As String = Split(GetFormat(formatname), "|")
            With Ob
                .Text = myfstring(1)
                .BackColor = Color.FromArgb(CInt(myfstring(3)))
                .ForeColor = Color.FromArgb(CInt(myfstring(10)))
                Dim fs2 As FontStyle
                fs2 = 0
                ' In VB, True converts to -1 with all bits set and False to 0, so And keeps or
                ' drops each flag. Bold "True" with the rest "False" gives Bold Or 0 Or 0 Or 0 =
                ' Bold.
                fs2 = FontStyle.Bold And (myfstring(6).ToUpper = "TRUE")
                fs2 = fs2 Or (FontStyle.Italic And (myfstring(7).ToUpper = "TRUE"))
                fs2 = fs2 Or (FontStyle.Strikeout And (myfstring(8).ToUpper = "TRUE"))
                fs2 = fs2 Or (FontStyle.Underline And (myfstring(9).ToUpper = "TRUE"))
                ' CSng parses the size with the current culture, as Size.ToString wrote it in
                ' Safefrm.
                Dim fs1 As New Font(myfstring(4), CSng(myfstring(5)), fs2)
                .Font = fs1
            End With
        Catch ex As Exception

            Exit Sub
        End Try


    End Sub
    ''' <summary>
    ''' Form1.myHeaders and Form1.mytypes are read as parallel arrays matched by index. The result
    ''' is "-1" when the name is absent or when the lookup throws, for example if mytypes is shorter
    ''' than myHeaders.
    ''' </summary>
    Public Function get_type(ByVal eintrag As String) As String
        Try
            Dim i As Integer
            For i = 0 To UBound(Form1.myHeaders)
                If (Form1.myHeaders(i) = eintrag) Then Return Form1.mytypes(i)
            Next
        Catch ex As Exception
            Return "-1"
        End Try
        Return "-1"

    End Function
    Private Sub tb_2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tb_2.TextChanged

        ' The Try keeps any exception from Safefrm out of the text event. The other three boxes do
        ' the same.
        Try
            Safefrm()
        Catch ex As Exception
        End Try
       
    End Sub
    Private Sub tb_1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tb_1.TextChanged
        Try
            Safefrm()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' This acts only when the format file exists. If the defaults file exists, the live file is
    ''' replaced by a copy of it; otherwise the live file is deleted and rebuilt with a header and
    ''' four fixed records. All errors are dropped.
    ''' </summary>
    Private Sub Reset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Reset.Click
        Try
            If My.Computer.FileSystem.FileExists(FormatFileNAme) Then
                If My.Computer.FileSystem.FileExists(FormatFileDEF) Then
                    My.Computer.FileSystem.DeleteFile(FormatFileNAme)

                    My.Computer.FileSystem.CopyFile(FormatFileDEF, FormatFileNAme)
                Else
                    My.Computer.FileSystem.DeleteFile(FormatFileNAme)
                    ff1.Set_Disable_Date(True)
                    ff1.WriteLog("# Formatfile ", 1)
                    ' The fixed records use the same field order that Safefrm writes, with the
                    ' text field left empty.
                    ff1.WriteLog("FirstRow|||-1|Microsoft Sans Serif|8|False|False|False|False|-16777216|", 1)
                    ff1.WriteLog("SecondRow|||-1907998|Microsoft Sans Serif|8|False|False|False|False|-16777216|", 1)
                    ff1.WriteLog("----------------|||-16777216|Microsoft Sans Serif|8|False|False|False|False|-16777216|", 1)
                    ff1.WriteLog("FilterRow|||-77|Microsoft Sans Serif|8|False|False|False|False|-16777216|", 1)
                End If
                ' Clearing the list lets Dialog1_Activated rebuild it past its count check, and
                ' the last column name is then selected again.
                FormatNamen.Items.Clear()
                Call Dialog1_Activated(sender, e)
                FormatNamen.SelectedItem = mylastFormatname
            End If

        Catch ex As Exception
        End Try

    End Sub

    Private Sub tb_3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tb_3.TextChanged
        Try
            Safefrm()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub tb_4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tb_4.TextChanged
        Try
            Safefrm()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same as the first box's font handler, for tb_2.
    ''' </summary>
    Private Sub Bt_Format_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_Format_2.Click
        With FontDialog1
            .ShowColor = True
            .Font = tb_2.Font
            .Color = tb_2.ForeColor
        End With

        If FontDialog1.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            tb_2.Font = FontDialog1.Font
            tb_2.ForeColor = FontDialog1.Color
            Safefrm()
        End If
    End Sub

    ''' <summary>
    ''' Same as the first box's background handler, for tb_2.
    ''' </summary>
    Private Sub Bt_Background_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_Background_2.Click
        ColorDialog1.Color = tb_2.BackColor
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            tb_2.BackColor = ColorDialog1.Color
            Safefrm()
        End If
    End Sub

    ''' <summary>
    ''' Same font handling, for tb_3.
    ''' </summary>
    Private Sub Bt_Format_3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_Format_3.Click
        With FontDialog1
            .ShowColor = True
            .Font = tb_3.Font
            .Color = tb_3.ForeColor
        End With

        If FontDialog1.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            tb_3.Font = FontDialog1.Font
            tb_3.ForeColor = FontDialog1.Color
            Safefrm()
        End If
    End Sub

    ''' <summary>
    ''' Same background handling, for tb_3.
    ''' </summary>
    Private Sub Bt_Background_3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_Background_3.Click
        ColorDialog1.Color = tb_3.BackColor
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            tb_3.BackColor = ColorDialog1.Color
            Safefrm()
        End If
    End Sub

    ''' <summary>
    ''' Same font handling, for tb_4.
    ''' </summary>
    Private Sub Bt_Format_4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_Format_4.Click
        With FontDialog1
            .ShowColor = True
            .Font = tb_4.Font
            .Color = tb_4.ForeColor
        End With

        If FontDialog1.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            tb_4.Font = FontDialog1.Font
            tb_4.ForeColor = FontDialog1.Color
            Safefrm()
        End If
    End Sub

    ''' <summary>
    ''' Same background handling, for tb_4.
    ''' </summary>
    Private Sub Bt_Background_4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_Background_4.Click
        ColorDialog1.Color = tb_4.BackColor
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            tb_4.BackColor = ColorDialog1.Color
            Safefrm()
        End If

    End Sub


End Class
