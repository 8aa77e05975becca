Imports System.IO
Public Class TM_Logfile
	''' <summary>
	''' Default file name; the parameterless constructor prefixes the application directory, while
	''' the string constructor ignores this value.
	''' </summary>
	Private LOG_FILE_NAME As String = My.Application.Info.AssemblyName & "_LOG.txt"
	''' <summary>
	''' The error log name never gets a directory prefix, so it resolves against the process's
	''' current directory.
	''' </summary>
	Private LOG_INTERN_ERR_FILE_NAME As String = My.Application.Info.AssemblyName & "_LOG_ERR.txt"
	Private LOG_File_PATH As String = My.Application.Info.DirectoryPath
	Private LOG_Zeilen As Integer = 0
	''' <summary>
	''' A message is written only when its level is less than or equal to this value. With the
	''' default of 5, levels 1 to 5 are written.
	''' </summary>
	Private master_log_level As Int16 = 5
	Private LOGDFORMAT As String = "yyyy-MM-dd HH:mm:ss   "
	''' <summary>
	''' Timestamps are off by default. Until this is set to False, lines are written without a date.
	''' </summary>
	Private Disable_Date As Boolean = True
	Private Shared enc_ASC As System.Text.Encoding = System.Text.Encoding.ASCII
	Private Shared enc_ISO As System.Text.Encoding = System.Text.Encoding.GetEncoding(1252)
	Private Shared enc_UTF8 As System.Text.Encoding = System.Text.Encoding.UTF8
	Private Shared enc_UNI As System.Text.Encoding = System.Text.Encoding.Unicode
	'' Weitere Komponentencodierer für andere Sprachen und Zeichensätze


	Public Sub Set_Disable_Date(ByVal Disable As Boolean)
		Disable_Date = Disable
	End Sub
	Public Sub Set_Master_Level(ByVal masterloglevel As Int16)
		master_log_level = masterloglevel
	End Sub
	''' <summary>
	''' Caps the file length. Zero or a negative value disables trimming.
	''' </summary>
	Public Sub Set_LOG_Zeilen(ByVal logzeilen As Integer)
		LOG_Zeilen = logzeilen
	End Sub
	Public Sub Set_Logdate_Format_String(ByVal Format_String As String)
		LOGDFORMAT = Format_String
	End Sub

	''' <summary>
	''' Every read and write here uses code page 1252, so the file must be read back with the same
	''' encoding.
	''' </summary>
	Private Sub Priv_WriteLog(ByVal Logtext As String, ByVal Logname As String)
		Dim strings() As String
		Dim logdatum As String = ""


		Dim file As System.IO.StreamWriter
		' The file is created empty first so that ReadAllLines below cannot fail on a missing
		' file.
		If Not (System.IO.File.Exists(Logname)) Then
			' Datei anlegen, wenn nicht vorhanden
			file = System.IO.File.CreateText(Logname)
			Using (file)
				file.Close()
			End Using
		End If
		If Disable_Date Then
			logdatum = ""
		Else
			' The format string is trimmed, and exactly one space is then appended before the
			' text.
			logdatum = Format(Date.Now, LOGDFORMAT.Trim()) & " "
		End If
		logdatum = logdatum & Logtext
		strings = System.IO.File.ReadAllLines(Logname, enc_ISO)
		If (UBound(strings) + 1 > LOG_Zeilen - 1) And LOG_Zeilen > 0 Then
			Array.Reverse(strings, 0, UBound(strings) + 1)
			Array.Resize(strings, LOG_Zeilen - 1)
			Array.Reverse(strings)
			System.IO.File.WriteAllLines(Logname, strings, enc_ISO)
		End If

		file = New System.IO.StreamWriter(Logname, True, enc_ISO)
		Using (file)
			file.WriteLine(logdatum)
			file.Close()
		End Using
		strings = Nothing
	End Sub
	''' <summary>
	''' The name is taken exactly as given, with no directory prefixed as the constructors do.
	''' </summary>
	Public Sub Set_Log_file_name(ByVal New_Log_File_name As String)
		LOG_FILE_NAME = New_Log_File_name
	End Sub
	Public Sub WriteLog(ByVal logtext As String, Optional ByVal log_level As Int16 = 1)
		If (log_level <= master_log_level) Then Priv_WriteLog(logtext, LOG_FILE_NAME)

	End Sub
	Public Sub New(ByVal Logfilename As String)
		LOG_FILE_NAME = LOG_File_PATH & "\" & Logfilename
	End Sub
	Public Sub New()
		LOG_FILE_NAME = LOG_File_PATH & "\" & LOG_FILE_NAME
	End Sub
	''' <summary>
	''' Returns -1 for a missing file, so that case is distinguishable from an existing empty file,
	''' which returns 0.
	''' </summary>
	Public Function Get_Lines() As Integer

		If Not (System.IO.File.Exists(LOG_FILE_NAME)) Then Return -1

		Dim strings() As String = System.IO.File.ReadAllLines(LOG_FILE_NAME, enc_ISO)

		Return UBound(strings) + 1
	End Function
	''' <summary>
	''' Line numbers are 1-based. An out-of-range number or an unreadable file yields "" and an
	''' entry in the error log.
	''' </summary>
	Public Function Get_Line(ByVal Line_Number As Integer) As String
		Dim strings() As String
		Try
			strings = System.IO.File.ReadAllLines(LOG_FILE_NAME, enc_ISO)
			Get_Line = strings(Line_Number - 1)
			strings = Nothing
		Catch
			Get_Line = ""
			WriteERRLog("Get_Line " & Line_Number.ToString & "  " & Err.Description)
		End Try

	End Function
	Public Sub Set_Line(ByVal Line_Number As Integer, ByVal line As String)
		Dim strings() As String
		Try

			strings = System.IO.File.ReadAllLines(LOG_FILE_NAME, enc_ISO)
			strings(Line_Number - 1) = line
			System.IO.File.WriteAllLines(LOG_FILE_NAME, strings, enc_ISO)
		Catch
			WriteERRLog("Set_Line " & Line_Number.ToString & "  " & Err.Description)
		End Try
		strings = Nothing


	End Sub
	Public Sub Delete_Line(ByVal Line_Number As Integer)
		Dim arrLogData() As String

		Try
			arrLogData = System.IO.File.ReadAllLines(LOG_FILE_NAME, enc_ISO)

			For i As Int32 = Line_Number To arrLogData.GetUpperBound(0)
				arrLogData(i - 1) = arrLogData(i)
			Next

			Array.Resize(arrLogData, arrLogData.GetUpperBound(0))

			System.IO.File.WriteAllLines(LOG_FILE_NAME, arrLogData, enc_ISO)
		Catch
			WriteERRLog("Delete_Line " & Line_Number.ToString & "  " & Err.Description)
		End Try

		arrLogData = Nothing

	End Sub
	Public Function Get_LOG_ARRAY() As String()
		Dim strings() As String = {}
		Try
			strings = System.IO.File.ReadAllLines(LOG_FILE_NAME, enc_ISO)
			Get_LOG_ARRAY = strings
		Catch
			Get_LOG_ARRAY = strings

		End Try
		strings = Nothing
	End Function
	Public Sub Set_LOG_ARRAY(ByVal LOG_ARRAY() As String)
		Try
			' Write failures are swallowed without an error log entry.
			System.IO.File.WriteAllLines(LOG_FILE_NAME, LOG_ARRAY, enc_ISO)
		Catch
		End Try
	End Sub
	Private Sub WriteERRLog(ByVal logtext As String)
		Priv_WriteLog(logtext, LOG_INTERN_ERR_FILE_NAME)
	End Sub
End Class
