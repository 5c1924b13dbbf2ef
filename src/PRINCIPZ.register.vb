Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Partial Module PRINCIPZ
	
	''' <summary>
	''' Records the licence with regctl(1) only when calvers() is 0 and testkit(2) is false.
	''' </summary>
	Sub register()
		
		
		'inscription des infos de controle de license dans la registry.dat
		
		drz_load(6, 0)
		Feuille6.Text = mess(699, 0)
		drz_print(61, 0, "", 0, 0)
		drz_print(61, 0, "", 0, 0)
		drz_print(61, 0, "", 0, 0)
		drz_print(61, 0, "", 0, 0)
		drz_print(61, 0, "", 0, 0)
		drz_print(61, 0, "", 0, 0)
		drz_print(61, 0, "", 0, 0)
		drz_print(61, 0, "", 0, 0)
		
        If calvers() = 0 Then
            drz_print(61, 0, mess(700, 0), 0, 0)
            drz_print(61, 0, mess(701, 0), 0, 0)
            drz_print(61, 0, Space(2) & mess(702, 0), 0, 0)
        Else
            drz_print(61, 0, mess(704, 0), 0, 0)
            drz_print(61, 0, mess(703, 0), 0, 0)
            drz_print(61, 0, Space(5) & mess(702, 0), 0, 0)
        End If
		
		drz_showmodal(6, 0, 0)
		
		If testkit(2) Then Exit Sub
        If calvers() = 0 Then
            regctl(1)
        End If
	End Sub
	
	''' <summary>
	''' Scans mdl0 to mdl100 in director, keeps sets that have a text file and closes numbering
	''' gaps. Returns the count kept, or 0 when extmdl is empty or nothing was found.
	''' </summary>
	Function searmdlu() As Short
		
		On Error GoTo erreur
		
		
		Static gx As String
		Dim i, ib, missdl, nbre, missdlp As Short
		Dim mdlnew, errcod, m, errcod1 As Short
		Dim io, nbtxt, nbbmp, g, ith As Short
		Dim x, msgerror, y, txtold, txtnew, picold, srcmdl, srctxt, nomerr As String
		Const nmax As Short = 100
		Dim a(nmax) As String
		Dim bcflag(nmax) As Short
		
		'tout de suite apres le traitement effectue par maintmdl
		
		
		missdlp = 0 : nbre = 0 : missdl = 0
		
		If extmdl = "" Then
            errcod = showmess(0, mess(58, 0), 48, mess(11, 0))
			Exit Function
		End If
		
		i = cdirector(extmdl) : nbtxt = cdirector(".txt") : nbbmp = cdirector(".bmp")
		mdlt = trimax(i, nbtxt, nbbmp)
		'mdlt donne le nombre de fichiers mdla, txta ou bmpa trouves dans la repertoire
		
		For ith = 0 To nmax
			If nbre = mdlt Then Exit For
			
			'a prendre dans l'ordre que donne le filelist utilise par maintmdl
			
			'txtold va contenir le nom de fichier originel attendu par p4w2l tout seul
			'txtnew va contenir le nom de fichier bmp dans sa description originale dans p4ws/p4b2 avant transfert dans trace
			
			txtold = director & "\mdl" & ith & extmdl : txtnew = director & "\mdl" & ith & ".bmp"
			y = director & "\mdl" & ith & ".txt"
			
			'test des valeurs de retour de fichier fileexist2() :
			
			'retour de fileexist2() vaut 0 si le fichier existe; 53 si le fichier nexiste pas;  70 si le fichier nest pas accessible
			
			'retour de fileexist2(txtold) test du zip
			errcod = fileexist2(txtold)
			'retour de fileexist2(y) test du txt
			errcod1 = fileexist2(y)
			
			'retour de fileexist2(txtnew) test du bmp au cas ou
			If txtnew = picnom Then
				'txtold va contenir le nom de fichier originel attendu par p4w2l tout seul
				'txtnew va contenir le nom de fichier bmp dans sa description originale dans p4ws/p4b2 avant transfert dans trace
				mdlnew = 1
			Else
				' For the bitmap named by picnom, mdlnew is 1, so that bitmap counts as absent.
				mdlnew = fileexist2(txtnew)
			End If
			
			
			'le cas : une et une seule des trois existe
			If (errcod = 0 Xor mdlnew = 0) Then
				If errcod1 = 0 Then
					'le txt existe
					nbre = nbre + 1
					' In a one-line If, every statement after Else belongs to the Else, so only
					' bitmap-only sets get bcflag set and count in missdlp.
					If errcod = 0 Then a(ith) = txtold Else a(ith) = txtnew : bcflag(ith) = 1 : missdlp = missdlp + 1
				Else
					If errcod1 = 70 Then
						' "nc" is non-empty, so the compaction treats this slot as occupied.
						a(ith) = "nc"
					Else
						If errcod1 = 53 Then
							' Without a text file, the model or bitmap is moved to directorun and
							' the slot becomes a gap.
							mdnvs(1)
							If errcod = 0 Then
								Rename(txtold, directorun & "\mdl" & ith & extmdl)
							End If
							If mdlnew = 0 Then
								Rename(txtnew, directorun & "\mdl" & ith & ".bmp")
							End If
						End If
						missdl = missdl + 1
						a(ith) = ""
					End If
                End If
            Else
                'le cas : lun des trois ou tout existe
                If errcod1 = 0 Then
                    If errcod = 0 And mdlnew = 0 Then
                        ' gx is Static, so this notice appears once per run.
                        If gx <> "o" Then
                            i = showmess(0, mess(1096, 0), 64, "information")
                            gx = "o"
                        End If
                        a(ith) = txtold
                        nbre = nbre + 1
                    End If
                    If errcod = 53 And mdlnew = 53 Then
                        ' A text file with neither model nor bitmap is deleted.
                        Kill(y)
                    End If
                Else
                    If errcod1 = 70 Then
                        a(ith) = "nc"
                    Else
                        missdl = missdl + 1
                        a(ith) = ""
                    End If
                End If
            End If
            'nbre contient le nombre de fichiers mdla suivi de bmpa ou bmpb au moins existant avant remplissage de simulzip
            
            'missdl contient le nombre de fichiers mdla suivi de bmpa ou bmpb au moins donnant pb avant remplissage de simulzip
            
            
42:     Next ith
        '////////////////////////////////////////////////////////////////////////////////////////////////////
        ' ajustement des fichiers leur renomination doit etre suivi
        
        If nbre + missdl = 0 Then
            searmdlu = 0
            Exit Function
        End If
        
        
        
45:     If missdlp > 0 Then
            ib = 0
reprise1:
46:         For i = ib To nmax
                If bcflag(i) = 1 Then Rename(director & "\mdl" & i & ".bmp", director & "\mdl" & i & ".bmc") : a(i) = director & "\mdl" & i & ".bmc"
47:         Next i
        End If
        
        '   supprimer le blanc intermediare d'un fichier maintenant emptye donc presque vide
        ' bmpa, txta  ; bmpa, ""   ; "",bmpa ; puis on renomme si besoin bmpx en bmpa
pas2:
55:     If missdl > 0 Then
            ib = 0
reprise2:
56:         For i = ib To mdlt
                ' Each later occupied slot moves down to i+io, and io grows only on a move, so one
                ' pass closes every gap: with gaps at 2 and 4, files 3 and 5 become 2 and 3.
                If a(i) = "" Then
                    io = 0
                    For g = i + 1 To nmax
                        If a(g) <> "" Then
                            If bcflag(g) = 1 Then
                                srcmdl = director & "\mdl" & g & ".bmc"
                                x = director & "\mdl" & (i + io) & ".bmc"
                            Else
                                srcmdl = director & "\mdl" & g & extmdl
                                x = director & "\mdl" & (i + io) & extmdl
                            End If
                            a(g) = x
                            srctxt = director & "\mdl" & g & ".txt"
                            msgerror = director & "\mdl" & (i + io) & ".txt"
                            ' nomerr and picold hold the file being renamed so the error message
                            ' can name it.
                            nomerr = srcmdl
                            picold = x
                            ' Files named in sessifi stay in place and do not advance io.
                            If InStr(1, sessifi, srcmdl) = 0 Then
57:                             Rename(srcmdl, x)
                                nomerr = srctxt
                                picold = msgerror
59:                             Rename(director & "\mdl" & g & ".txt", director & "\mdl" & i + io & ".txt")
65:                             io = io + 1
                            End If
                        End If
                    Next g
                    ' Clearing missdl makes the jump to pas2 end the compaction.
                    missdl = 0
                    GoTo pas2
                    
                    
                End If
            Next i
        End If
        
70:     searmdlu = nbre
fin:
75:     Exit Function
        
        '////////////////////////////////////////////////////////////////////////////////////////////////////
        
erreur:
6660:   If Err.Number = 58 Then
            ' Error 58 means the target name exists. If the text rename failed, the model already
            ' moved is renamed back and scanning resumes past slot g.
            errcod = showmess(0, mess(1057, 0) & nomerr & "  " & mess(1058, 0) & picold & " " & mess(1059, 0), 16, "information")
            If nomerr = srctxt Then
                Rename(x, srcmdl)
            End If
            ib = g + 1
            io = io + 1
            Resume reprise2
        End If
        If Err.Number = 75 And Erl >= 45 And Erl <= 47 Then
            ib = i + 1
            Resume reprise1
        End If
        If Err.Number = 75 And Erl >= 55 Then
            ' At Erl 59 the model was moved but its text was not, so the model goes back before i
            ' - 1 is returned.
            If Erl = 59 Then
                Rename(x, srcmdl)
            End If
            searmdlu = i - 1
            errcod = showmess(0, mess(1157, 0), 16, mess(98, 0))
            Resume fin
        End If
        
        errorplus()
        m = showmess(1, ErrorToString() & Space(1) & msgplus & ". " & mess(698, 0), 20, mess(98, 0))
        ' A reply of 6 resumes after the failing statement; any other reply quits through sortie.
        If m = 6 Then
6662:       Resume Next
        End If
        Resume quitter
quitter:
6664:   repet = repet + 1
        varquit = "O"
        sortie()
	End Function
	
	''' <summary>
	''' c = 0 centres the form, 1 puts it at the left edge and 2 at the right edge, each centred
	''' vertically. Other values leave it in place.
	''' </summary>
	Sub alignme(ByRef feuille As System.Windows.Forms.Form, ByVal a As Integer, ByVal b As Integer, ByRef c As Short)
		
		If c = 0 Then
			' Works in twips: a 1920-pixel screen at 15 twips per pixel is 28800 twips, so with
			' wxl giving 9000, Left is 9900 twips, or 660 pixels.
			feuille.Left = VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - wxl(0, a, 0, "x")) / 2)
			feuille.Top = VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - wxl(0, b, 0, "y")) / 2)
		End If
		
		If c = 1 Then
			feuille.Left = VB6.TwipsToPixelsX(1)
			feuille.Top = VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - wxl(0, b, 0, "y")) / 2)
		End If
		
		If c = 2 Then
			feuille.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - wxl(0, a, 0, "x"))
			feuille.Top = VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - wxl(0, b, 0, "y")) / 2)
		End If
		
	End Sub
End Module
