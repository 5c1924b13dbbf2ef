Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Partial Module CENTERZ

	''' <summary>
	''' Starts at (num1, num2) in filterz for the current f and walks backwards; it returns 1 when
	''' the walk stops on a nonzero entry with num2 above 0, and 0 when it runs down to page 1,
	''' entry 0, whose own filterz value is never tested.
	''' </summary>
	Public Function recpreced(ByRef ij As Integer, ByRef num1 As Short, ByRef num2 As Integer) As Short
		
		Dim i As Short
		Dim j As Integer
		

		If "n" = "O" And dbgfileopen2 = 0 Then
			i = opnfn(5, "")
		End If
		
		'ouverture des cartes de selection  3
		
		Dim ok As Boolean
		ok = False
		' The search steps back one entry at a time until a set entry is found. If the starting
		' entry is already set, it is returned unchanged.
		While filterz(f, num1, num2) = 0
			num2 = num2 - 1
			If num2 = 0 And num1 > 1 Then
				num1 = num1 - 1
				' Each page holds 32766 entries, so stepping below entry 1 moves to the last entry
				' of the previous page.
				num2 = 32766
			End If
			If num2 = 0 And num1 = 1 Then
				Exit While
			End If
		End While
		        
		' num1 and num2 are ByRef, so the caller gets back the position where the search stopped.
		' At page 1, entry 0 the result is 0.
		If num2 > 0 Then
			recpreced = 1
			ok = False
		Else
			recpreced = 0
			ok = False
		End If
		Exit Function
	End Function
	
	''' <summary>
	''' If any updated flag from 2 to 15 is -1, the work files are written back into the main file
	''' and deleted; otherwise the main file is only restamped or the session is swept.
	''' </summary>
	Public Sub regroupall()
		Dim found As Short
		Dim compteur As Short
		Dim nb7 As Integer
		Dim totnop As Integer
		Dim posit As Integer
		Dim irec, ih, ret, jf As Short
		Dim nomf4, nomf2, racine, nomf3, nomf5, titre, nomf7, espace, msgerr As String
		Dim rep, numf, iy, nby, nbx, posz, numb, rc As Short
		Dim tampon As New VB6.FixedLengthString(5)
		
		On Error GoTo 50900
		modulo = "regroupement"
		totnop = 0
		If UCase("O") <> "O" Or msg902 = "o" Then
			Exit Sub
		End If
50000: For ih = 2 To 15
50010: If updated(ih) = -1 Then
50030: found = 1
				Exit For
50040:
			End If
50050:
		Next ih
50060: If found = 1 Then
50070: pclose(0)
50080: If fichiers = "" Then
				dialoc = "o"
				' With no file name known, a file dialog supplies one; an empty answer offers a
				' retry (reply 6 goes back to 50080), or the sub exits and counts a repeat.
				vbcompat.dialog_fileaction(2, 0, "", "", "", 0, "", "")
				fichiers = restab(1)
				dialoc = "n"
50090: If testkit(3) Then Exit Sub
50100: If fichiers = "" Then
50110: If showmess(1, MESSAGIZ.mess(18, 0) & Space(1) & MESSAGIZ.mess(196, 0), 36, MESSAGIZ.mess(11, 0)) = 6 Then
50120: GoTo 50080
50130:
					Else
50140: repet = repet + 1
50150: Exit Sub
50160:
					End If
50170:
				End If
			End If
			' linrelat and deseas sessions have their own two-file layout and are handled in the
			' Else branch.
			If varopen <> "linrelat" And varopen <> "deseas" Then
50180: If Fichier1 = "" Then
					' The last three characters are dropped to make the root name. For example,
					' "base.dat" gives "base.", then "base.2" and "base.3".
					Fichier1 = Left(fichiers, Len(fichiers) - 3)
				End If
				If fichier2 = "" Then
					fichier2 = Fichier1 & "2"
				End If
				If fichier3 = "" Then
					fichier3 = Fichier1 & "3"
				End If
50190: ret = popen(0, fichiers, 1, "b", 0, 0)
				If testkit(4) Then Exit Sub
50200: ret = popen(0, fichier2, 3, "r", Len(fiche2), 0)
				If testkit(4) Then Exit Sub
50210: ret = popen(0, fichier3, 4, "r", Len(fiche3), 0)
				If testkit(4) Then Exit Sub
				fichier4 = Fichier1 & "4"
				fichier5 = Fichier1 & "5"
50220:
50230: ret = popen(0, fichier5, 6, "r", Len(fiche5), 0)
				If testkit(4) Then Exit Sub
50240: nbtun = CShort(FileLen(fichier5) / Len(fiche5))
				nb7 = checknb7()
50250: rc = fget(0, 4, 1, 0, 3, "r")
50260: nbc = fiche3.nbci
				ReDim rgnop(nbc)
				xcom = extxco(vbcompat.ascp(fiche3.xcomenti), 1)
				' A comment flag of "1" means file 4 holds 212-byte fiche6 records; otherwise it
				' holds 82-byte fiche4 records. The same choice sets the write stride below.
				If xcom = "1" Then
					pocom = 212
				Else
					pocom = 82
				End If
				ret = popen(0, fichier4, 5, "r", pocom, 0)
				If testkit(4) Then Exit Sub
				' exitraz is cleared after use, so the "88888" stamp applies to this merge only.
				If exitraz = "n" Then
					fiche3.stampi = "88888"
				Else
					fiche3.stampi = "00000"
				End If
				exitraz = ""
50270: FilePut(1, fiche3)
50280:
50290: FilePut(1, blanc(1))
50300: For irec = 1 To nbc
50310: rc = fget(0, 3, irec, 0, 2, "r")
50320: rgnop(irec) = fiche2.nopi
					totnop = totnop + rgnop(irec)
50330: FilePut(1, fiche2)
50340:
				Next irec
50350: FilePut(1, blanc(2))
50360: posit = 104S + nbc * 62S + 2S + totnop * 30
				' The offset skips the header, the fiche2 records and the totnop entries. For
				' example, nbc = 2 and totnop = 10 give 104 + 124 + 2 + 300 = 530.
				regallf7(nb7, posit, 1)
				' Moves past the file-7 block. Continuing the example with nb7 = 3 gives 530 + 42
				' + 4 = 576, where the first file-4 record is written.
				posit = 104S + nbc * 62S + 2S + totnop * 30 + nb7 * 14 + 4
50450: For irec = 1 To 25
					If xcom <> "1" Then
50460: rc = fget(0, 5, irec, 0, 4, "r")
50470: FilePut(1, fiche4, posit)
						posit = posit + 82
					Else
						rc = fget(0, 5, irec, 0, 6, "r")
						FilePut(1, fiche6, posit)
						posit = posit + 212
					End If
50480:
				Next irec
50490: FilePut(1, blanc(5))
				' cantun appends the file-5 records to file 1 at its current position; troncfile
				' then cuts whatever lies beyond Loc(1), left over from a longer earlier version.
				cantun()
				' The work files are closed here, before troncfile runs and they are deleted.
				For jf = 2 To 7
					pclose((jf))
				Next jf
				troncfile()
				' Reset closes every open file, so the Kill calls below do not fail on open
				' handles.
				Reset()
50540: If fichier0 <> "" Then
					Kill(fichier0)
				End If
50550: If fichier2 <> "" Then
					Kill(fichier2)
				End If
50560: If fichier3 <> "" Then
					Kill(fichier3)
				End If
50570: If fichier4 <> "" Then
					Kill(fichier4)
				End If
50580: If fichier5 <> "" Then
					Kill(fichier5)
				End If
50585: If fichier7 <> "" Then
					Kill(fichier7)
				End If
				' For a fusion, the work files of each source are also deleted unless kilfus is
				' "O". Each root is formed by the same three-character cut.
				If program1 = "fusion" And kilfus <> "O" Then
					For jf = 1 To nfus
						racine = Left(file(jf), Len(file(jf)) - 3)
						nomf2 = racine & "2"
						nomf3 = racine & "3"
						nomf4 = racine & "4"
						nomf5 = racine & "5"
						nomf7 = racine & "7"
						Kill(nomf2)
						Kill(nomf3)
						Kill(nomf4)
						Kill(nomf5)
						Kill(nomf7)
					Next jf
				End If
			Else
				If varopen = "linrelat" Then
					ret = popen(0, fichiers, 1, "b", 0, 0)
					If testkit(4) Then Exit Sub
					ret = popen(0, Fichier1, 2, "r", Len(LINRELAT.fiche10), 0)
					If testkit(4) Then Exit Sub
					ret = popen(0, fichier2, 3, "r", Len(LINRELAT.fiche11), 0)
					If testkit(4) Then Exit Sub
					rc = fget(0, 2, 1, 0, 10, "r")
					nbx = LINRELAT.fiche10.dimx
					nby = LINRELAT.fiche10.dimy
					LINRELAT.fiche10.stampi = "00000"
					FilePut(1, LINRELAT.fiche10)
					espace = Space(1)
					FilePut(1, espace)
					' The data starts at byte 15 with 8 bytes per record, written in order: nbx x
					' records, nby y records, then the nbx * nby grid.
					posz = 15
					For jf = 1 To nbx
						rc = fget(0, 3, jf, 0, 11, "r")
						FilePut(1, LINRELAT.fiche11, posz)
						posz = posz + 8
					Next jf
					For iy = 1 To nby
						' After the previous loop, jf equals nbx + 1. For example, with nbx = 4
						' and nby = 3, the y records are 5 to 7 and the grid records are 8 to 19.
						rc = fget(0, 3, iy + (jf - 1), 0, 11, "r")
						FilePut(1, LINRELAT.fiche11, posz)
						posz = posz + 8
					Next iy
					For ih = 1 To nbx * nby
						' After the y loop, iy equals nby + 1, so the grid index is ih + nby +
						' nbx.
						rc = fget(0, 3, ih + (iy - 1) + (jf - 1), 0, 11, "r")
						FilePut(1, LINRELAT.fiche11, posz)
						posz = posz + 8
					Next ih
					pclose(0)
					' The testkit(0) result chooses between deleting both work files and calling
					' ef_update on records 10 and 11.
					If testkit(0) Then
						Kill(Fichier1)
						Kill(fichier2)
					Else
						DECLIZ.ef_update(10, 0)
						DECLIZ.ef_update(11, 0)
					End If
				End If
				If varopen = "deseas" Then
					ret = popen(0, fichiers, 1, "b", 0, 0)
					If testkit(4) Then Exit Sub
					ret = popen(0, Fichier1, 2, "r", Len(DESEAS.fiche12), 0)
					If testkit(4) Then Exit Sub
					ret = popen(0, fichier2, 3, "r", Len(DESEAS.fiche13), 0)
					If testkit(4) Then Exit Sub
					rc = fget(0, 2, 1, 0, 12, "r")
					DESEAS.fiche12.stampi = "00000"
					numb = DESEAS.fiche12.numb
					FilePut(1, DESEAS.fiche12)
					espace = Space(1)
					FilePut(1, espace)
					' The numb fiche13 records follow the header and one space, written
					' sequentially with no explicit position.
					For jf = 1 To numb
						rc = fget(0, 3, jf, 0, 13, "r")
						FilePut(1, DESEAS.fiche13)
					Next jf
					pclose(0)
					If testkit(0) Then
						Kill(Fichier1)
						Kill(fichier2)
					Else
						DECLIZ.ef_update(12, 0)
						DECLIZ.ef_update(13, 0)
					End If
				End If
			End If
50595:
50600:
		Else
			' With nothing changed, file 1 only receives the "88888" stamp at byte 1. The fixed
			' length of 5 keeps the write to exactly five bytes.
			If fichiers <> "" And failaces <> "o" And support = "" And altaccesop = 0 Then
				ret = popen(0, fichiers, 1, "b", 0, 0)
				If testkit(4) Then Exit Sub
				If exitraz = "n" Then
					tampon.Value = "88888"
					FilePut(1, tampon.Value, 1)
					exitraz = ""
				End If
				pclose(1)
			Else
				sweepall()
			End If
50610: If fichiers <> "" And failaces <> "o" And support = "" And altaccesop = 0 Then
				If varopen <> "linrelat" And varopen <> "deseas" Then
					If chaine = "" Then
						chaine = titlefile
					End If
50620: titre = Left(chaine, Len(chaine) - 3)
50630: If titre = fichier Or filstdses = "O" Then
						If fichier0 <> "" Then
							numf = FreeFile()
							ret = popen(0, fichier0, numf, "b", 0, 0)
							If testkit(4) Then Exit Sub
							' The use counter is at byte 6. It is decremented while above 1. At 1,
							' the session's files are swept instead.
							FileGet(numf, compteur, 6)
							' When the counter is above 1, other users remain, so the files are
							' kept and only a notice is shown.
							If compteur > 1 Then
								compteur = compteur - 1
								FilePut(numf, compteur, 6)
								pclose((numf))
								rc = showmess(0, MESSAGIZ.mess(1333, 0) & " : " & DECLIZ.filepath(fichiers), 64, "information")
							Else
								pclose((numf))
								sweepall()
							End If
						Else
							pclose(0)
							sweepall()
						End If
					Else
						pclose(0)
						sweepall()
					End If
				Else
					' For linrelat and deseas sessions, both work files are deleted here instead
					' of being swept.
					Kill(Fichier1)
					If fichier2 <> "" Then
						Kill(fichier2)
					End If
				End If
			End If
50690: If program1 = "fusion" Then
				' This fusion cleanup deletes only suffixes 2 to 5 and does not check kilfus.
				For jf = 1 To nfus
					racine = Left(file(jf), Len(file(jf)) - 3)
					nomf2 = racine & "2"
					nomf3 = racine & "3"
					nomf4 = racine & "4"
					nomf5 = racine & "5"
					Kill(nomf2)
					Kill(nomf3)
					Kill(nomf4)
					Kill(nomf5)
				Next jf
			End If
50700:
		End If
		Exit Sub
50900: If Err.Number = 53 Then
			Resume Next
		End If
		msgerr = MESSAGIZ.mess(854, 0) & ErrorToString() & ". Module : " & modulo
		rep = showmess(0, msgerr, 48, MESSAGIZ.mess(37, 0))
		Resume Next
	End Sub
End Module
