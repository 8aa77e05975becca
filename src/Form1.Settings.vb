' Partial form logic that reads the program's settings into the CSV import controls at startup and
' splits the command line into user and password values. It turns the chosen delimiter and
' character set into a schema.ini section, and builds the per-column formats and fonts from the
' format file. Form1_Load checks the radio buttons and fills the file box, which also sets dirCSV
' and fileNameCSV. Format and Encoding then copy the current radio choices into strFormat and
' strEncoding, which writeSchema writes next to the CSV file. build_where and getlike turn the
' single filter-grid row into a SQL-style condition, and MyResize stacks the filter grid above the
' preview grid and keeps their columns aligned.
Imports Microsoft.VisualBasic


Imports System

Imports System.Globalization
Imports System.Threading

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Its Checked value is written to schema.ini as ColNameHeader ("True" or "False"), and
    ''' Form1_Load sets it only when CSV_FirstRowColumnNames is exactly "TRUE".
    ''' </summary>
    Private WithEvents chkFirstRowColumnNames As CheckBox








    ''' <summary>
    ''' Loads up to four conditional formats for column i, under the keys header &amp; "_1" through
    ''' header &amp; "_4". Slot n of myformats(field, n, i) holds the split fields, and myformats(0,
    ''' n, i) holds the flag "TRUE" or "FALSE". A slot that is absent leaves myfonts(n, i) as it
    ''' was. Each slot that is present assigns myBackcolors(i), so the highest-numbered existing
    ''' slot decides the back color.
    ''' </summary>
    Public Sub getf(ByVal i As Integer)
        Dim inhalt As String = ""
        Dim result As Boolean
        Dim nr As Integer
        Dim f() As String
        Dim key As String

        ' The key is the column's header text plus "_1", so two columns with the same header text
        ' read the same format lines.
        key = Me.myHeaders(i) & "_1"
        result = Dialog1.Formatexist(key)
        If result = True Then
            myformats(0, 1, i) = "TRUE"
            nr = Dialog1.NrFormat(key)
            ' The format line is fetched at position nr + 1 from the number NrFormat returns, then
            ' split on "|". The field positions come from the myformats_* index members.
            inhalt = Dialog1.ff1.Get_Line(nr + 1)
            f = Split(inhalt, "|")
            ' These label strings are overwritten by the values from f just below, so only the
            ' values read from the line stay in myformats.
            myformats(Me.myformats_Von, 1, i) = "Von"
            myformats(Me.myformats_BIS, 1, i) = "BIS"
            myformats(Me.myformats_Bcolor, 1, i) = "Bcolor"
            myformats(Me.myformats_Font, 1, i) = "Font"
            myformats(Me.myformats_Size, 1, i) = "Size"
            myformats(Me.myformats_Bold, 1, i) = "Bold"
            myformats(Me.myformats_Italic, 1, i) = "Italic"
            myformats(Me.myformats_Strikeout, 1, i) = "Strikeout"
            myformats(Me.myformats_Underline, 1, i) = "Underline"
            myformats(Me.myformats_ForeColor, 1, i) = "ForeColor"


            myformats(Me.myformats_Von, 1, i) = f(Me.myformats_Von)
            myformats(Me.myformats_BIS, 1, i) = f(Me.myformats_BIS)
            myformats(Me.myformats_Bcolor, 1, i) = f(Me.myformats_Bcolor)
            myformats(Me.myformats_Font, 1, i) = f(Me.myformats_Font)
            myformats(Me.myformats_Size, 1, i) = f(Me.myformats_Size)
            myformats(Me.myformats_Bold, 1, i) = f(Me.myformats_Bold)
            myformats(Me.myformats_Italic, 1, i) = f(Me.myformats_Italic)
            myformats(Me.myformats_Strikeout, 1, i) = f(Me.myformats_Strikeout)
            myformats(Me.myformats_Underline, 1, i) = f(Me.myformats_Underline)
            myformats(Me.myformats_ForeColor, 1, i) = f(Me.myformats_ForeColor)

            ' The back color field is parsed with CInt as a signed ARGB integer. A non-numeric
            ' field throws here, and getf has no handler of its own.
            myBackcolors(i) = System.Drawing.Color.FromArgb(CInt(myformats(Me.myformats_Bcolor, 1, i)))

            ' CInt(True) is -1, which has every bit set, and CInt(False) is 0. So FontStyle.Bold
            ' And -1 keeps Bold, and Bold And 0 drops it. Each line ORs in one style only when its
            ' field upper-cases to "TRUE". For example, fields False|True|False|True give Italic
            ' Or Underline.
            Dim fontStyle As Drawing.FontStyle = Nothing
            fontStyle = (fontStyle Or (System.Drawing.FontStyle.Bold And CInt(myformats(Me.myformats_Bold, 1, i).ToUpper() = "TRUE")))
            fontStyle = (fontStyle Or (System.Drawing.FontStyle.Italic And CInt(myformats(Me.myformats_Italic, 1, i).ToUpper() = "TRUE")))
            fontStyle = (fontStyle Or (System.Drawing.FontStyle.Strikeout And CInt(myformats(Me.myformats_Strikeout, 1, i).ToUpper() = "TRUE")))
            fontStyle = (fontStyle Or (System.Drawing.FontStyle.Underline And CInt(myformats(Me.myformats_Underline, 1, i).ToUpper() = "TRUE")))

            ' The size text is converted with CType under the current culture, which Form1_Load
            ' sets to en-GB, so a size such as "8.5" is read with a dot as the decimal separator.
            Dim newFont1 As New Drawing.Font(myformats(Me.myformats_Font, 1, i), CType(myformats(Me.myformats_Size, 1, i), Single), fontStyle)
            myfonts(1, i) = newFont1
        Else
            ' Only the flag is set for a missing slot. The other fields and the font of slot 1
            ' keep their earlier values.
            myformats(0, 1, i) = "FALSE"
        End If

        ' Slots 2, 3 and 4 repeat the slot 1 steps, using the "_2", "_3" and "_4" key suffixes and
        ' the second array index 2, 3 and 4.
        key = Me.myHeaders(i) & "_2"
        result = Dialog1.Formatexist(key)
        If result = True Then
            myformats(0, 2, i) = "TRUE"
            nr = Dialog1.NrFormat(key)
            inhalt = Dialog1.ff1.Get_Line(nr + 1)
            f = Split(inhalt, "|")
            myformats(Me.myformats_Von, 2, i) = "Von"
            myformats(Me.myformats_BIS, 2, i) = "BIS"
            myformats(Me.myformats_Bcolor, 2, i) = "Bcolor"
            myformats(Me.myformats_Font, 2, i) = "Font"
            myformats(Me.myformats_Size, 2, i) = "Size"
            myformats(Me.myformats_Bold, 2, i) = "Bold"
            myformats(Me.myformats_Italic, 2, i) = "Italic"
            myformats(Me.myformats_Strikeout, 2, i) = "Strikeout"
            myformats(Me.myformats_Underline, 2, i) = "Underline"
            myformats(Me.myformats_ForeColor, 2, i) = "ForeColor"

            myformats(Me.myformats_Von, 2, i) = f(Me.myformats_Von)
            myformats(Me.myformats_BIS, 2, i) = f(Me.myformats_BIS)
            myformats(Me.myformats_Bcolor, 2, i) = f(Me.myformats_Bcolor)
            myformats(Me.myformats_Font, 2, i) = f(Me.myformats_Font)
            myformats(Me.myformats_Size, 2, i) = f(Me.myformats_Size)
            myformats(Me.myformats_Bold, 2, i) = f(Me.myformats_Bold)
            myformats(Me.myformats_Italic, 2, i) = f(Me.myformats_Italic)
            myformats(Me.myformats_Strikeout, 2, i) = f(Me.myformats_Strikeout)
            myformats(Me.myformats_Underline, 2, i) = f(Me.myformats_Underline)
            myformats(Me.myformats_ForeColor, 2, i) = f(Me.myformats_ForeColor)
            ' Overwrites any back color that slot 1 set for the same column.
            myBackcolors(i) = Drawing.Color.FromArgb(CInt(myformats(Me.myformats_Bcolor, 2, i)))

            Dim fontStyle As Drawing.FontStyle = Nothing
            fontStyle = (fontStyle Or (System.Drawing.FontStyle.Bold And CInt(myformats(Me.myformats_Bold, 2, i).ToUpper() = "TRUE")))
            fontStyle = (fontStyle Or (System.Drawing.FontStyle.Italic And CInt(myformats(Me.myformats_Italic, 2, i).ToUpper() = "TRUE")))
            fontStyle = (fontStyle Or (System.Drawing.FontStyle.Strikeout And CInt(myformats(Me.myformats_Strikeout, 2, i).ToUpper() = "TRUE")))
            fontStyle = (fontStyle Or (System.Drawing.FontStyle.Underline And CInt(myformats(Me.myformats_Underline, 2, i).ToUpper() = "TRUE")))

            Dim newFont2 As New Drawing.Font(myformats(Me.myformats_Font, 2, i), CType(myformats(Me.myformats_Size, 2, i), Single), fontStyle)
            myfonts(2, i) = newFont2
        Else
            myformats(0, 2, i) = "FALSE"
        End If

        key = Me.myHeaders(i) & "_3"
        result = Dialog1.Formatexist(key)
        If result = True Then
            myformats(0, 3, i) = "TRUE"
            nr = Dialog1.NrFormat(key)
            inhalt = Dialog1.ff1.Get_Line(nr + 1)
            f = Split(inhalt, "|")
            myformats(Me.myformats_Von, 3, i) = "Von"
            myformats(Me.myformats_BIS, 3, i) = "BIS"
            myformats(Me.myformats_Bcolor, 3, i) = "Bcolor"
            myformats(Me.myformats_Font, 3, i) = "Font"
            myformats(Me.myformats_Size, 3, i) = "Size"
            myformats(Me.myformats_Bold, 3, i) = "Bold"
            myformats(Me.myformats_Italic, 3, i) = "Italic"
            myformats(Me.myformats_Strikeout, 3, i) = "Strikeout"
            myformats(Me.myformats_Underline, 3, i) = "Underline"
            myformats(Me.myformats_ForeColor, 3, i) = "ForeColor"

            myformats(Me.myformats_Von, 3, i) = f(Me.myformats_Von)
            myformats(Me.myformats_BIS, 3, i) = f(Me.myformats_BIS)
            myformats(Me.myformats_Bcolor, 3, i) = f(Me.myformats_Bcolor)
            myformats(Me.myformats_Font, 3, i) = f(Me.myformats_Font)
            myformats(Me.myformats_Size, 3, i) = f(Me.myformats_Size)
            myformats(Me.myformats_Bold, 3, i) = f(Me.myformats_Bold)
            myformats(Me.myformats_Italic, 3, i) = f(Me.myformats_Italic)
            myformats(Me.myformats_Strikeout, 3, i) = f(Me.myformats_Strikeout)
            myformats(Me.myformats_Underline, 3, i) = f(Me.myformats_Underline)
            myformats(Me.myformats_ForeColor, 3, i) = f(Me.myformats_ForeColor)
            myBackcolors(i) = Drawing.Color.FromArgb(CInt(myformats(Me.myformats_Bcolor, 3, i)))

            Dim fontStyle As Drawing.FontStyle = Nothing
            fontStyle = (fontStyle Or (System.Drawing.FontStyle.Bold And CInt(myformats(Me.myformats_Bold, 3, i).ToUpper() = "TRUE")))
            fontStyle = (fontStyle Or (System.Drawing.FontStyle.Italic And CInt(myformats(Me.myformats_Italic, 3, i).ToUpper() = "TRUE")))
            fontStyle = (fontStyle Or (System.Drawing.FontStyle.Strikeout And CInt(myformats(Me.myformats_Strikeout, 3, i).ToUpper() = "TRUE")))
            fontStyle = (fontStyle Or (System.Drawing.FontStyle.Underline And CInt(myformats(Me.myformats_Underline, 3, i).ToUpper() = "TRUE")))

            Dim newFont3 As New Drawing.Font(myformats(Me.myformats_Font, 3, i), CType(myformats(Me.myformats_Size, 3, i), Single), fontStyle)
            myfonts(3, i) = newFont3
        Else
            myformats(0, 3, i) = "FALSE"
        End If

        key = Me.myHeaders(i) & "_4"
        result = Dialog1.Formatexist(key)
        If result = True Then
            myformats(0, 4, i) = "TRUE"
            nr = Dialog1.NrFormat(key)
            inhalt = Dialog1.ff1.Get_Line(nr + 1)
            f = Split(inhalt, "|")
            myformats(Me.myformats_Von, 4, i) = "Von"
            myformats(Me.myformats_BIS, 4, i) = "BIS"
            myformats(Me.myformats_Bcolor, 4, i) = "Bcolor"
            myformats(Me.myformats_Font, 4, i) = "Font"
            myformats(Me.myformats_Size, 4, i) = "Size"
            myformats(Me.myformats_Bold, 4, i) = "Bold"
            myformats(Me.myformats_Italic, 4, i) = "Italic"
            myformats(Me.myformats_Strikeout, 4, i) = "Strikeout"
            myformats(Me.myformats_Underline, 4, i) = "Underline"
            myformats(Me.myformats_ForeColor, 4, i) = "ForeColor"

            myformats(Me.myformats_Von, 4, i) = f(Me.myformats_Von)
            myformats(Me.myformats_BIS, 4, i) = f(Me.myformats_BIS)
            myformats(Me.myformats_Bcolor, 4, i) = f(Me.myformats_Bcolor)
            myformats(Me.myformats_Font, 4, i) = f(Me.myformats_Font)
            myformats(Me.myformats_Size, 4, i) = f(Me.myformats_Size)
            myformats(Me.myformats_Bold, 4, i) = f(Me.myformats_Bold)
            myformats(Me.myformats_Italic, 4, i) = f(Me.myformats_Italic)
            myformats(Me.myformats_Strikeout, 4, i) = f(Me.myformats_Strikeout)
            myformats(Me.myformats_Underline, 4, i) = f(Me.myformats_Underline)
            myformats(Me.myformats_ForeColor, 4, i) = f(Me.myformats_ForeColor)

            myBackcolors(i) = Drawing.Color.FromArgb(CInt(myformats(Me.myformats_Bcolor, 4, i)))

            Dim fontStyle As Drawing.FontStyle = Nothing
            fontStyle = (fontStyle Or (System.Drawing.FontStyle.Bold And CInt(myformats(Me.myformats_Bold, 4, i).ToUpper() = "TRUE")))
            fontStyle = (fontStyle Or (System.Drawing.FontStyle.Italic And CInt(myformats(Me.myformats_Italic, 4, i).ToUpper() = "TRUE")))
            fontStyle = (fontStyle Or (System.Drawing.FontStyle.Strikeout And CInt(myformats(Me.myformats_Strikeout, 4, i).ToUpper() = "TRUE")))
            fontStyle = (fontStyle Or (System.Drawing.FontStyle.Underline And CInt(myformats(Me.myformats_Underline, 4, i).ToUpper() = "TRUE")))

            Dim newFont4 As New Drawing.Font(myformats(Me.myformats_Font, 4, i), CType(myformats(Me.myformats_Size, 4, i), Single), fontStyle)
            myfonts(4, i) = newFont4
        Else
            myformats(0, 4, i) = "FALSE"
        End If


    End Sub

    ''' <summary>
    ''' Maps the delimiter radio buttons to the Format value for schema.ini. When none is checked,
    ''' it falls back to semicolon, the same as when rdbSemicolon is checked.
    ''' </summary>
    Private Sub Format()
        Try
            If rdbSemicolon.Checked Then
                Me.strFormat = "Delimited(;)"


            ElseIf rdbTab.Checked Then
                Me.strFormat = "TabDelimited"

            ElseIf rdbSeparatorOther.Checked Then
                ' The text box is inserted as typed, so an empty box gives "Delimited()" and
                ' several characters are passed through unchanged.
                Me.strFormat = "Delimited(" & txtSeparatorOtherChar.Text & ")"


            Else
                Me.strFormat = "Delimited(;)"


            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Format")
            lf.WriteLog("Error - Format " & ex.Message, 1)
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Maps the character-set radio buttons to the CharacterSet value for schema.ini. When none is
    ''' checked, ANSI is used.
    ''' </summary>
    Private Sub Encoding()
        Try
            If rdbAnsi.Checked Then
                Me.strEncoding = "ANSI"


            ElseIf rdbUnicode.Checked Then
                Me.strEncoding = "Unicode"

            ElseIf rdbOEM.Checked Then
                Me.strEncoding = "OEM"


            Else
                Me.strEncoding = "ANSI"


            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Encoding")
            lf.WriteLog("Error - Encoding " & ex.Message, 1)
        Finally

        End Try

    End Sub

 
    ''' <summary>
    ''' Reads strFormat and strEncoding, so Format and Encoding must run first for the section to
    ''' show the current radio choices.
    ''' </summary>
    Private Sub writeSchema()
        Try

            ' FileMode.Append creates schema.ini if it is missing and otherwise adds to its end.
            ' Each call adds another section, even for a file name that already has one.
            Dim fs As New System.IO.FileStream(Me.dirCSV + "\schema.ini", System.IO.FileMode.Append, System.IO.FileAccess.Write)
            Dim sw As New System.IO.StreamWriter(fs)

            ' The text driver matches a schema.ini section to a file in the same folder by its
            ' bare file name. That is why fileNameCSV is used here, not the full path.
            sw.WriteLine("[" & Me.fileNameCSV & "]")
            ' Boolean.ToString gives "True" or "False".
            sw.WriteLine("ColNameHeader=" & Me.chkFirstRowColumnNames.Checked.ToString())
            sw.WriteLine("Format=" & Me.strFormat)
            sw.WriteLine("MaxScanRows=25")
            sw.WriteLine("CharacterSet=" & Me.strEncoding)
            ' These three values are copied as returned by ir.Eintrag for the given keys, with no
            ' checking.
            sw.WriteLine("DecimalSymbol=" & ir.Eintrag("CSV_DecimalSymbol", 1))
            sw.WriteLine("DateTimeFormat=" & ir.Eintrag("CSV_DateTimeFormat", 1))
            sw.WriteLine("NumberDigits=" & ir.Eintrag("CSV_NumberDigits", 1))

            sw.Close()
            fs.Close()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "writeSchema")
            lf.WriteLog("Error - writeSChema " & ex.Message, 1)
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Runs on every edit of the text box. dirCSV and fileNameCSV always follow it, and writeSchema
    ''' relies on both.
    ''' </summary>
    Private Sub txtFileToImport_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFileToImport.TextChanged

        Me.fileCSV = Me.txtFileToImport.Text
        Try
            ' If the text is not a valid path, GetFileInfo throws and the empty Catch keeps the
            ' previous dirCSV and fileNameCSV, while fileCSV already holds the new text.
            Me.dirCSV = My.Computer.FileSystem.GetFileInfo(Me.fileCSV).DirectoryName
            Me.fileNameCSV = My.Computer.FileSystem.GetFileInfo(Me.fileCSV).Name
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Deletes the file at Printfile when the form is disposed, but only if it exists.
    ''' </summary>
    Private Sub Form1_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If My.Computer.FileSystem.FileExists(Printfile) Then
            My.Computer.FileSystem.DeleteFile(Printfile)
        End If
    End Sub


    ''' <summary>
    ''' Fixes the culture, splits the command-line arguments, applies the ir.Eintrag settings to the
    ''' controls and creates a default format file if none exists. It then colors the filter grid
    ''' and checks for the history file.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ''---------------------------------------------------------------------------------------------------------------------------------
        ''" Zurücksetzen der Spracheinstellungen von Visual Basic
        ''---------------------------------------------------------------------------------------------------------------------------------
        Dim currentCultureInfo As New CultureInfo("en-GB")
        ' Setting the thread culture and the My.Application culture to en-GB makes later
        ' string-to-number conversions, such as CInt, CType(..., Single) and CStr, use en-GB rules
        ' whatever the machine's settings are.
        Thread.CurrentThread.CurrentCulture = currentCultureInfo
        Thread.CurrentThread.CurrentUICulture = currentCultureInfo

        My.Application.ChangeUICulture("en-GB")
        My.Application.ChangeCulture("en-GB")

        Me.lf.Set_Disable_Date(False)

        Dim i As Integer

        ' Row 0 of MyArgs holds the raw argument, row 1 the text before the first ":" and row 2
        ' the text after it. With no arguments the second dimension is empty and the loop below
        ' does not run.
        Me.MyArgs = New String(2, My.Application.CommandLineArgs.Count - 1) {}


        AddMyScrollEventHandlers()


        For i = 0 To My.Application.CommandLineArgs.Count - 1
            Me.MyArgs(0, i) = My.Application.CommandLineArgs(i)
            ' Every argument needs a ":" and a name of at least two characters. Otherwise
            ' Substring throws, and the argument is skipped.
            Try
                ' For example, "User:abc" gives the name "User" and the value "abc". The value
                ' keeps any later ":" characters, because only the first one splits.
                Me.MyArgs(1, i) = MyArgs(0, i).Substring(0, MyArgs(0, i).IndexOf(":"))
                Me.MyArgs(2, i) = MyArgs(0, i).Substring(MyArgs(0, i).IndexOf(":") + 1)
                ' Only the first two letters of the name count, case-insensitively, so "US",
                ' "user" and "USERNAME" all set myUser. Names that start with anything other than
                ' US or PW are ignored.
                Select Case Me.MyArgs(1, i).ToUpper.Substring(0, 2)
                    Case "US"            ' User
                        Me.myUser = Me.MyArgs(2, i)
                    Case "PW"            ' Passwort
                        Me.mypw = Me.MyArgs(2, i)
                End Select
            Catch ex As Exception
            End Try
        Next i
        ''------------------------------------------------------------------------------------------------------------
        ''     Die Einstellungen vom LogFileReader
        ''------------------------------------------------------------------------------------------------------------
        Try
            ' Menue(True/False) -----------------------------------------------------
            Me.MenuStrip1.Visible = IIf(ir.Eintrag("Menue_Visible", 1).ToString().ToUpper = "TRUE", True, False)

            ' Button(True/False) ----------------------------------------------------
            Me.ToolStrip1.Visible = IIf(ir.Eintrag("Button_Visible", 1).ToString().ToUpper = "TRUE", True, False)

            'CSV_Delimeter (Semikolon / Tab)-----------------------------------------
            rdbSemicolon.Checked = IIf(ir.Eintrag("CSV_Delimeter", 1) = "SEMICOLON", True, False)
            ' These comparisons are case-sensitive. A value such as "Tab" checks no button, and
            ' Format then falls back to semicolon.
            rdbTab.Checked = IIf(ir.Eintrag("CSV_Delimeter", 1) = "TAB", True, False)
            rdbSeparatorOther.Checked = IIf(ir.Eintrag("CSV_Delimeter", 1) = "OTHER", True, False)
            txtSeparatorOtherChar.Text = ir.Eintrag("CSV_Delimeter", 2)

            ' CSV_FirstRowColumnNames (True/False) ---------------------------------
            chkFirstRowColumnNames.Checked = IIf(ir.Eintrag("CSV_FirstRowColumnNames", 1) = "TRUE", True, False)

            '   set the  "CSV_CharacterSet = OEM/ANSI/UNICODE"
            rdbAnsi.Checked = IIf(ir.Eintrag("CSV_CharacterSet", 1) = "ANSI", True, False)
            ' As with the delimiter, a character set in any case other than upper case checks no
            ' button, and Encoding then falls back to ANSI.
            rdbUnicode.Checked = IIf(ir.Eintrag("CSV_CharacterSet", 1) = "UNICODE", True, False)
            rdbOEM.Checked = IIf(ir.Eintrag("CSV_CharacterSet", 1) = "OEM", True, False)

            ' Setting Text raises txtFileToImport_TextChanged, which fills fileCSV, dirCSV and
            ' fileNameCSV from this value.
            txtFileToImport.Text = ir.Eintrag("LOGFileName", 1)

            ' An exception in any of the steps above skips the rest of this block, including
            ' load_ip_box, and is only shown and written through lf.WriteLog.
            Call load_ip_box()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Load LogFileReader")
            lf.WriteLog("ERROR - Load LogFileReader " & ex.Message, 1)
        End Try

        ' A missing format file is created with a header line and four default rows.
        If Not My.Computer.FileSystem.FileExists(Form1.FormatFileNAme) Then

            Dialog1.ff1.Set_Disable_Date(True)
            Dialog1.ff1.WriteLog("# Formatfile ", 1)
            ' Each row has the fields name|Von|BIS|back
            ' color|font|size|Bold|Italic|Strikeout|Underline|fore color|, and the colors are
            ' signed ARGB integers.
            Dialog1.ff1.WriteLog("FirstRow|||-1|Microsoft Sans Serif|8|False|False|False|False|-16777216|", 1)
            Dialog1.ff1.WriteLog("SecondRow|||-1907998|Microsoft Sans Serif|8|False|False|False|False|-16777216|", 1)
            Dialog1.ff1.WriteLog("----------------|||-16777216|Microsoft Sans Serif|8|False|False|False|False|-16777216|", 1)
            Dialog1.ff1.WriteLog("FilterRow|||-77|Microsoft Sans Serif|8|False|False|False|False|-16777216|", 1)
        End If

        Dim f() As String
        Dim BackCols As System.Drawing.Color
        Try
            ' Field 3 of the FilterRow format, the back color, is split out and parsed. A missing
            ' row, a short line or a non-numeric value falls back to White.
            f = Split(Dialog1.GetFormat("FilterRow"), "|")
            BackCols = System.Drawing.Color.FromArgb(CInt(f(3)))
        Catch ex As Exception
            BackCols = System.Drawing.Color.FromName("White")
        End Try
        Me.dataGridView_Filter.DefaultCellStyle.BackColor = BackCols
        ' histfile.WriteLog is called only when the history file does not exist.
        If Not My.Computer.FileSystem.FileExists(Form1.History_file) Then
            Me.histfile.WriteLog("", 1)
        End If

    End Sub

    Private Sub Form1_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseHover
        Cursor.Show()

    End Sub
    Private Sub Form1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        Call MyResize()

    End Sub
    ''' <summary>
    ''' Lays the two grids out at the same left edge and width, with the filter grid directly above
    ''' the preview grid. For example, a form 1000 wide gives both grids Left 18 and Width 962.
    ''' </summary>
    Public Sub MyResize()
        Dim i As Integer
        Try
            DataGridView_preView.Left = 18
            DataGridView_preView.Width = Me.Width - 38
            'DataGridView_Filter On resize
            DataGridView_Filter.Left = 18
            DataGridView_Filter.Width = Me.Width - 38
            ' The filter grid is exactly one header plus one row tall, which matches build_where
            ' reading only row 0.
            DataGridView_Filter.Height = DataGridView_Filter.ColumnHeadersHeight + DataGridView_Filter.RowTemplate.Height
            DataGridView_preView.Top = DataGridView_Filter.Top + DataGridView_Filter.Height
            ' The preview grid takes the rest of the height, minus 35 and the status strip's
            ' height.
            DataGridView_preView.Height = Me.Height - DataGridView_Filter.Top - DataGridView_Filter.Height - 35 - StatusStrip1.Height

            StatusStrip1.Visible = True

            ' Column widths are copied by index from the preview grid to the filter grid, so the
            ' filter grid needs a column for each preview column. Otherwise the indexing throws
            ' and is reported by the Catch below.
            For i = 0 To Me.DataGridView_preView.Columns.Count - 1
                DataGridView_Filter.Columns(i).Width = DataGridView_preView.Columns(i).Width
            Next

            ' The two grids share one horizontal offset, so the filter cells stay above the
            ' matching preview columns.
            DataGridView_preView.HorizontalScrollingOffset = DataGridView_Filter.HorizontalScrollingOffset

            IPBox.Left = DataGridView_Filter.Left
            Label2.Left = DataGridView_Filter.Left


        Catch ex As Exception
            MessageBox.Show(ex.Message, "Resize LogFileReader")
            lf.WriteLog("ERROR - MyResize " & ex.Message, 1)
        End Try

    End Sub

    ''' <summary>
    ''' Builds a condition from row 0 of the filter grid, one AND term for each non-empty cell,
    ''' keyed by that column's header text.
    ''' </summary>
    Private Function build_where() As String

        ' Starting from the always-true "(1 = 1)" lets every term begin with " AND " and leaves an
        ' empty filter matching all rows. On an exception, the terms added so far are returned.
        Dim result As String = "(1 = 1)"
        Dim fstr As String
        Dim iscontains As Boolean
        Dim i As Integer
        Dim tmp As String
        Dim strArray(4) As String
        Try
            For i = 0 To Me.dataGridView_Filter.Columns.Count - 1
                If Not (Me.dataGridView_Filter.Item(i, 0).Value Is Nothing) Then
                    If Me.dataGridView_Filter.Item(i, 0).Value.ToString.Length > 0 Then
                        fstr = " AND ([" & Me.dataGridView_Filter.Columns(i).HeaderCell.Value.ToString & "] "
                        ' Checks the raw cell text for a "%" or a "*", which becomes "%" below.
                        iscontains = (Me.dataGridView_Filter.Item(i, 0).Value.ToString.IndexOfAny({"%"c, "*"c}) > -1)
                        ' A first character of ">" or "<" makes a comparison. The text after the
                        ' sign, together with the column index, is passed to b_type to build the
                        ' operand. Any other first character makes a like pattern.
                        tmp = Me.dataGridView_Filter.Item(i, 0).Value.ToString.Substring(0, 1)
                        Select Case tmp
                            Case ">"
                                fstr = fstr & " >" & Me.b_type(i, Me.dataGridView_Filter.Item(i, 0).Value.ToString.Substring(1)) & ") "
                            Case "<"
                                fstr = fstr & " <" & Me.b_type(i, Me.dataGridView_Filter.Item(i, 0).Value.ToString.Substring(1)) & ") "
                            Case Else
                                fstr = " AND ([" & Me.dataGridView_Filter.Columns(i).HeaderCell.Value.ToString & "] "
                                strArray(0) = fstr
                                strArray(1) = " like '"
                                ' Quotes are doubled, "*" becomes "%", "?" becomes "_", and the
                                ' pattern is upper-cased. For example, "err*" gives [Col] like
                                ' 'ERR%'.
                                strArray(2) = _
                                    Replace( _
                                        Replace( _
                                            Replace(Me.dataGridView_Filter.Item(i, 0).Value.ToString, "'", "''", 1, -1, _
                                                    vbBinaryCompare), "*", "%", 1, -1, _
                                                vbBinaryCompare), "?", "_", 1, -1, vbBinaryCompare).ToUpper()
                                ' A "?" is not counted by the wildcard check, so "a?c" still gets
                                ' a trailing "%" and becomes like 'A_C%'. In the same way, "5"
                                ' gives " AND ([Col]  like '5%') ".
                                strArray(3) = Me.getlike(iscontains)
                                strArray(4) = "') "
                                fstr = String.Concat(strArray)

                        End Select
                        ' The ">" and "<" terms ignore iscontains, so wildcards in them are passed
                        ' to b_type unchanged.
                        result = result & fstr
                    End If
                End If
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Build Where")
            lf.WriteLog("ERROR - build_where " & ex.Message, 1)
        End Try
        Return result

    End Function

    ''' <summary>
    ''' When the pattern holds no "%" or "*" (per the check above), a trailing "%" is appended,
    ''' making the filter a prefix match. For example, "warn" gives like 'WARN%'.
    ''' </summary>
    Public Function getlike(ByVal b As Boolean) As String
        ' Only False, meaning no wildcard in the cell, produces a "%". True produces an empty
        ' string and leaves the pattern as typed.
        If b = False Then
            getlike = "%"
        Else
            getlike = ""
        End If

    End Function


End Class
