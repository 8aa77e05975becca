''' <summary>
''' Plain data record for one file-system entry, holding its attribute flags as separate Booleans,
''' its creation, access and write times, a 32-bit Integer size and its filename.
''' </summary>
Public Class cDirItem
    Public ReadOnly_Renamed As Boolean
    Public Hidden As Boolean
    Public System_Renamed As Boolean
    Public Directory As Boolean
    Public Archive As Boolean
    Public Normal As Boolean
    Public Temporary As Boolean
    Public Compressed As Boolean
    Public Offline As Boolean
    Public CreationTime As Date
    Public LastAccessTime As Date
    Public LastWriteTime As Date
    Public FileSize As Integer
    Public Filename As String

End Class
