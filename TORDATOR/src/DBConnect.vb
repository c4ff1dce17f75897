Option Strict Off
Option Explicit On
''' <summary>
''' Verbindungsangaben der Datenbank (prefDatabase) mit ihrem Typ ('access' oder 'sql').
''' </summary>
Public Class DBConnect
	Private sDataBase As String
	Private sDataBaseType As String

	Public Sub setDataBase(ByVal dbType As String)
		sDataBase = prefDatabase
		sDataBaseType = LCase(dbType)
		trcMsg("Datenbank: " & sDataBase & " (" & sDataBaseType & ")")
	End Sub
End Class
