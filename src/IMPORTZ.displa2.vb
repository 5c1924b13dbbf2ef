' Two routines sit in this module. displa2 reports on the recordset field at PRINCIPZ.posit. It
' prints the field's name, its one-based position, a type label picked from the ADO type code and
' its defined size. It then writes the field name, PRINCIPZ.q, the last record's value and a count
' message into Feuille10.Texte1, and keeps the name in champd. CreatePath builds a directory chain
' one level at a time from the drive root and returns -1 on success or 0 on failure, showing the
' busy pointer meanwhile.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic
Partial Module IMPORTZ


    Sub displa2()
        Dim Var, Var2, Var3, Var5 As String
        Dim tchek As Short
        Dim kreen As Short
        ' 7098
        On Error GoTo dodisplay
        drz_cls(101, 0) : drz_cls(103, 0)
        drz_print(101, 0, MESSAGIZ.mess(374, 0) & Space(1) & sele & ", " & champ(sele), 2, 0)
        drz_print(101, 0, MESSAGIZ.mess(377, 0) & requete(PRINCIPZ.g), 0, 0)
        ' The name is kept in Var because it is reused when the text box line is built.
        Var = Feuille10.Adodc1.Recordset.Fields(PRINCIPZ.posit).Name : drz_print(103, 0, Var, 0, 0)
        ' 7100 Procédure de DISPLAY...
        drz_print(101, 0, "position :  ", 1, 0)
        ' posit is zero-based, so posit 0 is shown as position 1.
        drz_print(101, 0, CStr(PRINCIPZ.posit + 1), 0, 0)
        ' 7105
        drz_print(101, 0, "type :  ", 1, 0)
        ' The ADO type code chooses the label below. Several codes share a message: 133 to 135
        ' reuse 434 like code 7, and any code not listed gets message 827.
        tchek = Feuille10.Adodc1.Recordset.Fields(PRINCIPZ.posit).Type
        ' 7107
        Select Case tchek
            Case 0 ' empty
                drz_print(101, 0, MESSAGIZ.mess(821, 0), 2, 0)
            Case 2, 16, 20 ' tinyint, byte, smallint
                drz_print(101, 0, MESSAGIZ.mess(818, 0), 2, 0)
            Case 3 ' Integer
                drz_print(101, 0, MESSAGIZ.mess(818, 0), 2, 0)
            Case 4 ' Real
                drz_print(101, 0, MESSAGIZ.mess(432, 0), 2, 0)
            Case 5 ' double
                drz_print(101, 0, MESSAGIZ.mess(433, 0), 2, 0)
            Case 6 ' money
                drz_print(101, 0, MESSAGIZ.mess(431, 0), 2, 0)
            Case 7 ' datetime
                drz_print(101, 0, MESSAGIZ.mess(434, 0), 2, 0)
            Case 8 ' BStr
                drz_print(101, 0, MESSAGIZ.mess(435, 0), 2, 0)
            Case 10 ' error
                drz_print(101, 0, MESSAGIZ.mess(822, 0), 2, 0)
            Case 11 ' bool
                drz_print(101, 0, MESSAGIZ.mess(427, 0), 2, 0)
            Case 12 ' Variant
                drz_print(101, 0, MESSAGIZ.mess(826, 0), 2, 0)
            Case 14, &H83 ' Deci ou Guid
                drz_print(101, 0, MESSAGIZ.mess(820, 0), 2, 0)
            Case 17, 18, 19, 21 ' byte, word, long(Int), DWord
                drz_print(101, 0, MESSAGIZ.mess(824, 0), 2, 0)
            Case 72  ' Long(int8) etc
                drz_print(101, 0, MESSAGIZ.mess(823, 0), 2, 0)
            Case &H80  ' BINARY ARRAY
                drz_print(101, 0, MESSAGIZ.mess(819, 0), 2, 0)
            Case &H81, &H82 ' char(10)
                drz_print(101, 0, MESSAGIZ.mess(435, 0), 2, 0)
            Case &H84 ' name (7) !! mais char non propres
                drz_print(101, 0, MESSAGIZ.mess(825, 0), 2, 0)
            Case &H85, &H86, &H87  ' char(7) (133,134,135)
                drz_print(101, 0, MESSAGIZ.mess(434, 0), 2, 0)
            Case &HC8, &HC9, &HCA, &HCB ' char(200)
                drz_print(101, 0, MESSAGIZ.mess(435, 0), 2, 0)
            Case &HCC, &HCD ' binaire(204)
                drz_print(101, 0, MESSAGIZ.mess(819, 0), 2, 0)
            Case Else
                drz_print(101, 0, MESSAGIZ.mess(827, 0), 2, 0)
        End Select
        ' 7110
        drz_print(101, 0, MESSAGIZ.mess(437, 0) & Space(1), 1, 0)
        Var2 = Feuille10.Adodc1.Recordset.Fields(PRINCIPZ.posit).DefinedSize
        drz_print(101, 0, Var2, 0, 0)
        ' 7115
        Var3 = MESSAGIZ.mess(438, 0) & numrecip
        ' 7120
        Feuille10.Adodc1.Recordset.MoveLast()
        ' MoveLast runs just before this, so the value shown comes from the last record, and the
        ' recordset stays positioned there after the sub returns.
        Var5 = Feuille10.Adodc1.Recordset.Fields(PRINCIPZ.posit).Value
        Feuille10.Texte1.Text = Var & PRINCIPZ.q & Var5 & Space(5) & Var3
        ' 7130
        champd = Feuille10.Adodc1.Recordset.Fields(PRINCIPZ.posit).Name
        Exit Sub  ' DISPLAY

' Error 3426 is skipped silently, resuming at the statement after the failing one.
dodisplay:
        ' 7200 erreur sur le recordset
        If Err.Number = 3426 Then Resume Next
        ' Choice 4 retries the failing statement and 5 skips it. Choice 3 counts a repeat and sets
        ' varquit to "O" before ending. Any other choice just ends the sub.
        kreen = showmess(1, ErrorToString(), 34, MESSAGIZ.mess(98, 0)) '"ERREUR DE LECTURE DE LA BASE DE DONNEES")
        Select Case kreen
            Case 4 : Resume
            Case 5 : Resume Next
            Case 3 : repet = repet + 1 : varquit = "O"
        End Select
        ' 7300
    End Sub

	Function CreatePath(ByVal DestPath As String) As Short


		' Purpose: CreatePath expects a Destination Path string, and returns True if successful, otherwise it returns False.
		' It creates all directories as needed.
		Dim StartPos As Short
		Dim NextPos As Short
		Dim ErrorCode As Short
		Dim curPath As String
		' Change the mouse pointer to hourglass(11).
		drz_mousepointer(0, 0, 11)

		' The trailing backslash lets the loop find a separator after the last folder name, so
		' "C:\a\b" becomes "C:\a\b\".
		If Right(DestPath, 1) <> "\" Then
			DestPath = DestPath & "\"
		End If

		' From here each step checks Err.Number itself instead of jumping to a handler.
		On Error Resume Next


		ChDrive(DestPath)
		If Err.Number <> 0 Then
			GoTo error_msg
		End If

		ChDir("\")
		' For "C:\a\b\": StartPos 3 and NextPos 5 give "a". Then 5 and 7 give "b". Then InStr
		' returns 0 and the loop ends.
		StartPos = 3
		NextPos = InStr(4, DestPath, "\")

		While NextPos
			curPath = Mid(DestPath, StartPos + 1, NextPos - StartPos - 1)

			Err.Clear()

			MkDir(curPath)
			' Error 75 is tolerated so that an existing folder does not fail the call, and the
			' ChDir that follows confirms the folder is usable.
			If (Err.Number <> 0) And (Err.Number <> 75) Then
				GoTo error_msg
			End If

			Err.Clear()

			' MkDir and ChDir take relative names, which works because the current directory moves
			' down one level each pass.
			ChDir(curPath)
			If Err.Number <> 0 Then
				GoTo error_msg
			End If

			StartPos = NextPos
			NextPos = InStr(StartPos + 1, DestPath, "\")
		End While

		' On success the current drive and directory are left at the new folder. True stored in a
		' Short becomes -1.
		CreatePath = True
		' Restore the mouse pointer.
		drz_mousepointer(0, 0, 0)

		Exit Function

error_msg:
		ErrorCode = showmess(0, "Erreur lors de la tentative de création des répertoires sur le lecteur de destination.", 48, "SETUP")

		CreatePath = 0

		' Restore the mouse pointer.
		drz_mousepointer(0, 0, 0)

	End Function
	End Module
