Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents label1 As System.Windows.Forms.Label
    Friend WithEvents gpbEncoding As System.Windows.Forms.GroupBox
    Friend WithEvents btnPreview As System.Windows.Forms.Button
    Friend WithEvents gpbSeparator As System.Windows.Forms.GroupBox
    Friend WithEvents Filter As System.Windows.Forms.Label
    Friend WithEvents IPtext As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents IPBox As System.Windows.Forms.ComboBox
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Delete_Logfile As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButtonLoad As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonColumns As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonRefresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ÖffnenToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SpeichernToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents DateiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NeuToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ÖffnenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SpeichernToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents toolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BeendenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HilfeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InhaltToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IndexToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents InfoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PD1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents DruckenToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem

#Region "Count RowS"
#Region "Varialbes declaration"
    Private fileCSV As String
    Private dirCSV As String
    Private fileNevCSV As String
    Private strFormat As String
    Private strEncoding As String
    Private rowCount As Long = 0
#End Region
#End Region
    Public mytypes As String()
    Public mysorts As String()
    Public myHeaders As String()
    ''' <summary>
    ''' VB bounds are upper indexes, so each dimension holds 11 entries (0 to 10). ReDim Preserve
    ''' can only enlarge the last dimension, so it is declared with a bound of 0 for later growth.
    ''' </summary>
    Public myformats(10, 10, 0) As String
    Public issaved As Boolean = True
    ''' <summary>
    ''' These name the field slots 0 to 10 of one format in myformats. A new field needs its own
    ''' index and a larger bound than 10.
    ''' </summary>
    Public Const myformats_Name = 0
    Public Const myformats_Von = 1
    Public Const myformats_BIS = 2
    Public Const myformats_Bcolor = 3
    Public Const myformats_Font = 4
    Public Const myformats_Size = 5
    Public Const myformats_Bold = 6
    Public Const myformats_Italic = 7
    Public Const myformats_Strikeout = 8
    Public Const myformats_Underline = 9

    ''' <summary>
    ''' Both arrays end in a dimension of bound 0 so ReDim Preserve can grow them along that
    ''' trailing index.
    ''' </summary>
    Public myBackcolors(0) As Color
    Public myfonts(10, 0) As Font
    Public OFFS As Integer = 0
    Private lf As New TM_Logfile
    Private ir As New Ini_reader("DormeVex.Ini")
    Private Const History_file As String = "DormeVex_History.txt"
    Private Const FormatFileNAme As String = "DormeVex_Format.txt"
    Private histfile As New TM_Logfile(History_file)
    Private myUser As String = "Brarivik"
    Private mypw As String = "<password>"
    ''' <summary>
    ''' The name is fixed, so each printed report overwrites the previous file in the temp folder.
    ''' </summary>
    Private Printfile As String = My.Computer.FileSystem.CombinePath(My.Computer.FileSystem.SpecialDirectories.Temp, "DormeVex.html")
    ''' <summary>
    ''' This is built from the application folder, so the help document is found regardless of the
    ''' current working directory.
    ''' </summary>
    Private Helpfile As String = My.Computer.FileSystem.CombinePath(My.Application.Info.DirectoryPath, "DormeVex.pdf")
    ''' <summary>
    ''' Upper bounds 2 and 1 give 3 by 2 entries.
    ''' </summary>
    Public MyArgs(2, 1) As String

    ''' <summary>
    ''' Declared Ansi to match ShellExecuteA, so strings passed here are converted to the system
    ''' code page.
    ''' </summary>
    Private Declare Ansi Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hWnd As Long, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Long) As Long
    Private Declare Ansi Function GetDesktopWindow Lib "user32" () As Long

    ''' <summary>
    ''' Field initializers, including the log, history and INI objects, have already run before this
    ''' line. Controls exist only after InitializeComponent returns.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes sure the base form is disposed even if disposing the components throws.
        Try
            ' When disposing is False the call comes from finalization, so managed components must
            ' not be touched. Components is Nothing when the designer created none.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
