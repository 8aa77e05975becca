Imports System.IO
Imports DormeVex.My

''' <summary>
''' Checks a first start: the default options, the files the program creates, and the values taken
''' from the command line.
''' </summary>
Public Class StartTest
    <Fact>
    Public Sub MainWindowOpensWithTheSettingsOfTheIniFile()
        UI.Run(Sub()
                   ' Arguments that name no setting are passed over.
                   Dim f = UI.Start("US:tester", "debug", "P:x", "pw:secret")
                   ' UI.Start returns the form the application framework created, and that is the
                   ' same default instance MyProject.Forms.Form1 hands out.
                   Assert.Same(MyProject.Forms.Form1, f)
                   ' Without files from earlier runs, the defaults are semicolon, ANSI, first row
                   ' as column names, a comma as the other separator, and logfile.csv.
                   Assert.True(UI.Ctl(Of RadioButton)(f, "rdbSemicolon").Checked)
                   Assert.False(UI.Ctl(Of RadioButton)(f, "rdbTab").Checked)
                   Assert.True(UI.Ctl(Of RadioButton)(f, "rdbAnsi").Checked)
                   Assert.True(UI.Ctl(Of CheckBox)(f, "chkFirstRowColumnNames").Checked)
                   Assert.Equal(",", UI.Ctl(Of TextBox)(f, "txtSeparatorOtherChar").Text)
                   Assert.Equal("logfile.csv", UI.Ctl(Of TextBox)(f, "txtFileToImport").Text)
                   Assert.True(f.MenuStrip1.Visible)
                   Assert.True(f.ToolStrip1.Visible)
                   Assert.False(f.DruckenToolStripButton.Enabled)
                   ' Start writes the format file with a FirstRow line and creates the history
                   ' file.
                   Assert.Contains("FirstRow|||-1|", File.ReadAllText(Path.Combine(UI.Folder, "DormeVex_Format.txt")))
                   Assert.True(File.Exists(Path.Combine(UI.Folder, "DormeVex_History.txt")))
                   ' The US: and pw: arguments fill private fields, which are read here by
                   ' reflection.
                   Assert.Equal("tester", UI.Field(f, "myUser"))
                   Assert.Equal("secret", UI.Field(f, "mypw"))
               End Sub)
    End Sub
End Class
