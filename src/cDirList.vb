''' <summary>
''' Holds directory entries as cDirItem objects in a VB Collection keyed by file name. Add decodes
''' an attribute bitmask into individual Boolean flags. Items can be fetched by 1-based position or
''' by file name, and For Each enumerates the underlying collection directly.
''' </summary>
Public Class cDirList
	Implements System.Collections.IEnumerable
	'--- collection
	Private mCol As New Collection
	'--- add a directory item
	Public Function Add(ByRef lAttrib As Integer, ByRef dtCreationTime As Date, ByRef dtLastAccessTime As Date, ByRef dtLastWriteTime As Date, ByRef lFileSize As Integer, ByRef sFilename As String) As cDirItem
		Dim myItem As New cDirItem
		With myItem
			' Each flag is the attribute value masked with one bit, and any nonzero result
			' converts to True.
			.Archive = (lAttrib And vbArchive)
			.Compressed = (lAttrib And &H800)
			.Directory = (lAttrib And vbDirectory)
			.Hidden = (lAttrib And vbHidden)
			.Normal = (lAttrib And &H80)
			.Offline = (lAttrib And &H1000)
			.ReadOnly_Renamed = (lAttrib And vbReadOnly)
			.System_Renamed = (lAttrib And vbSystem)
			.Temporary = (lAttrib And &H100)
			.CreationTime = dtCreationTime
			.LastAccessTime = dtLastAccessTime
			.LastWriteTime = dtLastWriteTime
			.FileSize = lFileSize
			.Filename = sFilename
		End With
		' The file name is the key, so adding a name that is already present raises an error from
		' Collection.Add.
		mCol.Add(myItem, sFilename)
		Add = myItem
	End Function
	Public Function Clear()
		If mCol.Count > 0 Then
			Dim i As Integer

			' Items are removed from the end because Collection indexes are 1-based and shift down
			' after each removal.
			For i = mCol.Count To 1 Step -1
				mCol.Remove(i)
			Next i
		End If
	End Function
	'--- a collection item
	Public Function Item(ByRef Index As Object) As cDirItem
		Item = mCol.Item(Index)
	End Function
	'--- number of records
	Public Function Count() As Integer
		Count = mCol.Count
	End Function
	'--- enumerate
	Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
		GetEnumerator = mCol.GetEnumerator
	End Function
End Class
