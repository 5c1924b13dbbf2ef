' Draws a chart's vertical axis with its graduations, labels and optional gridlines, then an end
' tick on the horizontal axis, the curves, the last line and comments. Each step goes to the
' screen surface when disp is 1 and to the printer when imprimif(imp) is positive. Module-level
' state links the steps: calcech and echelley set the scales, pve and ph1/ph2 fix the top and left
' margins every tick is placed from, and pvee/phii keep them per instance snst. At the end, flags
' decide whether to return, jump back to 32000 and redraw everything, or end the program.
Option Strict Off
Option Explicit On

Partial Module CENTERZ
	Public Sub prog1b(ByRef snst As Short, ByVal disp As Short, ByVal prit As Short, Optional ByVal p4net As Short = 0)

32000:
' The handler is installed before premod so that any failure in the sub goes to catcherror.
On Error GoTo catcherror
program = "center"
modulo = "prog1b"
mmodulo = modulo
Call premod()

ax = 0

Dim imp As Short
Dim bm As Short

Dim f As Short
Dim k As Single

f = 0

imp = detcca(prit)

Dim k1t As Integer

Dim retx As Single
Dim h As Short
Dim sni As Short

Dim yaxis As Single

Dim d As Single
Dim g As Short
Dim d1t As Short

Dim e1t As Short

Dim f1t As Single
Dim z4 As Single

Dim l As Single
Dim m As Single
Dim j As Single
Dim t As Single
Dim o As Integer
Dim u As Double


If imprimif(imp) > 0 Then k1t = 0 : Call prz_forecolor(k1t)

' In bar/picture mode, scaling, fonts and screen clearing are skipped; the same flags make the sub
' return at the check after the axes, before curves are drawn.
If barpic = "o" Or pixwycur = "o" Then GoTo 32007


' A reponse of 1 skips all drawing and runs only the finalization at F10.
If reponse = 1 Then GoTo F10

32002:

Call calcech(CShort(snst))

' Unless visu is "o", no axes are drawn; only the comment block and finalization run.
If visu <> "o" Then GoTo ech1b

If imprimif(imp) > 0 Then

32004:
If tpfm < 2 Then
    prz_scaleheight(0, PRINCIPZ.hpt)
    prz_scalewidth(0, PRINCIPZ.lpt)
End If

32005:

prz_fontname(printerv1)
prz_fontsize(printerv2)
prz_fontbold(printerv3)
prz_fontitalic(printerv4)
prz_fontunderline(printerv5)

ex2 = exx(snst)

' In 3D mode with cblanc 0, the usable width shrinks by the depth offset: 10*Cos(0.785375) ≈ 7.07,
' so an lecr of 600 gives an lecr2 of about 592.93, and one column is dropped.
If t3d = "O" And cblanc = 0 Then
    lecr2 = lecr - (10 * Math.Cos(0.785375!))
    lcou2 = lcou - 1
Else
    lecr2 = lecr
    lcou2 = lcou
End If

Else

If cblanc = 0 Then lcou2 = lcou - 1
If cblanc > 0 Then lcou2 = lcou

End If

32006:

If disp = 1 Then Call bkc(CShort(snst)) : Call drz_cls(191, CShort(snst))

32007:

gry = 0

co = lco / lpt

If imprimif(imp) > 0 Then

32008:

' adj0yp is the vertical label adjustment later passed to locatepr: 6 unless mportrait is "O",
' then 8.
If mportrait <> "O" Then

32009:

adj0yp = 6

32010:

Else

32011:

adj0yp = 8

32012:

End If

32013:

End If

32015:

' li equals hliu/hecr, so 1/li is the height of one graduation step; hecr 400 and hliu 10 give 40.
li = 1 / (hecr / hliu)

32020:

If x1 >= 0 Then

32022:

' l is the top of the axis line and h2 how far it runs past hecr: it starts at 24 instead of 17
' when the range is all negative, and extends 32 instead of 16 when the range crosses zero; both
' scale with cores.
If y2 <= 0 Or signy2 = -1 Then
    l = 24
Else
    l = 17
End If

32026:

If (y1 < 0 Or signy1 = -1) And (y2 > 0 And signy2 <> -1) Then
    h2 = 32
Else
    h2 = 16
End If

axe = "y"

l = l * cores
h2 = h2 * cores

32030:

If showax = "O" Then
    pve = 1 / li + 16 * cores
    e1t = (pve / (16 * cores))
    pve = e1t * (16 * cores) - 3
    If dpixtab = "O" Then Call echelley(y1, y2, pve)
    pvee(snst) = pve
Else
    pve = 1 / li + 16 * cores
    pvee(snst) = pve
    Call echelley(y1, y2, pve)
End If

If debogwr = "O" Then
    Call newfprint(3, "prog1b " & fonktion & " pve =" & CStr(pve))
End If

If showax = "O" Then
    ' The left margins ph1 (screen) and ph2 (printer) grow with the label digit count sigf(sigy)
    ' at 8 units per character, scaled by the font-size ratio; without axes both are 0.
    ph1 = (sigf(sigy) + 2) * 8 * screenv2 / rscr + 12
    If dpixtab = "O" Then Call echellex(ph1)
    ph2 = (sigf(sigy) + imod) * 8 * printerv2 / rptr + 5
Else
    ph1 = 0
    ph2 = 0
    phii(snst) = 0
End If

If barpic <> "o" And 0 And bacpic = "O" And imprim = "o" Then backpic3(prit)

If "oui" = "oui" And bacpic = "O" Then backpic1(snst, prit)

If showax = "O" And disp = 1 Then

    If dpixtab = "O" Then o = 12615935 Else o = 12632256
    
32032:

    ' The two BF boxes fill the label margin and the area right of lecr with colour o. The axis is
    ' then drawn blue at ph when dpixtab is "O", black at ph1 otherwise, or as a 3D line.
    If t3d <> "O" Then
        Call drz_line(CShort(191), CShort(snst), ph1, 0, -CSng(ph1), resovs, CShort(0), CShort(1), o, "BF")
        Call gdscr(CShort(snst))
        Call drz_line(CShort(191), CShort(snst), lecr, 0, resohs, resovs, CShort(0), CShort(1), o, "BF")
        If dpixtab = "O" Then
            lncol = &HFF0000
            Call drz_line(CShort(191), CShort(snst), ph, 5, ph, hecr - 5, CShort(0), CShort(0), lncol, "")
        Else
            lncol = &H0
            Call drz_line(CShort(191), CShort(snst), ph1, l, ph1, hecr + h2, CShort(0), CShort(0), lncol, "")
        End If
    Else
        Call drz_line(CShort(191), CShort(snst), ph1, 0, -CSng(ph1), resovs, CShort(0), CShort(1), o, "BF")
        Call gdscr(CShort(snst))
        Call drz_line(CShort(191), CShort(snst), lecr, 0, resohs, resovs, CShort(0), CShort(1), o, "BF")
        Call line3e(snst, ph1, l, ph1, hecr + h2, 0.785375!, 10, QBColor(0))
    End If

End If

32033:

If imprimif(imp) > 0 And showax = "O" Then
    If t3d <> "O" Then
        ' The printer axis uses width tunax, and the width is reset to 1 afterwards.
        prz_drawwidth(CShort(tunax))
        Call prz_line(ph2, l, ph2, hecr + h2, 0, 0, -1, "", "prog1b")
        prz_drawwidth(1)
    Else
        Call line3pe(ph2, l, ph2, hecr + h2, 0.785375!, 10, QBColor(0), prit)
    End If
End If

If showax = "O" Then

Call prefix1(snst, disp, prit)

phii(snst) = ph1

32041:

' When the range stays on one side of zero, maxi comes from the drawable height divided by the y
' scale, plus |epsilon|. When it crosses zero, maxi is the larger absolute endpoint; for example,
' y1 -5 and y2 3 give 5.
If y2 <= 0 Or signy2 = -1 Or (y1 >= 0 And signy1 <> -1) Then
    maxi = (hecr - margey) / eyy(snst) + Math.Abs(epsilon)
End If

32042:

If (y1 < 0 Or signy1 = -1) And (y2 > 0 And signy2 <> -1) Then

32043:

If Math.Abs(y1) >= Math.Abs(y2) Then maxi = Math.Abs(y1)

32044:

If Math.Abs(y2) > Math.Abs(y1) Then maxi = Math.Abs(y2)

32045:

End If

32050:

Call semilog()

32060:

Call ynom()

32191:

g = hliu

migry = 0

32192:

If (y1 < 0 Or signy1 = -1) And (y2 > 0 And signy2 <> -1) Then

32194:

' For a range that crosses zero, the loop finds migry, the graduation value nearest zero with its
' sign kept, and g gets one extra step.
k = y1

g = hliu + 1

32198:

m = 1
gry = (hliu - m) * (16 * cores) / eyy(snst) + k
migry = gry

32200:

For m = sgrad1 To hliu Step sgrad1

32202:

gry = (hliu - m) * (16 * cores) / eyy(snst) + k

32204:

If Math.Abs(gry) < Math.Abs(migry) Then
32206:
If gry < 0 Then migry = -Math.Abs(gry)
32208:
If gry >= 0 Then migry = Math.Abs(gry)
32210:
Else

32211:

End If

32214:

Next

32216:

Else

32218:

k = 0

32220:

End If

d1t = 0

Call forcol(CShort(snst))

32221:

' t is the spacing between graduations used by expolog; hecr 400, hliu 10 and cores 1 give
' (400-16)/9 ≈ 42.67.
t = (hecr - 16 * cores) / (hliu - 1)

32222:

' j is a Single, so sgrad1 may be fractional; each pass draws one tick and its label.
For j = sgrad1 To g Step sgrad1

h = borbin(j, sgrad1, CSng(g), sgrad1)

d1t = d1t + 1

32224:

' d is the graduation index given to expolog and sni its sign, while bm is the label offset for
' loscry and locatepr. Positive ranges count d down from hliu; negative ranges use -j, or the
' running count d1t when yaxo is "Y".
If y1 >= 0 And signy1 <> -1 Then

32226:

d = hliu + 1 - j
sni = 1
bm = 0

32228:

End If

32230:

If y2 <= 0 Or signy2 = -1 Then

32232:

If yaxo <> "Y" Then
    d = -j
    sni = -1
    If dpixtab = "O" Then
        bm = 0
    Else
        bm = -1
    End If
Else
    d = d1t
    sni = -1
    bm = 0
End If

32234:

End If

32236:

If (y1 < 0 Or signy1 = -1) And (y2 > 0 And signy2 <> -1) Then

32238:

d = hliu + 1 - j
sni = 1
bm = -1

32240:

End If

32241:

If imprimif(imp) > 0 Then

    Call prz_currenty(pve + (j - loin) * 16 * cores * coin, CShort(0), CShort(0))
    Call prz_currentx(ph2, CShort(0), CShort(0))
    retx = prs_currentx(pzcase)
    yaxis = prs_currenty(pzcase)
    
    ' When tracklin is "n", only short ticks are drawn: 5 units left, or a 20-unit diagonal in 3D.
    ' Otherwise every fifth graduation (j = 1, 6, 11 …) becomes a dotted line across the plot
    ' width. That line is skipped within 1% of pve so the top edge is not overdrawn.
    If tracklin = "n" Then
        If t3d <> "O" Then
            Call prz_line(retx, yaxis, retx - 5, yaxis, 0, 0, -1, "", "prog1b")
        Else
            Call prz_line(retx, yaxis, CSng(retx + (Math.Cos(0.785375!) * 10 * 2)), CSng(yaxis - (Math.Sin(0.785375!) * 10 * 2)), 0, 0, QBColor(8), "", "prog1b")
        End If
    Else
        If Int((j - 1) / 5) = (j - 1) / 5 Then
            Call prz_drawwidth(1)
            Call prz_drawstyle(1)
            If t3d <> "O" Then
                If yaxis > pve * 1.01 Then Call prz_line(retx, yaxis, retx + lcou * 8 - ph2, yaxis, 0, 0, QBColor(8), "", "prog1b")
            Else
                If yaxis > pve * 1.01 Then Call line3pe(retx, yaxis, retx + lcou2 * 8 - ph2, yaxis, 0.785375!, 10, QBColor(8), prit)
            End If
            ' Width and style are restored so later printer lines are solid at the axis width.
            Call prz_drawwidth(CShort(tunax))
            Call prz_drawstyle(0)
        Else
            If t3d <> "O" Then
                Call prz_line(retx, yaxis, retx - 5, yaxis, 0, 0, -1, "", "prog1b")
            Else
                Call prz_line(retx, yaxis, CSng(retx + (Math.Cos(0.785375!) * 10 * 2)), CSng(yaxis - (Math.Sin(0.785375!) * 10 * 2)), 0, 0, QBColor(8), "", "prog1b")
            End If
        End If
    End If
    
End If

If disp = 1 Then

32242:

Call drz_currenty(191, CShort(snst), pve + (j - loin) * 16 * cores * coin, CShort(0), CShort(0))
Call drz_currentx(191, CShort(snst), ph1, CShort(0), CShort(0))
z4 = drs_currentx(191, snst)
f1t = drs_currenty(191, snst)

If tracklin = "n" Then
    If t3d <> "O" Then
        Call drz_line(191, snst, CSng(z4), f1t, CSng(z4 - 5), CSng(f1t), CShort(0), CShort(0), CInt(0), "")
    Else
        Call drz_line(191, snst, CSng(z4), f1t, CSng(z4 + (Math.Cos(0.785375!) * 10 * 2)), CSng(f1t - (Math.Sin(0.785375!) * 10 * 2)), 0, 0, QBColor(8), "")
    End If
Else
    If Int((j - 1) / 5) = (j - 1) / 5 Then
        If t3d <> "O" Then
            If f1t > pve * 1.01 Then Call drz_line(191, snst, CSng(z4), f1t, CSng(z4 + lcou * 8 - ph1), CSng(f1t), CShort(0), CShort(0), CInt(QBColor(7)), "")
        Else
            If f1t > pve * 1.01 Then Call line3e(snst, z4, f1t, z4 + lcou2 * 8 - ph1, f1t, 0.785375!, 10, QBColor(7))
        End If
    Else
        If t3d <> "O" Then
            Call drz_line(191, snst, CSng(z4), f1t, CSng(z4 - 5), CSng(f1t), CShort(0), CShort(0), CInt(0), "")
        Else
            Call drz_line(191, snst, CSng(z4), f1t, CSng(z4 + (Math.Cos(0.785375!) * 10 * 2)), CSng(f1t - (Math.Sin(0.785375!) * 10 * 2)), 0, 0, QBColor(8), "")
        End If
    End If
End If

' loscry places this graduation's screen label using bm and ady.
Call loscry(snst, j, bm, ady)

End If

32244:

Call expolog(d, sni, t, migry, k, snst, h)

If imprimif(imp) > 0 Then
    Call locatepr(j, bm, adj0yp, ady, prit)
End If

Call aproxo(prit)

32380:

If (y1 < 0 Or signy1 = -1) And (y2 > 0 And signy2 <> -1) Then

  If Math.Abs(gry) < 0.00001 Then
    GoTo dasy
  End If

End If

Call prog1prity(snst, sigy, disp, prit)

dasy:

If debogwr = "O" Then
    Call newfprint(3, "module = " & modulo & " : " & fonktion & " : instance = " & CStr(snst) & "valeur graduation y = " & CStr(gry))
End If

32390:

32400:

Next

' Channel 4 is closed once after the loop if popeni reports it open.
If popeni(4) = 1 Then Call pclose(4)

End If

32420:

End If

62000:

axe = "x"

If showax = "O" Then

62010:

' Unless qdat is "o" or "O", u is the x span that fits the columns left after the labels; ecx is
' then 10 raised to fax as read after factorfax(u), so a fax of 3 gives 1000.
If qdat <> "o" And qdat <> "O" Then

62019:

u = (lcou - (sigf(sigy) + 2.625)) / co / exx(snst) + Math.Abs(delta)

62020:

Call factorfax(u)

ecx = 10 ^ fax
ecxx(snst) = ecx

62039:

Else

62040:

ecx = 0
ecxx(snst) = 0

62041:

End If

72010:

If y2 <= 0 Or signy2 = -1 Then

If imprimif(imp) > 0 And barpic <> "o" Then
    prz_drawwidth(CShort(tunax))
End If

72050:

If x1 >= 0 Then

Call pasx()
axe = "y/x"
Call grax1(snst, 0, "1b", disp, prit)

esp = calesp()

If disp = 1 Then

72260:

' A closing tick of 8 units is drawn upward at column lcou-esp on screen and lcou-0.5 on the
' printer. It is drawn only when limd1/limd2 is below lcou, and only if ynomu is not "O" or yaxo
' is "Y".
If limd1 < lcou Then

72270:

Call drz_currenty(CShort(191), snst, pve, CShort(0), CShort(0))
Call drz_currentx(CShort(191), snst, CSng((lcou - esp) * cof8), CShort(0), CShort(0))
z4 = drs_currentx(191, snst)
f1t = drs_currenty(191, snst)
If ynomu <> "O" Or yaxo = "Y" Then _
Call drz_line(CShort(191), snst, CSng(z4), f1t, CSng(z4), CSng(f1t - 8), CShort(0), CShort(0), CInt(0), "")

72275:

Else

72280:

End If

End If

If imprimif(imp) > 0 And limd2 < lcou Then
    Call prz_currenty(pve, CShort(0), CShort(0))
    Call prz_currentx(CSng((lcou - 0.5) * cof8), CShort(0), CShort(0))
    retx = prs_currentx(pzcase)
    yaxis = prs_currenty(pzcase)
    prz_drawwidth(1)
    If ynomu <> "O" Or yaxo = "Y" Then Call prz_line(retx, yaxis, retx, yaxis - 8, 0, 0, -1, "", "prog1b")
End If

72290:

End If

72300:

End If

End If

' Bar/picture mode returns here, before curves, comments and finalization.
If barpic = "o" Or pixwycur = "o" Then Exit Sub

120000:

If visu = "o" Then
    Call wart(nopsum, 0)
    Call courbes(snst, disp, prit)
End If

123600:

Call lastlin(snst, disp, prit)

ech1b:

123898:

Call comment(lblanc, cblanc, 1, prit)

123899:

If testkit(1) Then Exit Sub

124893:

' A preview containing "o" returns before printfin runs.
If InStr(preview, "o") > 0 Then Exit Sub

F10:

124894:

If selmodinlauf = 0 Then Call printfin()

124895:

If testkit(1) Then Exit Sub
If selmodinlauf = 1 Then Exit Sub

124896:

' t50 "X" jumps straight to End, which stops the whole application.
If t50 = "X" Then GoTo 1099

124897:

' These flags restart the sub at 32000, redrawing the chart with the same arguments.
If pondu = "O" And testvu(0) = 0 Then GoTo 32000

124898:

If final = "o" Then GoTo 32000

124899:

If final2 = "o" Then GoTo 32000

' Every case not handled above reaches End and terminates the program, not only this sub.
If relance = "o" Then Exit Sub

1099:

125000:

End

catcherror:

125600:

Call errorplus()

' An answer of 6 (Yes) resumes after the failing statement. Any other answer counts the error in
' repet, sets varquit to "O" and calls sortie.
If showmess(1, ErrorToString() & msgplus & ". " & mess(698, 0), 20, mess(98, 0)) = 6 Then

125610:

Resume Next

End If

Resume suiterr1

suiterr1:

125630:

repet = repet + 1

varquit = "O"

Call sortie()

End Sub
End Module
