' Asks the user for one data point, an x value and then a y value, through a chain of prompts.
' Each prompt runs udrzload, sets the Texte1 text, calls evalutext and reads the reply from
' intermed. When fiche3.qdati is "O" in either case, x is a date: its parts are asked in the order
' set by fiche3.opdati, stored in an, mois and jour at (f, limi1, inum), then turned into newabs
' by calcul.prog1nnj. Otherwise x is any number and goes straight into newabs. The y value goes
' into newordo, and retstr receives the date parts or x joined with y. A rejected reply sends
' control back to the label of its own prompt with GoTo, and "annul" or a true testkit(1) leaves
' the sub at once.
Imports Microsoft.VisualBasic.Compatibility
Imports System
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Windows.Forms
Partial Module AJOUTZ
    ''' <summary>
    ''' limi1 is the second index into the an, mois and jour arrays. retstr is assigned only on the
    ''' last line, so after a cancel or a function-key exit the caller's string is left as it was.
    ''' </summary>
    Public Sub incoord(ByVal limi1 As Short, ByRef retstr As String)
        Dim dummy As Short
        Dim intermedx, iresponse As String
        ' Running echo of the accepted answers, shown in parentheses in each later prompt. It
        ' starts from the trimmed Texte1 at entry plus " - ", so the replies 2020, 3 and 7 build
        ' "<text> - 2020/3/7".
        Dim aretendre As String
        Dim result As String
        Dim deuxiemejour As Short
        Dim deuxiememois As Short
        Dim deuxiemean As Integer
        Dim libmois As Short
        Dim texto As String
        ' Machine form of the answers that ends up in retstr. It starts as Nothing, and VB string
        ' concatenation treats Nothing as empty, so the first append in the opdati 4 branch yields
        ' just the month.
        Dim newdato As String
        aretendre = Trim(Texte1) + " - "
        ' UCase lets both "o" and "O" select date entry; any other value falls to the plain
        ' numeric x prompt in the Else branch.
        If UCase(fiche3.qdati) = "O" Then
            ' Values 0 and 1 ask for a full date in the order year, month, day. If opdati is
            ' outside 0–4, no date prompt runs and the values already held in the arrays are
            ' converted below.
            If fiche3.opdati = 1 Or fiche3.opdati = 0 Then
2006:           udrzload()
                libmois = 1
                texto = mess(31, 1)
                Texte1 = concatext(libmois, texto)
                libmois = 1
                Call guessme(libmois)
                antwort = "o"
                evalutext()
                'traiter ici les touches de fonction
                If testkit(1) = True Then
                    Exit Sub
                ElseIf intermed = "annul" Then
                    ' On cancel, the parts already accepted stay in the arrays. For example, a
                    ' year stored on the first prompt remains if the user cancels at the month
                    ' prompt.
                    varquit2 = "O"
                    dummy = showmess(0, mess(29, 0), 64, mess(99, 0))
                    bfrexit()
                    Exit Sub
                End If
                ' The year bounds span the whole Integer range, so negative and zero years pass
                ' this check.
                intermedx = chekinteger(intermed, Integer.MinValue, Integer.MaxValue)
                ' chekinteger answers with a status string. The four failure statuses re-prompt,
                ' and "ok" stores the value and moves to the next step.
                If intermedx = "nonum" Then
                    udrzload()
                    libmois = 1
                    texto = mess(30, 1)
                    Texte1 = concatext(libmois, texto)
                    GoTo 2006
                ElseIf intermedx = "noint" Then
                    dummy = showmess(0, mess(29, 0), 64, mess(98, 0))
                    GoTo 2006
                ElseIf intermedx = "tobig" Or intermedx = "tosmal" Then
                    udrzload()
                    libmois = 1
                    texto = mess(30, 1)
                    Texte1 = concatext(libmois, texto)
                    GoTo 2006
                ElseIf intermedx = "ok" Then
                    ' The year is written to the array as soon as it is accepted, before the month
                    ' and day are asked.
                    an(f, limi1, inum) = CType(intermed, Integer)
                    newdato = intermed
                    GoTo 2007
                End If
2007:           result = intermed
                aretendre = aretendre + result
2008:           udrzload()
                Feuille3.Commande2.Enabled = True
                ' The month prompt repeats what has been accepted so far, for example " (<text> -
                ' 2020) " followed by the month message.
                Texte1 = Texte1 + " (" + aretendre + ") " + mess(32, 0)
                libmois = 2
                Call guessme(libmois)
                antwort = "o"
                evalutext()
                'traiter ici les touches de fonction
                If testkit(1) = True Then
                    Exit Sub
                ElseIf intermed = "annul" Then
                    varquit2 = "O"
                    dummy = showmess(0, mess(29, 0), 64, mess(99, 0))
                    bfrexit()
                    Exit Sub
                End If
                ' Bounds 1 and 12 are passed to chekinteger here. Any of the four failure statuses
                ' sends control back to 2008.
                intermedx = chekinteger(intermed, 1, 12)
                If intermedx = "nonum" Then
                    udrzload()
                    libmois = 1
                    texto = mess(30, 1)
                    Texte1 = concatext(libmois, texto)
                    GoTo 2008
                ElseIf intermedx = "noint" Then
                    dummy = showmess(0, mess(30, 0), 16, mess(98, 0))
                    GoTo 2008
                ElseIf intermedx = "tobig" Or intermedx = "tosmal" Then
                    udrzload()
                    libmois = 1
                    texto = mess(30, 1)
                    Texte1 = concatext(libmois, texto)
                    GoTo 2008
                ElseIf intermedx = "ok" Then
                    mois(f, limi1, inum) = CType(intermed, Short)
                    newdato = newdato + "-" + intermed
                    GoTo 2012
                End If
2012:           result = Trim(intermed)
                aretendre = aretendre + "/" + result
2013:           udrzload()
                Feuille3.Commande2.Enabled = True
                Texte1 = Texte1 + " (" + aretendre + ") " + mess(33, 0)
                antwort = "o"
                evalutext()
                'traiter ici les touches de fonction
                If testkit(1) = True Then
                    Exit Sub
                ElseIf intermed = "annul" Then
                    varquit2 = "O"
                    dummy = showmess(0, mess(29, 0), 64, mess(99, 0))
                    bfrexit()
                    Exit Sub
                End If
                ' The day is bounded by 1–31 alone, whatever month was given, so month 2 with day
                ' 31 passes this check.
                intermedx = chekinteger(intermed, 1, 31)
                If intermedx = "nonum" Then
                    udrzload()
                    libmois = 1
                    texto = mess(30, 1)
                    Texte1 = concatext(libmois, texto)
                    GoTo 2013
                ElseIf intermedx = "noint" Then
                    dummy = showmess(0, mess(30, 0), 16, mess(98, 0))
                    GoTo 2013
                ElseIf intermedx = "tobig" Or intermedx = "tosmal" Then
                    udrzload()
                    libmois = 1
                    texto = mess(30, 1)
                    Texte1 = concatext(libmois, texto)
                    GoTo 2013
                ElseIf intermedx = "ok" Then
                    ' After this store, all three parts for this entry come from the user's
                    ' replies, and newdato reads, for example, "2020-3-7".
                    jour(f, limi1, inum) = CType(intermed, Short)
                    newdato = newdato + "-" + intermed
                    GoTo 2017
                End If
2017:           result = Trim(intermed)
                aretendre = aretendre + "/" + result
            End If
            ' Year and month only. The day is set to 15 after the month is accepted.
            If fiche3.opdati = 2 Then
2018:           udrzload()
                Feuille3.Commande2.Enabled = True
                libmois = 1
                texto = mess(31, 1)
                Texte1 = concatext(libmois, texto)
                antwort = "o"
                libmois = 1
                Call guessme(libmois)
                evalutext()
                'traiter ici les touches de fonction
                If testkit(1) = True Then
                    Exit Sub
                ElseIf intermed = "annul" Then
                    varquit2 = "O"
                    dummy = showmess(0, mess(29, 0), 64, mess(99, 0))
                    bfrexit()
                    Exit Sub
                End If
                intermedx = chekinteger(intermed, Integer.MinValue, Integer.MaxValue)
                If intermedx = "nonum" Then
                    udrzload()
                    libmois = 1
                    texto = mess(30, 1)
                    Texte1 = concatext(libmois, texto)
                    GoTo 2018
                ElseIf intermedx = "noint" Then
                    dummy = showmess(0, mess(29, 0), 64, mess(98, 0))
                    GoTo 2018
                ElseIf intermedx = "tobig" Or intermedx = "tosmal" Then
                    udrzload()
                    libmois = 1
                    texto = mess(30, 1)
                    Texte1 = concatext(libmois, texto)
                    GoTo 2018
                ElseIf intermedx = "ok" Then
                    an(f, limi1, inum) = CType(intermed, Integer)
                    newdato = intermed
                    GoTo 2022
                End If
2022:           result = intermed
                aretendre = aretendre + result
2023:           udrzload()
                Feuille3.Commande2.Enabled = True
                Texte1 = Texte1 + " (" + aretendre + ") " + mess(32, 0)
                antwort = "o"
                libmois = 2
                Call guessme(libmois)
                evalutext()
                'traiter ici les touches de fonction
                If testkit(1) = True Then
                    Exit Sub
                ElseIf intermed = "annul" Then
                    varquit2 = "O"
                    dummy = showmess(0, mess(29, 0), 64, mess(99, 0))
                    bfrexit()
                    Exit Sub
                End If
                intermedx = chekinteger(intermed, 1, 12)
                If intermedx = "nonum" Then
                    udrzload()
                    libmois = 1
                    texto = mess(30, 1)
                    Texte1 = concatext(libmois, texto)
                    GoTo 2023
                ElseIf intermedx = "noint" Then
                    dummy = showmess(0, mess(29, 0), 64, mess(98, 0))
                    GoTo 2023
                ElseIf intermedx = "tobig" Or intermedx = "tosmal" Then
                    udrzload()
                    libmois = 1
                    texto = mess(30, 1)
                    Texte1 = concatext(libmois, texto)
                    GoTo 2023
                ElseIf intermedx = "ok" Then
                    mois(f, limi1, inum) = CType(intermed, Short)
                    newdato = newdato + "-" + intermed
                    GoTo 2027
                End If
2027:           result = Trim(intermed)
                aretendre = aretendre + "/" + result
                ' The day is fixed at 15 because this branch asks only for the year and month.
                jour(f, limi1, inum) = 15
            End If
            'ajouter l'an
            If fiche3.opdati = 3 Then
2028:           udrzload()
                Feuille3.Commande2.Enabled = True
                libmois = 1
                texto = mess(31, 1)
                Texte1 = concatext(libmois, texto)
                antwort = "o"
                libmois = 1
                Call guessme(libmois)
                evalutext()
                'traiter ici les touches de fonction
                If testkit(1) = True Then
                    Exit Sub
                ElseIf intermed = "annul" Then
                    varquit2 = "O"
                    dummy = showmess(0, mess(29, 0), 64, mess(99, 0))
                    bfrexit()
                    Exit Sub
                End If
                intermedx = chekinteger(intermed, Integer.MinValue, Integer.MaxValue)
                If intermedx = "nonum" Then
                    udrzload()
                    libmois = 1
                    texto = mess(30, 1)
                    Texte1 = concatext(libmois, texto)
                    GoTo 2028
                ElseIf intermedx = "noint" Then
                    dummy = showmess(0, mess(29, 0), 64, mess(98, 0))
                    GoTo 2028
                ElseIf intermedx = "tobig" Or intermedx = "tosmal" Then
                    udrzload()
                    libmois = 1
                    texto = mess(30, 1)
                    Texte1 = concatext(libmois, texto)
                    GoTo 2028
                ElseIf intermedx = "ok" Then
                    an(f, limi1, inum) = CType(intermed, Integer)
                    newdato = intermed
                    GoTo 2032
                End If
2032:           result = intermed
                aretendre = aretendre + result
                ' These fixed month and day values are what calcul.prog1nnj receives for a
                ' year-only entry.
                mois(f, limi1, inum) = 6
                jour(f, limi1, inum) = 15
            End If
            ' Month and day only, in that order. The year comes from the system clock after the
            ' day is accepted, and the prompt starts with the month message instead of the year
            ' message.
            If fiche3.opdati = 4 Then
2033:           udrzload()
                Feuille3.Commande2.Enabled = True
                libmois = 1
                texto = mess(32, 1)
                Texte1 = concatext(libmois, texto)
                antwort = "o"
                libmois = 2
                Call guessme(libmois)
                evalutext()
                'traiter ici les touches de fonction
                If testkit(1) = True Then
                    Exit Sub
                ElseIf intermed = "annul" Then
                    varquit2 = "O"
                    dummy = showmess(0, mess(29, 0), 64, mess(99, 0))
                    bfrexit()
                    Exit Sub
                End If
                intermedx = chekinteger(intermed, 1, 12)
                If intermedx = "nonum" Then
                    udrzload()
                    libmois = 1
                    texto = mess(30, 1)
                    Texte1 = concatext(libmois, texto)
                    GoTo 2033
                ElseIf intermedx = "noint" Then
                    dummy = showmess(0, mess(30, 0), 16, mess(98, 0))
                    GoTo 2033
                ElseIf intermedx = "tobig" Or intermedx = "tosmal" Then
                    udrzload()
                    libmois = 1
                    texto = mess(30, 1)
                    Texte1 = concatext(libmois, texto)
                    GoTo 2033
                ElseIf intermedx = "ok" Then
                    mois(f, limi1, inum) = CType(intermed, Short)
                    ' No dash is added here because newdato is still empty, so the string builds
                    ' as "3", then "3-7", then "3-7-" plus the current year. This is
                    ' month-day-year, unlike the year-first order of the other branches.
                    newdato = newdato + intermed
                    GoTo 2037
                End If
2037:           result = intermed
                aretendre = aretendre + result
2038:           udrzload()
                Feuille3.Commande2.Enabled = True
                libmois = 1
                texto = mess(33, 1)
                Texte1 = concatext(libmois, texto)
                antwort = "o"
                evalutext()
                'traiter ici les touches de fonction
                If testkit(1) = True Then
                    Exit Sub
                ElseIf intermed = "annul" Then
                    varquit2 = "O"
                    dummy = showmess(0, mess(29, 0), 64, mess(99, 0))
                    bfrexit()
                    Exit Sub
                End If
                intermedx = chekinteger(intermed, 1, 31)
                If intermedx = "nonum" Then
                    udrzload()
                    libmois = 1
                    texto = mess(30, 1)
                    Texte1 = concatext(libmois, texto)
                    GoTo 2038
                ElseIf intermedx = "noint" Then
                    dummy = showmess(0, mess(30, 0), 16, mess(98, 0))
                    GoTo 2038
                ElseIf intermedx = "tobig" Or intermedx = "tosmal" Then
                    udrzload()
                    libmois = 1
                    texto = mess(30, 1)
                    Texte1 = concatext(libmois, texto)
                    GoTo 2038
                ElseIf intermedx = "ok" Then
                    jour(f, limi1, inum) = CType(intermed, Short)
                    newdato = newdato + "-" + intermed
                    GoTo 2042
                End If
2042:           result = Trim(intermed)
                aretendre = aretendre + "/" + result
                ' Year(Now) uses the local clock, so the same entry made in another year stores a
                ' different year.
                an(f, limi1, inum) = Year(Now)
                newdato = newdato + "-" + CStr(an(f, limi1, inum))
            End If
            ' The parts are read back from the arrays, so each branch, including the fixed values
            ' of branches 2 and 3, feeds the same conversion.
            deuxiemejour = jour(f, limi1, inum)
            deuxiememois = mois(f, limi1, inum)
            deuxiemean = an(f, limi1, inum)
            'newabs est recupere dans le module DECLIZ.calcul
            newabs = calcul.prog1nnj(deuxiemejour, deuxiememois, deuxiemean)
        Else
            'valeur non calendaire
2043:       udrzload()
            Feuille3.Commande2.Enabled = True
            libmois = 1
            texto = q + mess(34, 1)
            Texte1 = concatext(libmois, texto)
            antwort = "o"
            evalutext()
            'traiter ici les touches de fonction
            If testkit(1) = True Then
                Exit Sub
            End If
            ' The reply is copied into intermedx before the cancel test. The accepted value is
            ' then converted from this copy with CDbl.
            intermedx = intermed
            If intermed = "annul" Then
                varquit2 = "O"
                dummy = showmess(0, mess(29, 0), 64, mess(99, 0))
                bfrexit()
                Exit Sub
            ElseIf IsNumeric(intermed) Then
                newabs = CDbl(intermedx)
                newdato = intermed
                aretendre = aretendre + intermedx
                GoTo 2044
            Else
                ' A non-numeric reply shows message 274 and asks again from 2043.
                udrzload()
                libmois = 1
                texto = mess(274, 1)
                Texte1 = concatext(libmois, texto)
                GoTo 2043
            End If
        End If
2044:   udrzload()
        Feuille3.Commande2.Enabled = True
        Texte1 = Texte1 + " (" + aretendre + ") " + q + mess(35, 0)
        antwort = "o"
        evalutext()
        'traiter ici les touches de fonction
        If testkit(1) = True Then
            Exit Sub
        End If
        iresponse = intermed
        If intermed = "annul" Then
            varquit2 = "O"
            dummy = showmess(0, mess(29, 0), 64, mess(99, 0))
            bfrexit()
            Exit Sub
        ElseIf IsNumeric(intermed) Then
            ' The "---" separator keeps y apart from the dashes inside a date, giving for example
            ' "2020-3-7---12.5" or "4.2---12.5".
            newordo = CDbl(iresponse)
            newdato = newdato + "---" + intermed
        Else
            udrzload()
            libmois = 1
            texto = mess(274, 1)
            Texte1 = concatext(libmois, texto)
            GoTo 2044
        End If
        ' Reached only after both x and y have been accepted.
        retstr = newdato
    End Sub
End Module
