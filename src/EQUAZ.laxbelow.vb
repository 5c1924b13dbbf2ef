' Parses one link description for entry ln and fills colinks(ln) with its values, its two column
' indices and an optional attribute. It then places the link's two endpoints in ecopoints(ln) by
' interpolating along segments taken from gcopoints and fcopoints or from copoints, and returns a
' Short class code. The text has either the form "val:c1-valop:c2" or "val:c1:c2", and may carry
' an attribute between < and >. A static pair key and counter carry over from one call to the
' next, so a link's rank nn depends on the call before it, and links sharing a c1:c2 pair must
' arrive one after another. Repeated links update nbopnrb, nbanorb or nbclsrb through closcoribs
' or closshribs. The result comes either from the attribute's position in tabattr or from
' comparing the link's values with valnumtab under operator codes taken from lc and valoperat.
Partial Module EQUAZ
    ''' <summary>
    ''' Returns 1 as the default class and 2 to 4 for threshold matches under lc. An attribute found
    ''' at tabattr(e3) returns e3 + 1 when pctcalq is "atr". The result is 0 when a non-empty
    ''' attribute is not in tabattr, or when an error is handled before any result is set, because
    ''' an unset Function result is 0.
    ''' </summary>
    Public Function laxbelow(ByVal linktex As String, ByVal ln As Short, ByVal lc As Short) As Short
        On Error GoTo bizzizy
        Dim pl As Short
        Dim n As Short
        Dim e, c, d, e1, e2, e3, i As Short
        ' Being Static, these survive between calls and are shared by every caller. For example,
        ' three calls in a row for pair 3:4 give nn 0, 1 and 2, and a call for 3:5 between them
        ' resets the count to 0.
        Static eh As String, ej As Short 'paire c1:c2 du lien précédent et son rang, d'un appel au suivant
        Dim ei As String
        Dim val1, val2, vall, relop, linktex1, linktex2, valchar, baz, ba, char_2 As String
        Dim btest As Boolean
        Dim pa, pb As Short
        ' Only the first < and the first > in the text are located; whatever lies between them
        ' becomes the attribute.
        pa = InStr(linktex, "<")
        pb = InStr(linktex, ">")
        Dim atr As String
        ' The attribute is taken only when both brackets exist and > comes after <. Otherwise atr
        ' is set to "", so nothing from an earlier parse of entry ln survives.
        If pb > 0 And pa > 0 And pb > pa Then
            atr = Mid(linktex, pa + 1, pb - pa - 1)
            ' Attributes longer than 15 characters are cut to their first 15, so the tabattr
            ' lookup below compares the shortened text.
            If Len(atr) > 15 Then atr = Left(atr, 15)
            colinks(ln).atr = atr
            ' Drops the brackets and everything between them. For example, "0.2:3-0.8:4<ab>" gives
            ' atr "ab" and linktex2 "0.2:3-0.8:4"; all later parsing reads only linktex2.
            linktex2 = Left(linktex, pa - 1) + Right(linktex, Len(linktex) - pb)

        Else
            colinks(ln).atr = ""
            linktex2 = linktex
        End If


        ' A dash selects the two-value form val:c1-valop:c2; without one, the colon-only form in
        ' the Else branch is used.
        c = InStr(linktex2, "-")

        If c > 0 Then
            d = InStr(linktex2, ":")
            If d > 0 Then
                val1 = Left(linktex2, d - 1)
                val1 = decin(val1)
                colinks(ln).val_Renamed = val1
            End If
            ' Trace for "0.25:3-0.75:4": the first colon is at 5 and the dash at 7, so c1 is the
            ' single character at 6, "3". If no colon comes before the dash, d is 0 and c1 becomes
            ' everything before the dash.
            char_2 = Mid(linktex2, d + 1, c - d - 1)
            colinks(ln).c1 = char_2
            ' Finds the next colon after the first one, which in this form is the one after the
            ' dash; in the trace it is at 12.
            e1 = InStr(d + 1, linktex2, ":")
            ' valop is the text between the dash and that colon, "0.75" in the trace. If no second
            ' colon exists, e1 is 0, the length given to Mid is negative, and Mid raises, so
            ' control passes to the error handler.
            relop = Mid(linktex2, c + 1, e1 - c - 1)
            relop = decin(relop)
            colinks(ln).valop = relop
            ' c2 is everything after the last colon, "4" in the trace.
            e2 = InStrRev(linktex2, ":")
            valchar = Right(linktex2, Len(linktex2) - e2)
            colinks(ln).c2 = valchar
            ' ei holds the previous call's pair key so the new key can be compared with it. nn is
            ' 0 for the first link of a run of equal pairs and counts up with each repeat.
            ei = eh
            eh = char_2 + ":" & valchar
            If ei = eh Then ej = ej + 1 Else ej = 0
            colinks(ln).nn = ej

            ' With addDiagonals at 0, the first end lies on segment gcopoints(c1) and the second
            ' on fcopoints(c2). Each coordinate is start + (end - start) * t, with t = val for the
            ' first end and t = valop for the second.
            If addDiagonals = 0 Then
                baz = Trim(colinks(ln).atr)
                ba = Trim(colinks(ln - 1).atr)
                btest = False
                ' For the pair 1:2, the first end is measured from pnt1 toward pnt2; for any other
                ' pair it is measured from pnt2 back toward pnt1. With pnt1x 10, pnt2x 50 and val
                ' 0.25, the pair 1:2 gives 20 and any other pair gives 40.
                If eh = "1:2" Then
                    ecopoints(ln).pnt1x = gcopoints(colinks(ln).c1).pnt1x + (gcopoints(colinks(ln).c1).pnt2x - gcopoints(colinks(ln).c1).pnt1x) * colinks(ln).val_Renamed
                    ecopoints(ln).pnt1y = gcopoints(colinks(ln).c1).pnt1y + (gcopoints(colinks(ln).c1).pnt2y - gcopoints(colinks(ln).c1).pnt1y) * colinks(ln).val_Renamed
                    ecopoints(ln).pnt2x = fcopoints(colinks(ln).c2).pnt1x + (fcopoints(colinks(ln).c2).pnt2x - fcopoints(colinks(ln).c2).pnt1x) * colinks(ln).valop
                    ecopoints(ln).pnt2y = fcopoints(colinks(ln).c2).pnt1y + (fcopoints(colinks(ln).c2).pnt2y - fcopoints(colinks(ln).c2).pnt1y) * colinks(ln).valop
                Else
                    ecopoints(ln).pnt1x = gcopoints(colinks(ln).c1).pnt2x + (gcopoints(colinks(ln).c1).pnt1x - gcopoints(colinks(ln).c1).pnt2x) * colinks(ln).val_Renamed
                    ecopoints(ln).pnt1y = gcopoints(colinks(ln).c1).pnt2y + (gcopoints(colinks(ln).c1).pnt1y - gcopoints(colinks(ln).c1).pnt2y) * colinks(ln).val_Renamed
                    ecopoints(ln).pnt2x = fcopoints(colinks(ln).c2).pnt1x + (fcopoints(colinks(ln).c2).pnt2x - fcopoints(colinks(ln).c2).pnt1x) * colinks(ln).valop
                    ecopoints(ln).pnt2y = fcopoints(colinks(ln).c2).pnt1y + (fcopoints(colinks(ln).c2).pnt2y - fcopoints(colinks(ln).c2).pnt1y) * colinks(ln).valop
                End If


                ' Only repeated pairs (nn of 1 or more) with no attribute are classified here,
                ' through closcoribs. A result of 0, 1 or 2 increments one of the three counters,
                ' and any other result changes nothing.
                If colinks(ln).nn >= 1 And baz = "" Then
                    pl = closcoribs(ln)
                    Select Case pl
                        Case 0
                            nbopnrb = nbopnrb + 1
                        Case 1
                            nbanorb = nbanorb + 1
                        Case 2
                            nbclsrb = nbclsrb + 1
                    End Select
                End If
            Else
                ' addeddiag records that the diagonal mode placed this link. The attribute of this
                ' link and of link ln - 1 then choose which segment table supplies the endpoints.
                addeddiag = 1
                baz = Trim(colinks(ln).atr)
                ba = Trim(colinks(ln - 1).atr)
                ' The link's own attribute decides first: largparal puts both ends on copoints,
                ' and smalparal puts them on gcopoints and fcopoints.
                Select Case baz
                    Case largparal
                        ' Both copoints segments are interpolated forward from pnt1, with val on
                        ' the first end and valop on the second.
                        ecopoints(ln).pnt1x = copoints(colinks(ln).c1).pnt1x + (copoints(colinks(ln).c1).pnt2x - copoints(colinks(ln).c1).pnt1x) * colinks(ln).val_Renamed
                        ecopoints(ln).pnt1y = copoints(colinks(ln).c1).pnt1y + (copoints(colinks(ln).c1).pnt2y - copoints(colinks(ln).c1).pnt1y) * colinks(ln).val_Renamed
                        ecopoints(ln).pnt2x = copoints(colinks(ln).c2).pnt1x + (copoints(colinks(ln).c2).pnt2x - copoints(colinks(ln).c2).pnt1x) * colinks(ln).valop
                        ecopoints(ln).pnt2y = copoints(colinks(ln).c2).pnt1y + (copoints(colinks(ln).c2).pnt2y - copoints(colinks(ln).c2).pnt1y) * colinks(ln).valop

                    Case smalparal
                        ' In the compact model, the first end runs from pnt2 toward pnt1, as in
                        ' the non-1:2 case above; otherwise it runs from pnt1 toward pnt2. In both
                        ' arms the second end runs forward with valop.
                        If optmodel = "compact" Then
                            ecopoints(ln).pnt1x = gcopoints(colinks(ln).c1).pnt2x + (gcopoints(colinks(ln).c1).pnt1x - gcopoints(colinks(ln).c1).pnt2x) * colinks(ln).val_Renamed
                            ecopoints(ln).pnt1y = gcopoints(colinks(ln).c1).pnt2y + (gcopoints(colinks(ln).c1).pnt1y - gcopoints(colinks(ln).c1).pnt2y) * colinks(ln).val_Renamed
                            ecopoints(ln).pnt2x = fcopoints(colinks(ln).c2).pnt1x + (fcopoints(colinks(ln).c2).pnt2x - fcopoints(colinks(ln).c2).pnt1x) * colinks(ln).valop
                            ecopoints(ln).pnt2y = fcopoints(colinks(ln).c2).pnt1y + (fcopoints(colinks(ln).c2).pnt2y - fcopoints(colinks(ln).c2).pnt1y) * colinks(ln).valop
                        Else
                            ecopoints(ln).pnt1x = gcopoints(colinks(ln).c1).pnt1x + (gcopoints(colinks(ln).c1).pnt2x - gcopoints(colinks(ln).c1).pnt1x) * colinks(ln).val_Renamed
                            ecopoints(ln).pnt1y = gcopoints(colinks(ln).c1).pnt1y + (gcopoints(colinks(ln).c1).pnt2y - gcopoints(colinks(ln).c1).pnt1y) * colinks(ln).val_Renamed
                            ecopoints(ln).pnt2x = fcopoints(colinks(ln).c2).pnt1x + (fcopoints(colinks(ln).c2).pnt2x - fcopoints(colinks(ln).c2).pnt1x) * colinks(ln).valop
                            ecopoints(ln).pnt2y = fcopoints(colinks(ln).c2).pnt1y + (fcopoints(colinks(ln).c2).pnt2y - fcopoints(colinks(ln).c2).pnt1y) * colinks(ln).valop
                        End If

                    ' When the link's own attribute matches neither value, the previous link's
                    ' attribute decides instead, so a link following a largparal or smalparal link
                    ' is placed the same way. If neither attribute matches, copoints is used.
                    Case Else
                        Select Case ba
                            Case largparal
                                ecopoints(ln).pnt1x = copoints(colinks(ln).c1).pnt1x + (copoints(colinks(ln).c1).pnt2x - copoints(colinks(ln).c1).pnt1x) * colinks(ln).val_Renamed
                                ecopoints(ln).pnt1y = copoints(colinks(ln).c1).pnt1y + (copoints(colinks(ln).c1).pnt2y - copoints(colinks(ln).c1).pnt1y) * colinks(ln).val_Renamed
                                ecopoints(ln).pnt2x = copoints(colinks(ln).c2).pnt1x + (copoints(colinks(ln).c2).pnt2x - copoints(colinks(ln).c2).pnt1x) * colinks(ln).valop
                                ecopoints(ln).pnt2y = copoints(colinks(ln).c2).pnt1y + (copoints(colinks(ln).c2).pnt2y - copoints(colinks(ln).c2).pnt1y) * colinks(ln).valop

                            Case smalparal
                                If optmodel = "compact" Then
                                    ecopoints(ln).pnt1x = gcopoints(colinks(ln).c1).pnt2x + (gcopoints(colinks(ln).c1).pnt1x - gcopoints(colinks(ln).c1).pnt2x) * colinks(ln).val_Renamed
                                    ecopoints(ln).pnt1y = gcopoints(colinks(ln).c1).pnt2y + (gcopoints(colinks(ln).c1).pnt1y - gcopoints(colinks(ln).c1).pnt2y) * colinks(ln).val_Renamed
                                    ecopoints(ln).pnt2x = fcopoints(colinks(ln).c2).pnt1x + (fcopoints(colinks(ln).c2).pnt2x - fcopoints(colinks(ln).c2).pnt1x) * colinks(ln).valop
                                    ecopoints(ln).pnt2y = fcopoints(colinks(ln).c2).pnt1y + (fcopoints(colinks(ln).c2).pnt2y - fcopoints(colinks(ln).c2).pnt1y) * colinks(ln).valop
                                Else
                                    ecopoints(ln).pnt1x = gcopoints(colinks(ln).c1).pnt1x + (gcopoints(colinks(ln).c1).pnt2x - gcopoints(colinks(ln).c1).pnt1x) * colinks(ln).val_Renamed
                                    ecopoints(ln).pnt1y = gcopoints(colinks(ln).c1).pnt1y + (gcopoints(colinks(ln).c1).pnt2y - gcopoints(colinks(ln).c1).pnt1y) * colinks(ln).val_Renamed
                                    ecopoints(ln).pnt2x = fcopoints(colinks(ln).c2).pnt1x + (fcopoints(colinks(ln).c2).pnt2x - fcopoints(colinks(ln).c2).pnt1x) * colinks(ln).valop
                                    ecopoints(ln).pnt2y = fcopoints(colinks(ln).c2).pnt1y + (fcopoints(colinks(ln).c2).pnt2y - fcopoints(colinks(ln).c2).pnt1y) * colinks(ln).valop
                                End If

                            Case Else
                                ecopoints(ln).pnt1x = copoints(colinks(ln).c1).pnt1x + (copoints(colinks(ln).c1).pnt2x - copoints(colinks(ln).c1).pnt1x) * colinks(ln).val_Renamed
                                ecopoints(ln).pnt1y = copoints(colinks(ln).c1).pnt1y + (copoints(colinks(ln).c1).pnt2y - copoints(colinks(ln).c1).pnt1y) * colinks(ln).val_Renamed
                                ecopoints(ln).pnt2x = copoints(colinks(ln).c2).pnt1x + (copoints(colinks(ln).c2).pnt2x - copoints(colinks(ln).c2).pnt1x) * colinks(ln).valop
                                ecopoints(ln).pnt2y = copoints(colinks(ln).c2).pnt1y + (copoints(colinks(ln).c2).pnt2y - copoints(colinks(ln).c2).pnt1y) * colinks(ln).valop

                        End Select
                End Select

                ' This mode reverses the rule of the other branch: only repeated pairs that do
                ' carry an attribute are classified, through closshribs, and they update the same
                ' three counters.
                If colinks(ln).nn >= 1 And baz <> "" Then
                    pl = closshribs(ln)
                    Select Case pl
                        Case 0
                            nbopnrb = nbopnrb + 1
                        Case 1
                            nbanorb = nbanorb + 1
                        Case 2
                            nbclsrb = nbclsrb + 1
                    End Select
                End If
            End If
        Else
            ' Colon-only form "val:c1:c2", e.g. "0.5:3:4" gives val 0.5, c1 "3" and c2 "4". valop
            ' takes the value of val here, and both endpoints below are placed with val.
            d = InStr(linktex2, ":")
            ' When the text has no colon at all, none of val, valop, c1 or c2 is written, so entry
            ' ln keeps the values it already held.
            If d > 0 Then
                val1 = Left(linktex2, d - 1)
                val1 = decin(val1)
                colinks(ln).val_Renamed = val1
                ' valop copies val, so in this form each threshold test at the end compares the
                ' same number twice.
                colinks(ln).valop = colinks(ln).val_Renamed
            End If
            ' With a single colon, as in "0.5:3", e1 is 0 and c1 is left unchanged, while c2 still
            ' becomes "3" because the last colon is also the first.
            e1 = InStr(d + 1, linktex2, ":")
            If e1 > 0 Then
                char_2 = Mid(linktex2, d + 1, e1 - d - 1)
                colinks(ln).c1 = char_2
            End If
            e2 = InStrRev(linktex2, ":")
            If e2 > 0 Then
                valchar = Right(linktex2, Len(linktex2) - e2)
                colinks(ln).c2 = valchar

            End If
            ei = eh
            eh = char_2 + ":" & valchar
            If ei = eh Then ej = ej + 1 Else ej = 0
            colinks(ln).nn = ej

            ' Placement follows the same table choices as the dash form, except that t is val for
            ' both ends.
            If addDiagonals = 0 Then
                baz = Trim(colinks(ln).atr)
                ba = Trim(colinks(ln - 1).atr)
                btest = False
                ' Both arms here interpolate the first end from pnt1 toward pnt2, so in this form
                ' the 1:2 test does not change the coordinates.
                If eh = "1:2" Then
                    ecopoints(ln).pnt1x = gcopoints(colinks(ln).c1).pnt1x + (gcopoints(colinks(ln).c1).pnt2x - gcopoints(colinks(ln).c1).pnt1x) * colinks(ln).val_Renamed
                    ecopoints(ln).pnt1y = gcopoints(colinks(ln).c1).pnt1y + (gcopoints(colinks(ln).c1).pnt2y - gcopoints(colinks(ln).c1).pnt1y) * colinks(ln).val_Renamed
                    ecopoints(ln).pnt2x = fcopoints(colinks(ln).c2).pnt1x + (fcopoints(colinks(ln).c2).pnt2x - fcopoints(colinks(ln).c2).pnt1x) * colinks(ln).val_Renamed
                    ecopoints(ln).pnt2y = fcopoints(colinks(ln).c2).pnt1y + (fcopoints(colinks(ln).c2).pnt2y - fcopoints(colinks(ln).c2).pnt1y) * colinks(ln).val_Renamed
                Else
                    ecopoints(ln).pnt1x = gcopoints(colinks(ln).c1).pnt1x + (gcopoints(colinks(ln).c1).pnt2x - gcopoints(colinks(ln).c1).pnt1x) * colinks(ln).val_Renamed
                    ecopoints(ln).pnt1y = gcopoints(colinks(ln).c1).pnt1y + (gcopoints(colinks(ln).c1).pnt2y - gcopoints(colinks(ln).c1).pnt1y) * colinks(ln).val_Renamed
                    ecopoints(ln).pnt2x = fcopoints(colinks(ln).c2).pnt1x + (fcopoints(colinks(ln).c2).pnt2x - fcopoints(colinks(ln).c2).pnt1x) * colinks(ln).val_Renamed
                    ecopoints(ln).pnt2y = fcopoints(colinks(ln).c2).pnt1y + (fcopoints(colinks(ln).c2).pnt2y - fcopoints(colinks(ln).c2).pnt1y) * colinks(ln).val_Renamed
                End If
                ' Repeated pairs without an attribute are counted through closcoribs, exactly as
                ' in the dash form.
                If colinks(ln).nn >= 1 And baz = "" Then
                    pl = closcoribs(ln)
                    Select Case pl
                        Case 0
                            nbopnrb = nbopnrb + 1
                        Case 1
                            nbanorb = nbanorb + 1
                        Case 2
                            nbclsrb = nbclsrb + 1
                    End Select
                End If
            Else
                addeddiag = 1
                baz = Trim(colinks(ln).atr)
                ba = Trim(colinks(ln - 1).atr)
                ' The own attribute decides first, then the previous link's attribute, as in the
                ' dash form.
                Select Case baz
                    Case largparal
                        ecopoints(ln).pnt1x = copoints(colinks(ln).c1).pnt1x + (copoints(colinks(ln).c1).pnt2x - copoints(colinks(ln).c1).pnt1x) * colinks(ln).val_Renamed
                        ecopoints(ln).pnt1y = copoints(colinks(ln).c1).pnt1y + (copoints(colinks(ln).c1).pnt2y - copoints(colinks(ln).c1).pnt1y) * colinks(ln).val_Renamed
                        ecopoints(ln).pnt2x = copoints(colinks(ln).c2).pnt1x + (copoints(colinks(ln).c2).pnt2x - copoints(colinks(ln).c2).pnt1x) * colinks(ln).val_Renamed
                        ecopoints(ln).pnt2y = copoints(colinks(ln).c2).pnt1y + (copoints(colinks(ln).c2).pnt2y - copoints(colinks(ln).c2).pnt1y) * colinks(ln).val_Renamed
                    ' In this form smalparal has no compact variant: the first end always runs
                    ' from pnt1 toward pnt2.
                    Case smalparal
                        ecopoints(ln).pnt1x = gcopoints(colinks(ln).c1).pnt1x + (gcopoints(colinks(ln).c1).pnt2x - gcopoints(colinks(ln).c1).pnt1x) * colinks(ln).val_Renamed
                        ecopoints(ln).pnt1y = gcopoints(colinks(ln).c1).pnt1y + (gcopoints(colinks(ln).c1).pnt2y - gcopoints(colinks(ln).c1).pnt1y) * colinks(ln).val_Renamed
                        ecopoints(ln).pnt2x = fcopoints(colinks(ln).c2).pnt1x + (fcopoints(colinks(ln).c2).pnt2x - fcopoints(colinks(ln).c2).pnt1x) * colinks(ln).val_Renamed
                        ecopoints(ln).pnt2y = fcopoints(colinks(ln).c2).pnt1y + (fcopoints(colinks(ln).c2).pnt2y - fcopoints(colinks(ln).c2).pnt1y) * colinks(ln).val_Renamed
                    Case Else
                        Select Case ba
                            Case largparal
                                ecopoints(ln).pnt1x = copoints(colinks(ln).c1).pnt1x + (copoints(colinks(ln).c1).pnt2x - copoints(colinks(ln).c1).pnt1x) * colinks(ln).val_Renamed
                                ecopoints(ln).pnt1y = copoints(colinks(ln).c1).pnt1y + (copoints(colinks(ln).c1).pnt2y - copoints(colinks(ln).c1).pnt1y) * colinks(ln).val_Renamed
                                ecopoints(ln).pnt2x = copoints(colinks(ln).c2).pnt1x + (copoints(colinks(ln).c2).pnt2x - copoints(colinks(ln).c2).pnt1x) * colinks(ln).val_Renamed
                                ecopoints(ln).pnt2y = copoints(colinks(ln).c2).pnt1y + (copoints(colinks(ln).c2).pnt2y - copoints(colinks(ln).c2).pnt1y) * colinks(ln).val_Renamed
                            Case smalparal
                                ecopoints(ln).pnt1x = gcopoints(colinks(ln).c1).pnt1x + (gcopoints(colinks(ln).c1).pnt2x - gcopoints(colinks(ln).c1).pnt1x) * colinks(ln).val_Renamed
                                ecopoints(ln).pnt1y = gcopoints(colinks(ln).c1).pnt1y + (gcopoints(colinks(ln).c1).pnt2y - gcopoints(colinks(ln).c1).pnt1y) * colinks(ln).val_Renamed
                                ecopoints(ln).pnt2x = fcopoints(colinks(ln).c2).pnt1x + (fcopoints(colinks(ln).c2).pnt2x - fcopoints(colinks(ln).c2).pnt1x) * colinks(ln).val_Renamed
                                ecopoints(ln).pnt2y = fcopoints(colinks(ln).c2).pnt1y + (fcopoints(colinks(ln).c2).pnt2y - fcopoints(colinks(ln).c2).pnt1y) * colinks(ln).val_Renamed
                            Case Else
                                ecopoints(ln).pnt1x = copoints(colinks(ln).c1).pnt1x + (copoints(colinks(ln).c1).pnt2x - copoints(colinks(ln).c1).pnt1x) * colinks(ln).val_Renamed
                                ecopoints(ln).pnt1y = copoints(colinks(ln).c1).pnt1y + (copoints(colinks(ln).c1).pnt2y - copoints(colinks(ln).c1).pnt1y) * colinks(ln).val_Renamed
                                ecopoints(ln).pnt2x = copoints(colinks(ln).c2).pnt1x + (copoints(colinks(ln).c2).pnt2x - copoints(colinks(ln).c2).pnt1x) * colinks(ln).val_Renamed
                                ecopoints(ln).pnt2y = copoints(colinks(ln).c2).pnt1y + (copoints(colinks(ln).c2).pnt2y - copoints(colinks(ln).c2).pnt1y) * colinks(ln).val_Renamed
                        End Select
                End Select

                ' Repeated pairs that carry an attribute are counted through closshribs.
                If colinks(ln).nn >= 1 And baz <> "" Then
                    pl = closshribs(ln)
                    Select Case pl
                        Case 0
                            nbopnrb = nbopnrb + 1
                        Case 1
                            nbanorb = nbanorb + 1
                        Case 2
                            nbclsrb = nbclsrb + 1
                    End Select
                End If
            End If
        End If
        Dim rab As Boolean
        rab = False

        ' Whether the attribute is treated as present depends on what fillchar returns for it,
        ' while the lookup below compares the trimmed attribute itself.
        baz = MESSAGIZ.fillchar(colinks(ln).atr)


        ' If the attribute is non-empty but not in tabattr, the loop ends without setting a result
        ' and the function returns 0.
        If baz <> "" Then
            ' The search starts at index 1, so tabattr(0) never matches, and the first equal entry
            ' wins.
            For e3 = 1 To UBound(tabattr)
                If Trim(colinks(ln).atr) = tabattr(e3) Then
                    If pctcalq = "atr" Then
                        ' Example: an attribute equal to tabattr(3) returns 4 when pctcalq is
                        ' "atr". With any other pctcalq, every found attribute returns 1.
                        laxbelow = e3 + 1
                    Else
                        laxbelow = 1
                    End If
                    Exit Function
                End If
            Next e3
        Else
            ' When the attribute is blank, lc selects the test. A value of 0 or less returns 1, 8
            ' and 9 combine two tests from valoperat and valnumtab, and any other value is itself
            ' an operator code tested against valnumtab(1).
            If lc > 0 Then


                If lc = 8 Or lc = 9 Then
                    If lc = 8 Then
                        ' Operator codes: 1 and 3 test at most, 2 and 4 at least, 5 less than, 6
                        ' greater than, and 7 equal. A test passes when either val or valop
                        ' satisfies it, and any other code leaves i unchanged.
                        Select Case valoperat(1)
                            Case 1, 3
                                If colinks(ln).val_Renamed <= valnumtab(1) Or colinks(ln).valop <= valnumtab(1) Then i = 2
                            Case 2, 4
                                If colinks(ln).val_Renamed >= valnumtab(1) Or colinks(ln).valop >= valnumtab(1) Then i = 2
                            Case 5
                                If colinks(ln).val_Renamed < valnumtab(1) Or colinks(ln).valop < valnumtab(1) Then i = 2
                            Case 6
                                If colinks(ln).val_Renamed > valnumtab(1) Or colinks(ln).valop > valnumtab(1) Then i = 2
                            Case 7
                                If colinks(ln).val_Renamed = valnumtab(1) Or colinks(ln).valop = valnumtab(1) Then i = 2
                        End Select
                        ' lc 8 requires both tests: i becomes 2 after the first and 4 when the
                        ' second also passes, and a failed first test forces 0. Example: operators
                        ' 6 and 1, thresholds 0.5 and 0.8, val 0.6 and valop 0.9 give 2 from 0.6 >
                        ' 0.5, then 4 from 0.6 <= 0.8.
                        If i = 2 Then
                            Select Case valoperat(2)
                                Case 1, 3
                                    If colinks(ln).val_Renamed <= valnumtab(2) Or colinks(ln).valop <= valnumtab(2) Then i = 4
                                Case 2, 4
                                    If colinks(ln).val_Renamed >= valnumtab(2) Or colinks(ln).valop >= valnumtab(2) Then i = 4
                                Case 5
                                    If colinks(ln).val_Renamed < valnumtab(2) Or colinks(ln).valop < valnumtab(2) Then i = 4
                                Case 6
                                    If colinks(ln).val_Renamed > valnumtab(2) Or colinks(ln).valop > valnumtab(2) Then i = 4
                                Case 7
                                    If colinks(ln).val_Renamed = valnumtab(2) Or colinks(ln).valop = valnumtab(2) Then i = 4
                            End Select
                        Else
                            i = 0
                        End If
                    End If


                    ' lc 9 accepts either test. A passing first test gives 2, and the second test
                    ' is tried only when the first failed, giving 3.
                    If lc = 9 Then
                        Select Case valoperat(1)
                            Case 1, 3
                                If colinks(ln).val_Renamed <= valnumtab(1) Or colinks(ln).valop <= valnumtab(1) Then i = 2
                            Case 2, 4
                                If colinks(ln).val_Renamed >= valnumtab(1) Or colinks(ln).valop >= valnumtab(1) Then i = 2
                            Case 5
                                If colinks(ln).val_Renamed < valnumtab(1) Or colinks(ln).valop < valnumtab(1) Then i = 2
                            Case 6
                                If colinks(ln).val_Renamed > valnumtab(1) Or colinks(ln).valop > valnumtab(1) Then i = 2
                            Case 7
                                If colinks(ln).val_Renamed = valnumtab(1) Or colinks(ln).valop = valnumtab(1) Then i = 2
                        End Select
                        If i = 0 Then
                            Select Case valoperat(2)
                                Case 1, 3
                                    If colinks(ln).val_Renamed <= valnumtab(2) Or colinks(ln).valop <= valnumtab(2) Then i = 3
                                Case 2, 4
                                    If colinks(ln).val_Renamed >= valnumtab(2) Or colinks(ln).valop >= valnumtab(2) Then i = 3
                                Case 5
                                    If colinks(ln).val_Renamed < valnumtab(2) Or colinks(ln).valop < valnumtab(2) Then i = 3
                                Case 6
                                    If colinks(ln).val_Renamed > valnumtab(2) Or colinks(ln).valop > valnumtab(2) Then i = 3
                                Case 7
                                    If colinks(ln).val_Renamed = valnumtab(2) Or colinks(ln).valop = valnumtab(2) Then i = 3
                            End Select
                        Else
                        End If
                    End If
                    ' i starts at 0 on every call, so when no test passes the result is 1. For lc
                    ' 8, passing only the first test returns 2.
                    If i >= 2 Then laxbelow = i Else laxbelow = 1
                Else
                    ' lc 1 to 7 serves directly as the operator code against valnumtab(1). An lc
                    ' above 9 matches no case, leaves i at 0 and yields 1.
                    Select Case lc
                        Case 1, 3
                            If colinks(ln).val_Renamed <= valnumtab(1) Or colinks(ln).valop <= valnumtab(1) Then i = 2
                        Case 2, 4
                            If colinks(ln).val_Renamed >= valnumtab(1) Or colinks(ln).valop >= valnumtab(1) Then i = 2
                        Case 5
                            If colinks(ln).val_Renamed < valnumtab(1) Or colinks(ln).valop < valnumtab(1) Then i = 2
                        Case 6
                            If colinks(ln).val_Renamed > valnumtab(1) Or colinks(ln).valop > valnumtab(1) Then i = 2
                        Case 7
                            If colinks(ln).val_Renamed = valnumtab(1) Or colinks(ln).valop = valnumtab(1) Then i = 2
                    End Select
                    ' A single test only ever returns 2 or 1, unlike the 3 and 4 that the combined
                    ' forms can return.
                    If i >= 2 Then laxbelow = 2 Else laxbelow = 1
                End If
            Else
                ' An lc of 0 or below skips the threshold tests entirely.
                laxbelow = 1
            End If
        End If
        ' Normal exit, so the handler below runs only after an error.
        Exit Function
' Any runtime error in the parsing, placement or lookups above lands here. showmess receives
' ErrorToString plus msgplus, style 16 and the caption from mess(98, 0), and the caller gets
' whatever result was set before the error, which is 0 if none was.
bizzizy:
        errorplus()
        n = showmess(0, ErrorToString() & msgplus, 16, mess(98, 0))
        ' Resume clears the error state before the cleanup at finir runs.
        Resume finir
finir:
        ' varquit is set to "O" before sortie is called, so that flag is already in place during
        ' sortie.
        varquit = "O"
        sortie()
        Exit Function
    End Function

End Module
