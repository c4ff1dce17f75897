Option Strict Off
Option Explicit On
''' <summary>
''' Sucht eine Datei (ohne Groß-/Kleinschreibung) im Startverzeichnis, auf Wunsch mit
''' Unterverzeichnissen und nur bis zum ersten Fund. Die Funde stehen in Files.
''' </summary>
Public Class FileSearch
	Public Files As New List(Of String)

	Public Sub New(ByVal fileName As String, ByVal startDir As String, ByVal subDirs As Boolean, ByVal firstOnly As Boolean)
		search(fileName, startDir, subDirs, firstOnly)
		trcMsg("FileSearch(" & fileName & ", " & startDir & "): " & Files.Count)
	End Sub

	Private Sub search(ByVal fileName As String, ByVal dir As String, ByVal subDirs As Boolean, ByVal firstOnly As Boolean)
		Dim f As String
		If Not System.IO.Directory.Exists(dir) Then Exit Sub
		Try
			For Each f In System.IO.Directory.GetFiles(dir)
				If String.Compare(System.IO.Path.GetFileName(f), fileName, True) = 0 Then
					Files.Add(f)
					If firstOnly Then Exit Sub
				End If
			Next
			If subDirs Then
				For Each f In System.IO.Directory.GetDirectories(dir)
					search(fileName, f, subDirs, firstOnly)
					If firstOnly And Files.Count > 0 Then Exit Sub
				Next
			End If
		Catch ex As Exception
			trcMsg("FileSearch: " & ex.Message)
		End Try
	End Sub
End Class
