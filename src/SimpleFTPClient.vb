Imports System.IO
Imports System.Net

''' <summary>
''' A small FTP client on FtpWebRequest. Each call returns a text that starts with "0:" on success,
''' and otherwise the server's code (or the connection's status) and message.
''' </summary>
Public Class SimpleFTPClient
    Public UserName As String = ""
    Public Password As String = ""

    Public Function Download(ByVal localFile As String, ByVal remoteFile As Uri) As String
        Try
            Dim request As FtpWebRequest = CType(WebRequest.Create(remoteFile), FtpWebRequest)
            request.Method = WebRequestMethods.Ftp.DownloadFile
            request.Credentials = New NetworkCredential(UserName, Password)
            request.UseBinary = True
            Using response As FtpWebResponse = CType(request.GetResponse(), FtpWebResponse)
                Using remote As Stream = response.GetResponseStream(), local As FileStream = File.Create(localFile)
                    remote.CopyTo(local)
                End Using
                Return "0: " & response.StatusDescription
            End Using
        Catch ex As WebException
            Return Answer(ex)
        End Try
    End Function

    Public Function FTP_Del(ByVal remoteFile As Uri) As String
        Try
            Dim request As FtpWebRequest = CType(WebRequest.Create(remoteFile), FtpWebRequest)
            request.Method = WebRequestMethods.Ftp.DeleteFile
            request.Credentials = New NetworkCredential(UserName, Password)
            Using response As FtpWebResponse = CType(request.GetResponse(), FtpWebResponse)
                Return "0: " & response.StatusDescription
            End Using
        Catch ex As WebException
            Return Answer(ex)
        End Try
    End Function

    Private Function Answer(ByVal ex As WebException) As String
        ' Only a protocol error carries the server's answer, its code and message.
        If ex.Status <> WebExceptionStatus.ProtocolError Then Return ex.Status.ToString & ": " & ex.Message
        Return CType(ex.Response, FtpWebResponse).StatusDescription.Trim
    End Function
End Class
