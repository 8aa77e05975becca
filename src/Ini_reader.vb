Public Class Ini_reader
    Private Datei As String

    ''' <summary>
    ''' The file name is joined to the program folder, so the settings are found whatever the
    ''' current directory is.
    ''' </summary>
    Public Sub New(ByVal Dateiname As String)
        Datei = My.Computer.FileSystem.CombinePath(My.Application.Info.DirectoryPath, Dateiname)
    End Sub

    ''' <summary>
    ''' Returns the n-th value (from 1) of a "Key=value1;value2" line, or "" when the file, the key
    ''' or that value is missing.
    ''' </summary>
    Public Function Eintrag(ByVal Schluessel As String, ByVal n As Integer) As String
        If Not My.Computer.FileSystem.FileExists(Datei) Then Return ""
        For Each Zeile As String In System.IO.File.ReadAllLines(Datei)
            Dim pos As Integer = Zeile.IndexOf("=")
            If pos > 0 AndAlso Zeile.Substring(0, pos).Trim = Schluessel Then
                Dim Werte() As String = Split(Zeile.Substring(pos + 1), ";")
                If n >= 1 AndAlso n <= Werte.Length Then Return Werte(n - 1).Trim
                Return ""
            End If
        Next
        Return ""
    End Function
End Class
