' Computes drawing parameters from shared module-level state. frpic1 picks start, end and step
' fractions for each axis according to the mode in modulo. grad sets graduation spacing. histemp
' stacks the values of successive series into socoord and derives the value-axis scale from the
' largest stacked value. Every routine reads and writes module fields rather than parameters, so
' callers must set inputs such as resoh, phii, modulo, ynumi, coord and fil first, then read
' results such as stepx, sgrad2, socoord, ey or ex; gotdc2 stores a Win32 device context for the
' current document's image.
Partial Module CENTERZ
    ''' <summary>
    ''' Sets indx/onfx and indy/onfy as start and end indices with fractional steps; snst selects
    ''' the entry of phii and pvee, and only the modulo values listed below change anything, so any
    ''' other mode leaves the previous values in place.
    ''' </summary>
    Public Sub frpic1(ByRef snst As Short)
        Dim quofy As Short
        ' quofy is the vertical resolution scaled by cores/cores1p and rounded to a Short; for
        ' example resov=600, cores=3, cores1p=2 gives 900.
        quofy = resov * cores / cores1p
        Select Case modulo
            Case "prog1a"
                ' prog1 steps forward over the part of resoh beyond phii; for example resoh=800,
                ' phii=200 gives 0.75.
                stepx = (resoh - phii(snst)) / resoh
                indx = phii(snst)
                onfx = mandelx
                ' Reduces to -pvee/quofy, a negative step toward onfy=1; for example pvee=300,
                ' quofy=900 gives about -0.333.
                stepy = -((quofy - (quofy - pvee(snst))) / quofy)
                indy = pvee(snst)
                onfy = 1
                dcor = "n"
            Case "prog1b"
                stepx = (resoh - phii(snst)) / resoh
                indx = phii(snst)
                onfx = mandelx
                stepy = (quofy - pvee(snst)) / quofy
                indy = pvee(snst)
                onfy = mandely
                dcor = "n"
            Case "prog1c"
                stepx = (resoh - phii(snst)) / resoh
                indx = phii(snst)
                onfx = mandelx
                ' The "c" variants run the whole height from mandely down to 1 in unit steps, so
                ' dcor "o" keeps this step out of the rescaling below.
                stepy = -1
                indy = mandely
                onfy = 1
                dcor = "o"
            Case "prog2a"
                ' Reduces to -phii/resoh, stepping back toward 1; resoh=800, phii=200 gives -0.25.
                stepx = -((resoh - (resoh - phii(snst))) / resoh)
                indx = phii(snst)
                onfx = 1
                stepy = -((quofy - (quofy - pvee(snst))) / quofy)
                indy = pvee(snst)
                onfy = 1
                dcor = "n"
            Case "prog2b"
                stepx = -((resoh - (resoh - phii(snst))) / resoh)
                indx = phii(snst)
                onfx = 1
                stepy = (quofy - pvee(snst)) / quofy
                indy = pvee(snst)
                onfy = mandely
                dcor = "n"
            Case "prog2c"
                stepx = -((resoh - (resoh - phii(snst))) / resoh)
                indx = phii(snst)
                onfx = 1
                stepy = -1
                indy = mandely
                onfy = 1
                dcor = "o"
            Case "prog3a"
                stepx = 1
                indx = 1
                onfx = mandelx
                stepy = -((quofy - (quofy - pvee(snst))) / quofy)
                indy = pvee(snst)
                onfy = 1
                dcor = "n"
            Case "prog3b"
                stepx = 1
                indx = 1
                onfx = mandelx
                stepy = (quofy - pvee(snst)) / quofy
                indy = pvee(snst)
                onfy = mandely
                dcor = "n"
            Case "prog3c"
                stepx = 1
                indx = 1
                onfx = mandelx
                stepy = -1
                indy = mandely
                onfy = 1
                dcor = "o"
        End Select
        ' Only the fractional y steps of the "a" and "b" modes are multiplied by cores/cores1p,
        ' matching the scaling already built into quofy.
        If dcor = "n" Then
            stepy = stepy * cores / cores1p
        End If
    End Sub
    Sub gotdc2()
        ' GetDC is given the window handle of Image1 of the document indexed by inst.
        dc1(inst) = GetDC(doc(inst).Image1.Handle.ToInt32)  'Display Context of both forms is assumed to be asigned
    End Sub
    ''' <summary>
    ''' With ynomu other than "O", uses fixed spacing; otherwise derives sgrad1 or sgrad2 from ngrad
    ''' divided over the ynumi graduations.
    ''' </summary>
    Sub grad()
        If ynomu <> "O" Then
            sgrad1 = 1
            sgrad2 = 10
            igrad1 = 1
        Else
            If yaxo = "Y" Then
                ' With chvary "O", the ngrad span is shared by ynumi-1 intervals instead of ynumi.
                If UCase(chvary) = "O" And ynumi > 1 Then
                    sgrad1 = ngrad / (ynumi - 1)
                Else
                    sgrad1 = ngrad / ynumi
                End If
                igrad1 = 0
                sgrad2 = 10
                ' When graduations would be less than one unit apart, spacing is clamped to 1 and
                ' lblanc takes the remainder; for example ngrad=10, ynumi=20 gives 0.5, then
                ' hliu=21 and lblanc=4.
                If sgrad1 < 1 Then
                    hliu = ynumi + 1
                    sgrad1 = 1
                    lblanc = 25 - hliu
                End If
            ElseIf yaxo = "X" And UCase(chvarx) = "O" Then
                If ynumi > 1 Then
                    ' A width of (sigf(sigy) + sigf(sigx)/2 + 4.5) * screenv2/8 is taken off ngrad
                    ' first; sigf values 3 and 2 with screenv2=16 remove 17, so ngrad=117 and
                    ' ynumi=11 give 10.
                    sgrad2 = (ngrad - ((sigf(sigy) + sigf(sigx) / 2 + 4.5) * screenv2 / 8)) / (ynumi - 1)
                Else
                    sgrad2 = (ngrad - ((sigf(sigy) + sigf(sigx) / 2 + 4.5) * screenv2 / 8)) / ynumi
                End If
                sgrad1 = 1
                igrad1 = 1
            Else
                sgrad2 = (ngrad - ((sigf(sigy) + sigf(sigx) / 2 + 4.5) * screenv2 / 8)) / ynumi
                sgrad1 = 1
                igrad1 = 1
            End If
        End If
    End Sub
    ''' <summary>
    ''' Stacks each series on those before it at equal category coordinates, then scales the value
    ''' axis to the largest stacked magnitude.
    ''' </summary>
    Public Sub histemp()
        '*************scale factor definition******************could be improved by first finding the
        'greatest value of the variable (already done for 1st crb) and then looking at the greatest value of each crb
        On Error GoTo errhisto
        ReDim socoord(nbc, limi, maxpt, 3)
        Dim cra As Short
        Dim crb As Short
        Dim vutest As Short
        Dim cra2 As Short
        Dim idc As Short
        Dim idf As Short
        ' idc is the value coordinate and idf the category coordinate; vertical histograms stack
        ' along index 2, horizontal ones along index 1.
        If hstori = "histvert" Then
            idc = 2
            idf = 1
        Else
            idc = 1
            idf = 2
        End If
        Dim mmax As Single
        Dim pnt As Integer
        Dim idcr As Integer
        Dim idi As Integer
        Dim waz As Single
        Dim varpn As Single
        Dim sens As String
        Dim errornum As Short

        vutest = testvu(0)
        ' And binds tighter than Or here, so the last test reads vutest=0 And vupond="final".
        If pondu <> "O" Or vutest = 1 Or vutest = 0 And vupond = "final" Then
            pndcb = -1
        Else
            pndcb = 0
        End If
        For crb = 1 To nbc
            limi1 = 1
            ' Per-series weights from pond are kept only for weighted vertical histograms with
            ' vutest 0; every other case uses 1.
            If pondu = "O" And vutest = 0 And idc = 2 Then
                ponder(crb) = pond(crb)

            Else
                ponder(crb) = 1
            End If
            For pnt = 1 To fil(crb) - varlim
                ' Point indices above 32766 are split by modnlg into a block index limi1 and an
                ' offset ijl; lower indices stay in block 1.
                If pnt > 32766 Then
                    limi1 = modnlg(limi1, pnt, ijl)
                Else
                    ijl = pnt
                End If
                varpn = wfepnd(crb, pnt)
                If crb = 1 Then
                    socoord(crb, limi1, ijl, idc) = coord(crb, limi1, ijl, idc) * varpn
                Else
                    ' The term delta*(2-idc) is zero for vertical histograms and adds delta for
                    ' horizontal ones.
                    socoord(crb, limi1, ijl, idc) = coord(crb, limi1, ijl, idc) * varpn + delta * (-idc + 2)

                    For cra2 = 1 To crb - 1
                        cra = 1
                        For idcr = 1 To fil(cra2) - varlim
                            ' Earlier series are addressed in blocks of 32766; for example
                            ' idcr=40000 moves cra to 2 and gives idi=7234.
                            If idcr > 32766 Then
                                If idcr > 32766 * cra Then
                                    cra = cra + 1
                                End If
                                idi = idcr - 32766 * (cra - 1)
                            Else
                                idi = idcr
                            End If
                            ' Only the first point of each earlier series at the same category
                            ' coordinate is added, with its own weight.
                            If coord(cra2, cra, idi, idf) = coord(crb, limi1, ijl, idf) Then
                                waz = wfepnd(cra2, idcr)
                                socoord(crb, limi1, ijl, idc) = socoord(crb, limi1, ijl, idc) + coord(cra2, cra, idi, idc) * waz
                                ' Slot 3 receives the stacked total of the earlier series, so
                                ' after the loop it holds the base of this bar segment from the
                                ' latest matching series.
                                socoord(crb, limi1, ijl, 3) = socoord(cra2, cra, idi, idc)
                                Exit For
                            End If
                        Next idcr

                    Next cra2
                End If
            Next pnt
        Next crb


        ' mmax keeps the sign of the stacked value with the largest magnitude over all series and
        ' maxxpt points.
        mmax = socoord(1, 1, 1, idc)
        limi1 = 1
        For crb = 1 To nbc
            limi1 = 1
            For pnt = 1 To maxxpt
                If pnt > 32766 Then
                    limi1 = modnlg(limi1, pnt, ijl)
                Else
                    ijl = pnt
                End If
                If Math.Abs(socoord(crb, limi1, ijl, idc)) > Math.Abs(mmax) Then
                    mmax = socoord(crb, limi1, ijl, idc)
                End If
            Next pnt
        Next crb


        If hstori = "histvert" Then  'vertical histograms
            'on the y scale
            If mmax >= 0 And signy1 <> -1 Then
                If chvary = "O" Then
                    epsilon = -y1
                Else
                    epsilon = 0
                End If

                ' A zero span would make the scale divide by zero, so the user is asked; answering
                ' yes marks the plot as abandoned and leaves.
                If mmax = Math.Abs(epsilon) Then
                    sens = mess(211, 0)
                    errornum = showmess(1, sens, 52, "traçage/plotting")
                    If errornum = vbYes Then
                        varquit = "O"
                        repet = repet + 1
                        Exit Sub
                    End If
                End If

                margey = 16 * cores
                ' For example hecr=500, cores=1, mmax=120, y1=-20 gives epsilon 20 and
                ' ey=484/100=4.84 pixels per unit.
                ey = (hecr - margey) / (mmax - Math.Abs(epsilon))
                eyy(inst) = ey

            End If
            ' When mmax is zero, or when signy2 is -1, this block runs after the previous one and
            ' its ey replaces the earlier result.
            If mmax <= 0 Or signy2 = -1 Then
                If chvary = "O" Then
                    epsilon = -y2
                Else
                    epsilon = 0
                End If
                If Math.Abs(mmax) = Math.Abs(epsilon) Then
                    sens = mess(211, 0)
                    errornum = showmess(1, sens, 52, "traçage/plotting")
                    If errornum = vbYes Then
                        varquit = "O"
                        repet = repet + 1
                        Exit Sub
                    End If
                End If
                margey = 16 * cores
                ey = (hecr - margey) / (Math.Abs(mmax) - Math.Abs(epsilon))
                eyy(inst) = ey
            End If

        Else
            'on the x scale
            If mmax + delta <> 0 Then
                ' This first scale uses delta as it stood on entry; the block below may replace
                ' both delta and ex.
                ex = (lecr - (sigxy + 4.5) * screenv2 - 0) / (mmax + delta)
                exx(inst) = ex
            Else
                ano752() 'no traces,only histo
                Exit Sub
            End If
            If x2 <= 0 Then
                If chvarx = "O" Then
                    delta = -x2
                Else
                    delta = delma
                End If
                ' With x2 not positive, the axis starts at delta and the scale spans |mmax| -
                ' delta.
                If Math.Abs(mmax) - delta <> 0 Then
                    ex = (lecr - (sigf(sigy) + 2) * 8 - 13) / (Math.Abs(mmax) - delta)
                    exx(inst) = ex
                Else
                    ano752() 'no traces,only histo
                    Exit Sub
                End If
            End If
        End If

        If ynomu = "O" And yaxo = "Y" Then
            If ynumi <> 0 Then
                ' Stores the value of one graduation, |mmax|/ynumi, or |mmax| itself when ynumi is
                ' 0.
                rxx(inst) = Math.Abs(mmax) / ynumi
            Else
                rxx(inst) = Math.Abs(mmax)
            End If
            x22a(inst) = mmax
        End If

        If ynomu = "O" And yaxo = "X" Then
            If ynumi <> 0 Then
                ryy(inst) = Math.Abs(mmax) / ynumi
            Else
                ryy(inst) = Math.Abs(mmax)
            End If
            y22a(inst) = mmax
        End If

        displayz.drz_mousepointer(0, 0, 0)
        empildbr()
        Exit Sub
errhisto:
        errorplus()
        ' Yes resumes at the statement after the one that failed; any other answer ends the plot
        ' through anomalie752.
        If showmess(1, ErrorToString() & Space(1) & msgplus & ". " & mess(698, 0), 20, mess(98, 0)) = vbYes Then
            Resume Next
        End If
        Resume anomalie752
anomalie752:
        repet = repet + 1
        varquit = "O"
        sortie()
    End Sub

End Module
