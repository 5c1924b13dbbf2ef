Partial Module EQUAZ

    'NOM DES REPERTOIRES DE COMMANDE ET DE STOCKAGE


    Sub curves12()
        ' Any runtime error jumps to L0, shows the message and ends with varquit = "O" and
        ' sortie(), so a failed transfer never returns normally.
        On Error GoTo L0
        'LECTURE HORS LIGNE DES COORDONNEES CAO
        Dim varpoint As Integer = 1
        Dim k As Integer
        ' For "adoc" input, curves 1..nbc are written, with points read from poordx/poordy indexed
        ' as (point, curve).
        If parsertyp = "adoc" Then
            Dim pointeur As Integer
            Dim nop2 As Short
501:        nop2 = nbc
            ' c is not declared here, so this loop changes the module-level counter.
            c = 1
            While c <= nop2
                Dim nop1 As Integer = nop(c)
                pointeur = 1
                While pointeur <= nop1
                    fiche.absc = poordx(pointeur, c)
                    fiche.ordo = poordy(pointeur, c)
                    fiche.ordcorb = c
                    fiche.ordpnt = pointeur
                    ' varpoint counts points across all curves and is never reset per curve, so
                    ' curves with 3 and 2 points give varpoint 1..5; calcnumpos1 maps that running
                    ' index to the record number in file 1.
                    k = calcnumpos1(nbc, varpoint)
                    FilePut(1, fiche, k)
                    varpoint = varpoint + 1
601:                pointeur = pointeur + 1
                End While
701:            fiche2.nopi = nop(c)
                ' One header record per curve goes to record c of file 2, holding its point count,
                ' a weight of 1 and its name.
                fiche2.pondi = 1
801:            fiche2.nomi = nm1(c)
901:            FilePut(2, fiche2, c)
1001:           c += 1
            End While
        End If
        ' For "dxf" input only curve 1 is written, reading row 0 of doordx/doordy with the point
        ' index in the second dimension.
        If parsertyp = "dxf" Then
            Dim pointeur As Integer
            Dim nop1 As Integer
1501:       nop1 = nop(1)
            pointeur = 1
            While pointeur <= nop1
                fiche.absc = doordx(0, pointeur)
                fiche.ordo = doordy(0, pointeur)
                fiche.ordcorb = 1
                fiche.ordpnt = pointeur
                k = calcnumpos1(nbc, varpoint)
                FilePut(1, fiche, k)
                varpoint = varpoint + 1
1601:           pointeur = pointeur + 1
            End While
1701:       fiche2.nopi = nop(1)
            fiche2.pondi = 1
1801:       fiche2.nomi = nm1(1)
1901:       FilePut(2, fiche2, 1)
        End If
        'FIN TRANSFERT
        ef_update(2, -1)
        Exit Sub
L0:
6000:   errorplus()
        ' Shows the error text plus msgplus with style 16 and title mess(98,0); k only receives
        ' the result.
        k = showmess(0, ErrorToString() + msgplus, 16, mess(98, 0))
        Resume L1
L1:
        varquit = "O"
        sortie()
    End Sub

    ''' <summary>
    ''' Builds one addLine(x1,y1,x2,y2); call from segment fq of copoints; decit keeps a dot decimal
    ''' even when the culture prints a comma.
    ''' </summary>
    Sub dclarline(ByVal fq As Short)

        dclarm(fq) = "addLine(" + decit(copoints(fq).pnt1x) + "," + decit(copoints(fq).pnt1y) + "," + decit(copoints(fq).pnt2x) + "," + decit(copoints(fq).pnt2y) + ");"
    End Sub

    Sub dclarple(ByVal fq As Short)
        ' ch1 closes each statement and appends q, which keeps the generated statements apart in
        ' the output text.
        Dim ch1 As String = ";" + q
        ' For fq = 3 this gives "var pta3, ptb3;" + q + "pta3= new Vector(x1,y1);" + q + "ptb3=new
        ' Vector(x2,y2);". The Line in dclarl and the addEntity in dclare reuse these names, so
        ' the three strings must be emitted in this order.
        dclarp(fq) = "var" + " pta" + CStr(fq) + "," + " ptb" + CStr(fq) + ch1 + "pta" + CStr(fq) + "= new Vector(" + decit(copoints(fq).pnt1x) + "," + decit(copoints(fq).pnt1y) + ")" + ch1 + "ptb" + CStr(fq) + "=new Vector(" + decit(copoints(fq).pnt2x) + "," + decit(copoints(fq).pnt2y) + ");"
        dclarl(fq) = "var lin" + CStr(fq) + ch1 + "lin" + CStr(fq) + "= new Line(doc,pta" + CStr(fq) + ",ptb" + CStr(fq) + ");"
        dclare(fq) = "doc.addEntity(lin" + CStr(fq) + ");"
    End Sub

    Sub dclarsline(ByVal fq As Short, ByVal fq2 As Short, ByVal fq3 As Short, ByVal fq4 As Short)
        Dim ch1 As String = ";" + q
        fq2 = maxumi(fq3, fq4) + 1
        fq3 = maxumi(fq3, fq4) + 2
        ' The first segment (fcopoints) is written when modbord is 2 and testbordurinf(fq,1) is
        ' False, or when modbord is 1 and the segment type is not 2. Any other modbord writes
        ' nothing and leaves the earlier content of the slot.
        If (modbord = 2 And Not testbordurinf(fq, 1)) _
        Or (modbord = 1 And copoints(fq).type <> 2) Then
            dclarsm1(fq) = "addLine(" + decit(fcopoints(fq).pnt1x) + "," + decit(fcopoints(fq).pnt1y) + "," + decit(fcopoints(fq).pnt2x) + "," + decit(fcopoints(fq).pnt2y) + ");"
        End If
        ' The second segment (gcopoints) follows the same rule, using testbordursup and type 3.
        If (modbord = 2 And Not testbordursup(fq, 1)) _
        Or (modbord = 1 And copoints(fq).type <> 3) Then
            dclarsm2(fq) = "addLine(" + decit(gcopoints(fq).pnt1x) + "," + decit(gcopoints(fq).pnt1y) + "," + decit(gcopoints(fq).pnt2x) + "," + decit(gcopoints(fq).pnt2y) + ");"
        End If
        ' The third segment, from hcopoints, exists only from position 2 on.
        If fq > 1 Then
            fq4 = fq3 + 3
            dclarsm3(fq) = "addLine(" + decit(hcopoints(fq).pnt1x) + "," + decit(hcopoints(fq).pnt1y) + "," + decit(hcopoints(fq).pnt2x) + "," + decit(hcopoints(fq).pnt2y) + ");"
        End If
    End Sub

    ''' <summary>
    ''' Uses the same selection rules as dclarsline, but each segment becomes Vector, Line and
    ''' addEntity statements numbered from fq3 and fq4 instead of fq. The parameters are ByVal, so
    ''' reassigning them stays local.
    ''' </summary>
    Sub dclarsple(ByVal fq As Short, ByVal fq2 As Short, ByVal fq3 As Short, ByVal fq4 As Short)
        Dim ch1 As String = ";" + q
        ' If maxumi(fq3, fq4) returns m, the three segments use numbers m+1, m+2 and m+5, because
        ' fq4 = fq3 + 3 after fq3 has become m+2. For example, m = 10 gives pta11, pta12 and
        ' pta15.
        fq2 = maxumi(fq3, fq4) + 1
        fq3 = maxumi(fq3, fq4) + 2
        If (modbord = 2 And Not testbordurinf(fq, 1)) _
        Or (modbord = 1 And copoints(fq).type <> 2) Then
            'le premier segment de l'amortisseur 
            dclarsp1(fq) = "var" + " pta" + CStr(fq2) + "," + " ptb" + CStr(fq2) + ch1 + "pta" + CStr(fq2) + "= new Vector(" + decit(fcopoints(fq).pnt1x) + "," + decit(fcopoints(fq).pnt1y) + ")" + ch1 + "ptb" + CStr(fq2) + "=new Vector(" + decit(fcopoints(fq).pnt2x) + "," + decit(fcopoints(fq).pnt2y) + ");"
            dclarsl1(fq) = "var lin" + CStr(fq2) + ch1 + "lin" + CStr(fq2) + "= new Line(doc,pta" + CStr(fq2) + ",ptb" + CStr(fq2) + ");"
            dclarse1(fq) = "doc.addEntity(lin" + CStr(fq2) + ");"
        End If
        If (modbord = 2 And Not testbordursup(fq, 1)) _
        Or (modbord = 1 And copoints(fq).type <> 3) Then
            ' le second segment de l'amortisseur
            dclarsp2(fq) = "var" + " pta" + CStr(fq3) + "," + " ptb" + CStr(fq3) + ch1 + "pta" + CStr(fq3) + "= new Vector(" + decit(gcopoints(fq).pnt1x) + "," + decit(gcopoints(fq).pnt1y) + ")" + ch1 + "ptb" + CStr(fq3) + "=new Vector(" + decit(gcopoints(fq).pnt2x) + "," + decit(gcopoints(fq).pnt2y) + ");"
            dclarsl2(fq) = "var lin" + CStr(fq3) + ch1 + "lin" + CStr(fq3) + "= new Line(doc,pta" + CStr(fq3) + ",ptb" + CStr(fq3) + ");"
            dclarse2(fq) = "doc.addEntity(lin" + CStr(fq3) + ");"
        End If
        If fq > 1 Then
            ' le troisieme segment
            fq4 = fq3 + 3
            dclarsp3(fq) = "var" + " pta" + CStr(fq4) + "," + " ptb" + CStr(fq4) + ch1 + "pta" + CStr(fq4) + "= new Vector(" + decit(hcopoints(fq).pnt1x) + "," + decit(hcopoints(fq).pnt1y) + ")" + ch1 + "ptb" + CStr(fq4) + "=new Vector(" + decit(hcopoints(fq).pnt2x) + "," + decit(hcopoints(fq).pnt2y) + ");"
            dclarsl3(fq) = "var lin" + CStr(fq4) + ch1 + "lin" + CStr(fq4) + "= new Line(doc,pta" + CStr(fq4) + ",ptb" + CStr(fq4) + ");"
            dclarse3(fq) = "doc.addEntity(lin" + CStr(fq4) + ");"

        End If
    End Sub


    Function decin(ByRef numstr As String) As String

        'ou retire les virgules pour afficher un nombre décimal utilisable par un parser
        On Error GoTo L1
        Dim litt As String
        Dim nwnumstr, nwnumstr2 As String
        Dim Pos1, Pos2 As Short
        Dim nbrstr As Single
        litt = ""
        ' If this conversion raises error 13, the handler sets litt and Resume Next continues on
        ' the next line. The separator swap below therefore runs only for strings the current
        ' culture cannot read as a number; otherwise numstr is returned unchanged.
        nbrstr = numstr
        If litt = "resume" Then
            Pos1 = InStr(numstr, ",")
            Pos2 = InStr(numstr, ".")
            ' A string with only a comma gets a dot ("3,5" becomes "3.5"), and one with only a dot
            ' gets a comma; a string with both or neither comes back unchanged.
            If Pos1 > 0 And Pos2 = 0 Then
                nwnumstr2 = Left(numstr, Pos1 - 1) & "." & Right(numstr, Len(numstr) - Pos1)
                decin = nwnumstr2
                Exit Function
            End If
            If Pos2 > 0 And Pos1 = 0 Then
                nwnumstr = Left(numstr, Pos2 - 1) & "," & Right(numstr, Len(numstr) - Pos2)
                decin = nwnumstr
                Exit Function
            End If
        End If
        decin = numstr
L0:     Exit Function
L1:     If Err.Number = 13 Then
            litt = "resume"
            Resume Next
        End If
        ' Any other error also returns the input unchanged.
        decin = numstr
        Resume L0
    End Function

    ''' <summary>
    ''' Converting the Double with the current culture may use a comma decimal. The first comma is
    ''' replaced by a dot, so "12,75" becomes "12.75", while a dot-culture string passes through as
    ''' is.
    ''' </summary>
    Public Function decit(ByVal numstr As Double) As String

        'remplace la , par un . dans un nombre double
        Dim st, st2, st3 As String
        Dim chiff As Short
        st = numstr
        chiff = InStr(st, ",")
        If chiff > 0 Then
            st2 = Left(st, chiff - 1)
            st3 = Mid(st, chiff + 1, Len(st) - chiff)
            decit = st2 + "." + st3
        Else
            decit = st
        End If
    End Function

    ''' <summary>
    ''' Gives the same result as decit, but overwrites the comma in place with the Mid statement.
    ''' </summary>
    Public Function delp(ByVal srcstr As Double) As String
        'remplace la , par un . dans un nombre double
        Dim chiff As Short
        Dim st As String
        st = srcstr
        chiff = InStr(st, ",")
        If chiff > 0 Then Mid(st, chiff, 1) = "."
        Return st
    End Function

    ''' <summary>
    ''' Collects the distinct non-empty colors of copoints(1..nbl) into diflincol from index 1 and
    ''' returns their count. fiche3.opcoli becomes 2 when at least one color exists, else 0; with no
    ''' colors, diflincol is not resized and keeps its previous contents.
    ''' </summary>
    Function detercol(ByVal nbl As Short) As Short

        Dim diflnc As Short
        'SELECTION DES COULEURS DIFFERENTES
        For fq As Short = 1 To nbl
            If copoints(fq).color = "" Then Continue For
            ' The first color found resets diflincol to a single entry; the check below then finds
            ' it, so it is not added twice.
            If diflnc = 0 Then
                ReDim diflincol(1)
                diflincol(1) = copoints(fq).color
                diflnc = 1
            End If
            'teste si la couleur affectée à unm point est différente de celle du dernier point scanné
            Dim controle As Short = 0
            ' Linear search over the colors kept so far: red, blue, red gives diflnc = 2.
            For i As Short = 1 To diflnc
                If copoints(fq).color = diflincol(i) Then
                    controle = 1
                    Exit For
                End If
            Next
            If controle = 0 Then
                'si oui, mise à jour des couleurs
                diflnc = diflnc + 1
                ReDim Preserve diflincol(diflnc)
                diflincol(diflnc) = copoints(fq).color
            End If
        Next

        If diflnc > 0 Then
            fiche3.opcoli = 2
        Else
            fiche3.opcoli = 0
        End If
        Return diflnc
    End Function

    ''' <summary>
    ''' Returns the lowercased base folder of a path. A trailing backslash is removed first, then
    ''' the last segment is dropped when it equals one of the five known folder names.
    ''' </summary>
    Function deterepinit(ByVal myrep As String) As String

        myrep = LCase(myrep)
        Dim Pos As Short
        Dim Pos1 As Short
        Dim voyl As String
        Dim nwnumstr As String
        Pos1 = Len(myrep)
        ' Starting at the last position, Mid returns only the final character, whatever the length
        ' argument.
        voyl = Mid(myrep, Pos1, Pos1)
        nwnumstr = Mid(myrep, 1, Pos1 - 1)
        If voyl = "\" Then
            myrep = nwnumstr
        End If
        Pos = InStrRev(myrep, "\")
        nwnumstr = Mid(myrep, Pos + 1, Len(myrep))
        nwnumstr = LCase(RTrim(nwnumstr))
        If nwnumstr = pctrep _
            Or nwnumstr = daorep _
            Or nwnumstr = xyrep _
            Or nwnumstr = linesrep _
            Or nwnumstr = bellines Then
            ' With xyrep as the last segment, "c:\a\b\<xyrep>\" gives "c:\a\b".
            deterepinit = Mid(myrep, 1, Pos - 1)
        Else
            GoTo L1
        End If


        Exit Function
' Otherwise everything before "\balgvalidation" is kept, so "c:\a\balgvalidation\x" gives "c:\a".
' Without that marker, the path is returned lowercased and without its trailing backslash.
L1:     Pos = InStr(myrep, "\balgvalidation")

        If Pos > 0 Then
            deterepinit = Mid(myrep, 1, Pos - 1)
        Else
            deterepinit = myrep
        End If
    End Function

    ''' <summary>
    ''' Both counters are reset first, so numli = 0 leaves both at 0. A type below 1, including a
    ''' negative one, counts as secondary.
    ''' </summary>
    Sub difmainsec(ByVal numli As Short)

        'nombre de lignes principales, line type = 1, nbmain
        'nombre de lignes secondaire, line type = 0 , nbsec
        Dim numpt As Short
        nbmain = 0
        nbsec = 0
        For numpt = 1 To numli
            If copoints(numpt).type < 1 Then
                nbsec = nbsec + 1
            Else
                nbmain = nbmain + 1
            End If
        Next
    End Sub


    ''' <summary>
    ''' The e-segment goes to edclarm(i, rep), but from i = 2 on the i- and j-segments are stored in
    ''' ijdclarm by i only, so a later call with another rep overwrites them.
    ''' </summary>
    Sub edclarline(ByVal i As Short, ByVal rep As Short)

        edclarm(i, rep) = "addLine(" + decit(ecopoints(i).pnt1x) + "," + decit(ecopoints(i).pnt1y) + "," + decit(ecopoints(i).pnt2x) + "," + decit(ecopoints(i).pnt2y) + ");"
        If i > 1 Then
            ijdclarm(i, 1) = "addLine(" + decit(icopoints(i).pnt1x) + "," + decit(icopoints(i).pnt1y) + "," + decit(icopoints(i).pnt2x) + "," + decit(icopoints(i).pnt2y) + ");"
            ijdclarm(i, 2) = "addLine(" + decit(jcopoints(i).pnt1x) + "," + decit(jcopoints(i).pnt1y) + "," + decit(jcopoints(i).pnt2x) + "," + decit(jcopoints(i).pnt2y) + ");"
        End If
    End Sub

    ''' <summary>
    ''' Variable numbers are offset by nbeq2: with nbeq2 = 20 and i = 3, the statements name pta23,
    ''' ptb23 and lin23.
    ''' </summary>
    Sub edclarple(ByVal i As Short, ByVal rep As Short, ByVal nbeq2 As Short)
        Dim ch1 As String = ";" + q
        edclarp(i, rep) = "var" + " pta" + CStr(nbeq2 + i) + "," + " ptb" + CStr(nbeq2 + i) + ch1 + "pta" + CStr(nbeq2 + i) + "= new Vector(" + decit(ecopoints(i).pnt1x) + "," + decit(ecopoints(i).pnt1y) + ")" + ch1 + "ptb" + CStr(nbeq2 + i) + "=new Vector(" + decit(ecopoints(i).pnt2x) + "," + decit(ecopoints(i).pnt2y) + ");"
        edclarl(i, rep) = "var lin" + CStr(nbeq2 + i) + ch1 + "lin" + CStr(nbeq2 + i) + "= new Line(doc,pta" + CStr(nbeq2 + i) + ",ptb" + CStr(nbeq2 + i) + ");"
        edclare(i, rep) = "doc.addEntity(lin" + CStr(nbeq2 + i) + ");"
        ' From i = 2 on, the i- and j-segments use the prefixes ptia/ptib/ilin and ptja/ptjb/jlin.
        ' They share the number nbeq2 + i with the e-segment without name clashes; slot 1 holds i
        ' and slot 2 holds j.
        If i > 1 Then
            ijdclarp(i, 1) = "var" + " ptia" + CStr(nbeq2 + i) + "," + " ptib" + CStr(nbeq2 + i) + ch1 + "ptia" + CStr(nbeq2 + i) + "= new Vector(" + decit(icopoints(i).pnt1x) + "," + decit(icopoints(i).pnt1y) + ")" + ch1 + "ptib" + CStr(nbeq2 + i) + "=new Vector(" + decit(icopoints(i).pnt2x) + "," + decit(icopoints(i).pnt2y) + ");"
            ijdclarl(i, 1) = "var ilin" + CStr(nbeq2 + i) + ch1 + "ilin" + CStr(nbeq2 + i) + "= new Line(doc,ptia" + CStr(nbeq2 + i) + ",ptib" + CStr(nbeq2 + i) + ");"
            ijdclare(i, 1) = "doc.addEntity(ilin" + CStr(nbeq2 + i) + ");"
            ijdclarp(i, 2) = "var" + " ptja" + CStr(nbeq2 + i) + "," + " ptjb" + CStr(nbeq2 + i) + ch1 + "ptja" + CStr(nbeq2 + i) + "= new Vector(" + decit(jcopoints(i).pnt1x) + "," + decit(jcopoints(i).pnt1y) + ")" + ch1 + "ptjb" + CStr(nbeq2 + i) + "=new Vector(" + decit(jcopoints(i).pnt2x) + "," + decit(jcopoints(i).pnt2y) + ");"
            ijdclarl(i, 2) = "var jlin" + CStr(nbeq2 + i) + ch1 + "jlin" + CStr(nbeq2 + i) + "= new Line(doc,ptja" + CStr(nbeq2 + i) + ",ptjb" + CStr(nbeq2 + i) + ");"
            ijdclare(i, 2) = "doc.addEntity(jlin" + CStr(nbeq2 + i) + ");"
        End If
    End Sub

End Module
