' Loads a semicolon-separated tolerance table into a fixed grid of strings and answers lookups on
' it. Row 0 holds headers, where each column from index 2 on names a size range as "low-up". Each
' row from 1 on holds a group in column 0 and a tool in column 1. getTol joins getRow and getCol
' to pick one cell, so readTolTable must run first.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
<System.Runtime.InteropServices.ProgId("TolTable_NET.TolTable")> Public Class TolTable
	Dim usrTol(,) As String
	
	Public Sub New()
		
		MyBase.New()
		' Indices run 0 to 20 and 0 to 50, so at most 21 lines of 51 fields fit; a larger file
		' raises an error that L0 handles, keeping the rows read so far.
		ReDim usrTol(20, 50)
		
	End Sub
	
	Public Sub readTolTable(ByRef fileName As String)
		On Error GoTo L0
		
		Dim lFields As Object
		Dim liCol As Short
		Dim lstrLine As String
		Dim liRowTT As Short
		
		' Open file
		Dim tsUserTol As Scripting.TextStream = theFileSys.OpenTextFile(fileName, Scripting.IOMode.ForReading, False, Scripting.Tristate.TristateFalse)
		
		' Readfile
		liRowTT = 0
		' Each line fills one grid row in file order; cells past a line's last field keep their
		' earlier value.
		While (Not tsUserTol.AtEndOfStream)
			
			lstrLine = tsUserTol.ReadLine()
			lFields = VB.Split(lstrLine, ";")
			For liCol = 0 To VB.UBound(lFields)
				usrTol(liRowTT, liCol) = CStr(lFields(liCol))
			Next 
			
			liRowTT = liRowTT + 1
		End While 
		tsUserTol.Close()

		trcMsg("readTolTable() end")
		Exit Sub
L0: 
		errMsg(VB.Err, "modTools", "readTolTable")
		If tsUserTol IsNot Nothing Then tsUserTol.Close()
		trcMsg("readTolTable() end")
	End Sub
	
	Public Sub setCombo(ByVal box As System.Windows.Forms.ComboBox) '(lstBoCtSW_GROUP_LIST.Combo)
		' Sets the CB's as combobox
		Dim liRowTT As Short
		' Starting at 1 skips the header row, and empty column-0 cells are left out.
		For liRowTT = 1 To UBound(usrTol, 1)
			If usrTol(liRowTT, 0) <> "" Then
				box.Items.Add(usrTol(liRowTT, 0))
			End If
		Next 
	End Sub
	
	Public Function isUserTol(ByRef tol As String) As Boolean
		Dim liRow As Short
		
		isUserTol = False
		
		' Check if argument is in the Col A
		On Error Resume Next
		' The loop goes on after a hit, so the result is True if any row matches.
		For liRow = 1 To UBound(usrTol, 1)
			If usrTol(liRow, 0) = tol Then
				isUserTol = True
			End If
		Next 
	End Function
	
	Public Sub trc()
		Dim liRow As Short
		Dim liCol As Short
		Dim lstrRow As String
		
		For liRow = 0 To UBound(usrTol, 1)
			lstrRow = ""
			For liCol = 0 To UBound(usrTol, 2)
				lstrRow = lstrRow & usrTol(liRow, liCol) & " "
			Next 
			trcMsg(lstrRow)
		Next 
	End Sub
	
	' Get the column for the requested nennmass
	Private Function getCol(ByRef nennmass As Double) As Short
		On Error GoTo L0
		
		Dim liCol As Short
		Dim lfLow As Double
		Dim lfUp As Double
		
		getCol = -1
		
		' The lower bound is exclusive and the upper inclusive: with header "10-18", a size of 18
		' picks the column and 10 does not. An empty or non-numeric header met before a match
		' raises an error, which L0 turns into -1.
		For liCol = 2 To UBound(usrTol, 2)
			lfLow = CDbl(VB.Split(usrTol(0, liCol), "-")(0))
			lfUp = CDbl(VB.Split(usrTol(0, liCol), "-")(1))
			If lfLow < nennmass And nennmass <= lfUp Then
				getCol = liCol
				Exit For
			End If
		Next 
		Exit Function
L0: 
		errMsg(VB.Err, "modTools", "getCol")
		trcMsg("nennmass: " & nennmass)

		getCol = -1
	End Function
	
	' Get the row for the requested tool
	Private Function getRow(ByRef group As String, ByRef tool As String) As Short
		On Error GoTo L0
		
		Dim liRow As Short
		
		getRow = -1
		
		For liRow = 1 To UBound(usrTol, 1)
			' An empty tool matches the first row of the group, whatever tool that row holds.
			If group = usrTol(liRow, 0) And (tool = usrTol(liRow, 1) Or tool = "") Then
				getRow = liRow
				Exit For
			End If
		Next 
		Exit Function
L0: 
		errMsg(VB.Err, "modTools", "getRow")
		trcMsg("group: " & group & ", tool: " & tool)

		getRow = -1
	End Function
	
	''' <summary>
	''' Returns -1 when the group, tool or size is not in the table, or its cell is empty.
	''' </summary>
	Public Function getTol(ByRef group As String, ByRef tool As String, ByRef nennmass As Double) As Double
		
		getTol = -1
		
		' Check if reqested col or row is available in table
		' If not exit
		If getRow(group, tool) = -1 OrElse getCol(nennmass) = -1 OrElse usrTol(getRow(group, tool), getCol(nennmass)) = "" Then
			Exit Function
		End If
		
		' The cell string is converted to Double implicitly.
		getTol = usrTol(getRow(group, tool), getCol(nennmass))
	End Function
End Class
