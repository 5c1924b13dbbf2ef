Imports Microsoft.Win32
Imports Microsoft.VisualBasic.PowerPacks
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.Compatibility.Data
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports Microsoft.VisualBasic.FileIO

Partial Module PRINCIPZ

Sub dinal(ByVal myfile As String, ByVal lkey As Short)
 Dim mypath As String
 ' Only a folder path is stored under the key, so a file name is reduced to its folder before
 ' saving.
 If (GetAttr(myfile) And FileAttribute.Directory) <> FileAttribute.Directory Then mypath = file_path(myfile) Else mypath = myfile
 Dim test1 As Short
 totab255(mypath)
 test1 = writekey(0, lkey, 0, tabval)
End Sub

Function dinitial(ByVal lkey As Short) As String

 Dim test, test1 As Short
 Dim lastd As Short, rep As Short
 Dim fileok As Short
 Dim nomreskey As String
 Static lastdirok As Short, lastdir As String
 Static userdir As String
 Dim reply As Short


 ' The buffer is cleared first so characters left from an earlier read cannot be appended to the
 ' new directory.
 For test2 As Short = 0 To 255
 tabstring1(test2) = 0
 Next test2
 direct = "" 'hold initial directory

 'read key from registry or ini file
 test1 = 0
 test = readkey(0, lkey, test1, tabstring1)
 Select Case lkey
 Case 0
 nomreskey = workingroot
 Case 1
 nomreskey = imageroot
 Case 7
 nomreskey = drawingroot
 End Select

 'translate from tabstring to string direct
 For test2 As Short = 1 To 255
 ' Only nonzero entries from index 1 on are copied, so zero padding never reaches direct.
 If tabstring1(test2) <> 0 Then direct = direct & Chr(tabstring1(test2))
 Next test2
 direct = RTrim(direct) 'should remove chr(0)
 direct = UCase(direct) 'convert direct to upper case


 'is directory found in the key valid
 fileok = isdirectorywriteable(tabstring1)

 'translate the drive letter of direct into ASCII value rep
 If direct <> "" Then rep = Asc(Left(direct, 1)) Else rep = 0

 ' lastdrive numbers drives so that rep - 65 lines up with it. Example: with only C and D present,
 ' E and F are tolerated failures, G fails with value 5, and a path on G gives 71 - 65 = 6, which
 ' counts as beyond the last drive.
 lastd = lastdrive()
 If lastd < (rep - 65) Then 'dinitial has failed .lastd is the last valid drive number
 ' lastdirok and lastdir are Static, so the question is asked only once for the same unusable
 ' directory across calls.
 If lastdirok = 0 Or direct <> lastdir Then
 reply = showmess(1, mess(954, 0), 36, mess(955, 0))
 lastdir = direct
 If reply = vbYes Then ' use an initial diectory specified by the user
 lastdirok = vbYes
 If fileok = 1 Then 'value readkey valid
 userdir = direct
 lastdir = direct
 Else 'if value does not exist in registry (or is wrong) nor in ini file
 userdir = defuserdir(nomreskey)
 End If
 Else 'user doesn't accept the initial directory value so must be redefined
 lastdirok = vbNo
 userdir = defuserdir(nomreskey)
 End If 'reply
 Else 'lastdirok <> 0 and direct = lastdir: same wrong directory already selected
 If lastdirok = vbYes And lastdir = direct And fileok = 1 Then
 userdir = direct
 Else
 userdir = defuserdir(nomreskey)
 End If
 End If 'lastdirok = 0 Or direct <> lastdir

 Else 'lastd > (rep - 65) :the directory asked is valid
 If fileok = 1 Then
 userdir = direct
 Else
 userdir = defuserdir(nomreskey)
 End If
 End If

 Feuille6.Dialogue1Open.InitialDirectory = userdir
 dinitial = userdir
 newfprint(14, "répertoire initial de recherche : " & userdir)
End Function

Public Sub environdivt()
Dim a As Short, b As Short, c As Short
program = "environdvt"
myext() 'add an "." to extensions bmp ibm ..
' Every option starts from zero, so mymdl(7) stays 0 unless dirfigur is below mymdl(6).
For b = 0 To UBound(mymdl)
 mymdl(b) = 0
Next b
If way = "delfi" Or way = "" Then mymdl(1) = 1 Else mymdl(1) = False
If mdlprn = "o" Then mymdl(2) = 1
If inmemdl = "o1" Or pixel1j = "o" Then mymdl(3) = 1 Else mymdl(3) = False
If mline = "o" Then mymdl(4) = 1
mymdl(6) = searmdlu()
If ponand(condensed, pondens, "n") = 1 Then mymdl(8) = False Else mymdl(8) = 1
If ponand(stdcol, ptdcol, "n") = 1 Then mymdl(9) = False Else mymdl(9) = 1
If ponand(oribmp, pribmp, "o") = 1 Then mymdl(10) = False Else mymdl(10) = 1
If dirfigur < mymdl(6) Then mymdl(7) = dirfigur
a = rboxr(ascp(langue), calvers(), mymdl)
If a = 2 Then Exit Sub
If mymdl(0) = 1 Then
 mdlfree = 0
 searmdls(mymdl(7))
 If mdlfree = 0 Then c = showmess(0, mess(1053, 0), 48, mess(11, 0)) Else pixtab = "o"
Else
 If mymdl(3) = 0 Then pixtab = "" Else pixtab = "o"
End If 'mymdl(0) = 1
' This must run before the mymdl(3) line below, which can replace "o3" with "o1" but keeps "o2"
' and "o3" otherwise.
If mymdl(0) = 1 Then inmemdl = "o3"
If mymdl(1) = 1 Then way = "delfi" Else way = "vb"
If mymdl(2) = 1 Then mdlprn = "o" Else mdlprn = "n"
If mymdl(3) = 1 Then inmemdl = "o1" Else If inmemdl <> "o2" And inmemdl <> "o3" Then inmemdl = "n"
If mymdl(4) = 0 Then mline = "n" Else mline = "o"
pran = mymdl(5)
If mymdl(8) = 1 Then condensed = "o" Else condensed = "n"
If mymdl(9) = 1 Then stdcol = "o" Else stdcol = "n"
' This flag is inverted: 1 means oribmp "n", matching the "o" test that sets it above.
If mymdl(10) = 1 Then oribmp = "n" Else oribmp = "o"
End Sub

Public Sub environlgt()
 Dim reply As String, answer As String, defaut As String, RET As Short
 On Error GoTo L1
1000: modlaunch = ""
1002: If langue = "F" Then
 ' The proposed default is the other language from the current one.
 If languep <> "" Then defaut = languep Else defaut = "A"
 Else
 defaut = "F"
 End If
1005: reply = mess(1380, 0)
 Do
1010: answer = InputBox(reply, mess(1381, 0), defaut)
 answer = UCase(Left(answer, 1))
 If testkit(3) Then Exit Sub
 ' An empty answer, as from Cancel, counts as a repeat and leaves the language unchanged.
 If answer = "" Then repet = repet + 1 : Exit Sub
1020: If answer <> "F" And answer <> "A" And answer <> "U" Then
1030: RET = showmess(1, mess(812, 0), 36, mess(98, 0))
 If RET <> vbYes Then Exit Do
 Else
 GoTo langok
 End If
1040: Loop
1060: repet = repet + 1
1070: Exit Sub

langok:
 ' "U" and "A" both set langue to "A". languep keeps which of the two was chosen, and it becomes
 ' the next default.
 If Mid$(answer, 1, 1) = "A" Or answer = "U" Then languep = answer : langue = "A" Else langue = "F"
1085:
1090: If langue = "A" Then
 repet = 0
1420:
 End If
 Exit Sub

L1: ' erreur survenant pendant la procédure échoit ici
2000: reply = ErrorToString()
2005: showmess(0, reply, 16, "information")
 ' After the message the procedure ends without retrying.
 Resume 2010
2010: On Error GoTo 0
End Sub

Public Sub errorplus() ' construction d'un message d'erreur plus précis
Dim msgplus1 As String
Dim msgplus2 As String
Dim msgplus3 As String
Dim msgplus4 As String
Dim hasdetail As Boolean
msgplus1 = ""
hasdetail = False
msgplus2 = ""
hasdetail = False
msgplus3 = ""
hasdetail = False
msgplus4 = ""
hasdetail = False
' All four parts are empty, so msgplus is always set to the empty string here.
msgplus = msgplus1 & msgplus2 & msgplus3 & msgplus4
End Sub

'dimensions de la plupart des feuilles
Public Sub fimensions(ByRef feuille As Form)
Dim tryagain As Boolean, reso As Short, i As Short, m As Short, n As Short
Dim s As Short, gauche As Short, tff As Short, largeur As Short, hauteur As Short, hauteur0 As Short
Dim largmax As Short, hautmax As Short
Dim ric As Single
Dim tcm As String, ttl As String, icm As String
Dim tff2 As Short
4000: On Error GoTo L6
' Sizes are scaled from a 1024x768 reference, with 20% extra below 800x600. Example: 640x480 gives
' 640 * 1.2 / 1024 = 0.75 for widths.
If resoh < 800 Or resov < 600 Then ric = 1.2 Else ric = 1
icm = "n"
tff = formnum(feuille.Name) '"devirg35"
If tff = 11 Or tff = 12 Then
' Forms 11 and 12 use keys 110 and 120 for the scaled height only. The unscaled part hauteur0
' still uses tff.
tff2 = tff * 10
Else
tff2 = tff
End If
hauteur0 = drs_nutilheight(tff, 0, "")
4010: feuille.Width = feuille.Width * resoh * ric / 1024
4020: drz_scaleheight(tff2, 0, drs_scaleheight(tff2, 0) * resov * ric / 768)
feuille.Height = hauteur0 + drs_scaleheight(tff2, 0)
4030: feuille.Left = (Screen.PrimaryScreen.Bounds.Width - feuille.Width) / 2
4040: feuille.Top = (Screen.PrimaryScreen.Bounds.Height - feuille.Height) / 2
4045: m = 0
i = 0
tryagain = False
i = 1
m = 0
largmax = 0
hautmax = 0
4050: For n = m To feuille.Controls.Count - 1
     ' f3sicht is indexed by control position, so its first dimension must cover Controls.Count -
     ' 1.
     If f3sicht(n, 1) = 1 Then
4060: resisew(feuille.Controls.Item(n), resoh * ric / 1024, program)
     largeur = feuille.Controls.Item(n).Width
4070: resiseh(feuille.Controls.Item(n), resov * ric / 768, program)
     hauteur = feuille.Controls.Item(n).Height
4080: resiset(feuille.Controls.Item(n), resov * ric / 768, program)
     s = feuille.Controls.Item(n).Top
4090: resisel(feuille.Controls.Item(n), resoh * ric / 1024, program)
     gauche = feuille.Controls.Item(n).Left
     If largeur + gauche > largmax Then largmax = largeur + gauche
     If hauteur + s > hautmax Then hautmax = hauteur + s
     End If
5000: Next n
     ' The form is refitted to the extent of the scaled controls, with 2.5% spare width and 10%
     ' spare height.
     feuille.Width = largmax * 1.025
     feuille.Height = hautmax * 1.1 + hauteur0
     rinitdim(3)
     i = 2 'apres la premiere application de inflat x
     m = 0
     tryagain = False
Exit Sub

L6:
100021: errorplus()
100031: Select Case Err.Number
 Case 382, 383
  Resume Next
 ' A control lacking one of the resized properties is skipped. Resume Next moves on to the next
 ' statement.
 Case 422, 438
 m = n + 1
 If i = 0 Then 'limite des hauteurs
  Resume Next
 End If
 If i = 1 Then 'limite des largeurs
  Resume Next
 End If
 If i = 2 Then 'dernier controle dans la boucle for
  Resume Next
 End If
 Exit Sub
 End Select
 tcm = ErrorToString() & msgplus & ". "
 tcm = tcm & mess(257, 0)
 ttl = mess(98, 0)
 reso = showmess(1, tcm, 36, ttl)
 If reso = vbYes Then 'tryagain
  Resume Next
 End If 'tryagain
 Resume L8
L8:
100051: repet = repet + 1
 varquit = "O"
 sortie()
End Sub

Public Sub findsa()
Dim reply As Short, j As Short
On Error GoTo L20
701320: Select Case program
 Case "traitementmono", "traitementmulti", "suppression", "ajout", "détection", "grillesup", "grill_addpnt", "symxy"
 If msghead = "" Then msghead = "information"
 reply = showmess(1, mess(23, 0) & "." & q & mess(1310, 0), 35, msghead)
701330: If reply = 2 Or reply = 7 Then
  If reply = 2 Then
  resfsa = "op1"
  End If
  regroupall3()
  pclose(0) 'to close any active picture
701340:  Exit Sub
  End If
  
 Case "liaison"
  reply = showmess(0, mess(511, 0), 64, mess(512, 0))
  
 Case Else
  Exit Sub
 End Select
 
If fich = "" Then fich = fichier
Dim txtpresave As String
Dim savpath As String
Dim absaved As String
Dim aa As String
Dim bab As Short
Dim baby As Short
Dim abs2 As String
Dim abc As Short
Dim errnum As Short
txtpresave = "&#"
' The backup name is fich without its first two characters, prefixed by txtpresave, in the current
' directory.
savpath = Right$(fich, Len(fich) - 2)
701370: If Right$(CurDir(), 1) = "\" Then
 abs2 = CurDir() & txtpresave & savpath
701380: absaved = Dir(CurDir() & txtpresave & savpath)
701390:
 Else
 abs2 = CurDir() & "\" & txtpresave & savpath
701400: absaved = Dir(CurDir() & "\" & txtpresave & savpath)
701410:
 End If
701420:
 If absaved <> "" Then
 bab = FreeFile()
 baby = popen(1, abs2, bab, "b", 0, 1)
 Else
 GoTo 701450
 End If
701425: If testkit(4) Then Exit Sub
 ' popen reports failure through its return value. The handler treats that value as the error
 ' number.
 If baby <> 0 Then GoTo L20
 Dim premier As String
 premier = Space(1)
 ' Rewriting the first byte checks for write access. A backup left read-only makes this fail, and
 ' the handler then moves to the prefixes A#, B#, ... and retries.
 FileGet(bab, premier, 1, False)
 FilePut(bab, premier, 1, False)
 pclose(0)
701430: Kill(abs2)
701440:
701450: pclose(0)
701460: For j = 2 To 5
701470: If updated(j) = -1 Then
701480: regroupall3()
701490: Exit For
701500:
 End If
701505: Next j
701510: pclose(0)
701520: FileCopy(fichiers, txtpresave + savpath)
 ' The new backup is read-only, so a later run must use another prefix rather than overwrite it.
 SetAttr(txtpresave + savpath, FileAttribute.ReadOnly)
 Exit Sub
L20:
702001: errorplus()
 If baby <> 0 Then
 errnum = baby
 baby = 0
 Else
 errnum = Err.Number
 End If
 Select Case errnum
 Case 70, 75, 76 ' permission denied
 Case 55
 ' Resume is valid only while an error is active. A failure reported by popen has none, so the
 ' code jumps back instead.
 If Err.Number <> 0 Then Resume Next
 GoTo 701425
 Case Else
 GoTo L22
 End Select
 abc = abc + 1
 aa = Chr(64 + abc)
 txtpresave = aa & "#"
 If Err.Number <> 0 Then Resume L21
L21:
702002: showmess(0, mess(901, 0), 64, "information")
 pclose(0)
 GoTo 701370
L22:
702003: reply = showmess(1, mess(530, 0) & q & mess(101, 0), 36, "information")
 If reply = vbYes Then
 If Err.Number <> 0 Then Resume Next
 GoTo 701425
 End If
 varquit = "O"
 If Err.Number <> 0 Then Resume L23
L23:
705000:
End Sub

Sub free3()
'searches for next free file for modif to add noise in graphics
On Error GoTo L0
fiche3.stampi = "00000"
' Both branches exit, so the FreeFile result never changes the outcome.
If FreeFile() <> 1 Then Exit Sub Else Exit Sub
L0:
888888: errorplus()
 If Err.Number = 75 Then Resume Next
 If showmess(1, ErrorToString() & Space(1) & msgplus & ". " & mess(698, 0), 20, mess(98, 0)) = vbYes Then Resume Next
 Resume L1
L1:
899999: repet = repet + 1
 varquit = "O" : sortie()

End Sub

Public Function getwindowsdirex() As String
Dim afterwindir As String
Dim windir As String
Dim windirex As String
Dim ilen As Integer
windir = New String(Chr(0), 145)
' The API returns the copied length, or 0 on failure, which leaves an empty string and a result of
' "\".
ilen = GetWindowsDirectory(windir, 145)
windir = Left(windir, ilen)
windirex = detexwindir()
If windir <> windirex And windirex <> "" Then
 afterwindir = windirex
Else
 afterwindir = windir
End If
If Right$(afterwindir, 1) <> "\" Then
 getwindowsdirex = afterwindir + "\"
Else
 getwindowsdirex = afterwindir
End If
End Function

Function GetwindowsSysDir() As String
Dim iLen As Integer
Dim SysDir As String
SysDir = New String(Chr(0), 145)
iLen = GetSystemDirectory(SysDir, 145)
SysDir = Left(SysDir, iLen)
If Right$(SysDir, 1) <> "\" Then
 GetwindowsSysDir = SysDir & "\"
Else
 GetwindowsSysDir = SysDir
End If
End Function

Public Sub gotdc1(ByRef ti As Short, ByRef snst As Short)
Dim phdc As Integer, icr As Integer
Dim variable_no_use As Boolean
variable_no_use = vbTrue
If ti = 0 Then
 icr = CreateIC("DISPLAY", "", "", 0)
Else
 dc1(snst) = GetDC(doc(snst).Image1.Handle.ToInt32)
End If 'ti
If ti = 0 Then phdc = icr Else phdc = dc1(snst)
If phdc = 0 Then variable_no_use = vbFalse
If ti = 0 Then 'i.e. if program is center
 If program = "center" Then
  Dim mpt As Short
  ' GetDeviceCaps index 38 is RASTERCAPS, and bit 2048 is RC_STRETCHBLT. Without it, check2 is
  ' disabled.
  mpt = GetDeviceCaps(phdc, 38) And 2048
  If mpt = 0 Then
  Feuille7.check2.Enabled = False
  chek2 = "o"
  End If
  ' Index 32 is POLYGONALCAPS. A display reporting no polygon support loses Option6.
  If GetDeviceCaps(phdc, 32) < 1 Then
  Feuille7.Option6.Enabled = False
  opt6 = "o"
  End If
  If maxpt + 2 > limop1 And nbc > limop2 Then
  Feuille7.Option6.Enabled = False
  opt6 = "o"
  End If
 End If 'program = "center"
End If
If ti = 0 And icr <> 0 Then DeleteDC(icr)
End Sub

Public Sub gotdcsrc1(ByRef snst As Short)
Dim reo As Short
Dim ud1 As Boolean
If dpixtab = "O" Then
 If mdlfile1(snst) = "" Then
  varfile = director & "\" & "mdl0.bmp"
  ' Without a model file the default mdl0.bmp is used. A warning is shown if it is missing, but
  ' the path is still passed on.
  If Not fileexists(varfile) Then reo = showmess(0, mess(1053, 0), 48, mess(11, 0))
 Else
  varfile = mdlfile1(snst)
 End If
Else
 varfile = picnom1(snst)
End If
totab255(varfile)
ud1 = False
End Sub

Function lastdrive() As Short
 Dim Di As Short, currentdrive As String, savedrive As String
 Dim firstavail As Short, lastavail As Short
 Dim shiftfirsta As Short, nofirsta As Short
 savedrive = CurDir()
 On Error GoTo L1
 firstavail = 0 'number of first drive before the current drive, which doesn't fail
 lastavail = 0 'same number for the drive after the current one
 nofirsta = 2
 shiftfirsta = 1 'shift the drive for counting firstavailable number
L0:
550: For Di = shiftfirsta To 27
     ' Di = 1 is drive C. Letters run past Z, so ChDrive always fails by Di = 25 and the result
     ' always comes from the handler. The current drive is restored on the way out.
     currentdrive = Chr(Di + 66)
     ChDrive(currentdrive) 'change current drive
     ' A drive that works after the first failure ends the tolerance, so the next failure is
     ' final.
     If firstavail > 0 And lastavail = 0 Then nofirsta = 0
555: Next Di
ChDir(savedrive)
Exit Function

L1:
560: If firstavail = 0 Then
    firstavail = Di
    nofirsta = nofirsta - 1
    ' The first failing drive, and a second one directly after it, are skipped and the scan
    ' resumes past them.
    shiftfirsta = Di + 1
    Resume L0
 End If
 If lastavail = 0 And nofirsta > 0 Then 'erreur de lecture de lecteur
 lastavail = Di
 nofirsta = nofirsta - 1
 shiftfirsta = Di + 1
 Resume L0
 End If 'lastavail = 0 And nofirsta > 0
 If Di > lastavail Then
 lastdrive = Di
 Else 'erreur de lecture du dernier lecteur
 If firstavail = 0 And lastavail = 0 Then lastdrive = Di  'pas de card reader, Di doit être le lecteur c:
 If firstavail > 0 And lastavail = 0 Then lastdrive = Di - 1
 If firstavail > 0 And lastavail > 0 Then lastdrive = Di - 2 'two drives add to the previous numbering. Those are a and b
 End If
 Resume L2
L2:
565:
ChDir(savedrive)
End Function
End Module
