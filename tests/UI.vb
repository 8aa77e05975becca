Imports System.Collections.Concurrent
Imports System.Collections.ObjectModel
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports DormeVex.My

''' <summary>
''' Runs every test on one thread, which owns the program's forms, starts the program as its own
''' start does, and answers its modal dialogs from a timer.
''' </summary>
Public Module UI
    Private ReadOnly Work As New BlockingCollection(Of Action)
    Private Worker As Thread
    Private Ticker As Windows.Forms.Timer
    Private Main As DormeVex.Form1
    Private ReadOnly Answered As New List(Of Form)
    ''' <summary>What the tests answer next, in order: each gets the modal form that is shown.</summary>
    Public ReadOnly Answers As New Queue(Of Action(Of Form))
    ''' <summary>The title and text of each dialog answered, in order.</summary>
    Public ReadOnly Seen As New List(Of String)

    Private Const Unexpected As String = "unexpected: "

    Public ReadOnly Folder As String = AppDomain.CurrentDomain.BaseDirectory

    Public Sub Run(ByVal body As Action)
        If Worker Is Nothing Then
            Worker = New Thread(Sub()
                                    For Each a As Action In Work.GetConsumingEnumerable()
                                        a()
                                    Next
                                End Sub)
            Worker.SetApartmentState(ApartmentState.STA)
            Worker.IsBackground = True
            Worker.Start()
        End If
        Dim failure As Exception = Nothing
        Dim done As New ManualResetEventSlim
        Work.Add(Sub()
                     Try
                         If Ticker Is Nothing Then
                             Ticker = New Windows.Forms.Timer With {.Interval = 100}
                             AddHandler Ticker.Tick, AddressOf Answer
                             Ticker.Start()
                         End If
                         Answers.Clear()
                         Seen.Clear()
                         body()
                         Assert.DoesNotContain(Seen, Function(t) t.StartsWith(Unexpected))
                     Catch ex As Exception
                         failure = ex
                     Finally
                         done.Set()
                     End Try
                 End Sub)
        If Not done.Wait(TimeSpan.FromSeconds(90)) Then Throw New TimeoutException("the test hung on a dialog")
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs)
        Dim open As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
        If open Is Nothing OrElse Answered.Contains(open) Then Exit Sub
        ' A dialog is answered once each time it is shown.
        Answered.Add(open)
        AddHandler open.VisibleChanged, Sub(f, a) Answered.Remove(CType(f, Form))
        Dim text As FieldInfo = open.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim mb As DormeVex.MB_msg_box = TryCast(open, DormeVex.MB_msg_box)
        Dim said As String = open.Text & "|" & If(text IsNot Nothing, text.GetValue(open), If(mb IsNot Nothing, mb.MSG.Text, ""))
        Seen.Add(said)
        ' The answer runs from the dialog's own message loop, so that it may open further dialogs.
        Dim reply As Action(Of Form) = If(Answers.Count > 0, Answers.Dequeue(), Nothing)
        open.BeginInvoke(Sub()
                             Try
                                 reply(open)
                             Catch ex As Exception
                                 ' A dialog that no answer fits is closed, so that the test fails instead of hanging.
                                 Seen.Add(Unexpected & said & " " & ex.Message)
                                 open.Close()
                             End Try
                         End Sub)
    End Sub

    ''' <summary>Lets the forms work until the condition holds, five seconds at most.</summary>
    Public Sub Until(ByVal condition As Func(Of Boolean))
        Dim t As Date = Date.Now.AddSeconds(5)
        Do Until condition()
            If Date.Now > t Then Throw New TimeoutException("waited in vain")
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>Clicks the dialog's button of that text.</summary>
    Public Function Click(ByVal caption As String) As Action(Of Form)
        Return Sub(f) Find(Of Button)(f, Function(b) b.Text.Replace("&", "") = caption).PerformClick()
    End Function

    ''' <summary>Types a path into a file dialog and confirms it.</summary>
    Public Function Pick(ByVal path As String) As Action(Of Form)
        Return Sub(f)
                   Find(Of ComboBox)(f, Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = path
                   Find(Of Button)(f, Function(b) b.Text = "Open" OrElse b.Text = "Save").PerformClick()
               End Sub
    End Function

    Public Function Find(Of T As Control)(ByVal parent As Control, ByVal match As Func(Of T, Boolean)) As T
        For Each c As Control In parent.Controls
            Dim hit As T = TryCast(c, T)
            If hit IsNot Nothing AndAlso match(hit) Then Return hit
            hit = Find(c, match)
            If hit IsNot Nothing Then Return hit
        Next
        Return Nothing
    End Function

    ''' <summary>A control of the form by its name.</summary>
    Public Function Ctl(Of T As Control)(ByVal f As Form, ByVal name As String) As T
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function

    Public Function Field(ByVal o As Object, ByVal name As String) As Object
        Return o.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(o)
    End Function

    ''' <summary>
    ''' A new start in the program folder without the files the program writes: the command line
    ''' is set to what a user passes, and My.Application creates and shows the main window.
    ''' </summary>
    Public Function Start(ParamArray args() As String) As DormeVex.Form1
        Close()
        For Each name As String In {"DormeVex_Format.txt", "DormeVex_Format.bak", "DormeVex_Format.def", "DormeVex_History.txt", "DormeVex_LOG.txt", "logfile.csv"}
            File.Delete(Path.Combine(Folder, name))
        Next
        Return Again(args)
    End Function

    ''' <summary>Starts the program again, keeping the files of the last run.</summary>
    Public Function Again(ParamArray args() As String) As DormeVex.Form1
        Close()
        Environment.CurrentDirectory = Folder
        Dim app As Object = MyProject.Application
        GetType(ApplicationServices.ConsoleApplicationBase).GetProperty("InternalCommandLine", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(app, New ReadOnlyCollection(Of String)(args))
        Dim framework As Type = GetType(ApplicationServices.WindowsFormsApplicationBase)
        framework.GetMethod("OnCreateMainForm", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(app, Nothing)
        Main = CType(framework.GetProperty("MainForm", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(app), DormeVex.Form1)
        Main.Show()
        Application.DoEvents()
        Return Main
    End Function

    Private Sub Close()
        If Main IsNot Nothing Then Main.Close()
        MyProject.Forms.Form1 = Nothing
        MyProject.Forms.Dialog1 = Nothing
        MyProject.Forms.MB_msg_box = Nothing
        MyProject.Forms.AboutBox1 = Nothing
        MyProject.Forms.Html_view = Nothing
    End Sub
End Module
