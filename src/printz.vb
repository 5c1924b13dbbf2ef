' Routes VB6-style printer commands to one of several output backends, chosen by the shared value
' tpfm: tpfm 1 drives the PowerPacks Printer held in cpprinter, tpfm 2 draws through GDI+ on the
' Graphics gop, tpfm 3 forwards to vbprinter, and most tpfm 0 branches do nothing. Within a
' backend, pzcase for the prz_ setters or the printobj argument for the prs_ getters picks the
' target object. On the tpfm 2 path, resolvind turns pzcase into indexes that aselobj, gotaj,
' select_pog and affect_pog use before any drawing. Setters keep copies of colors, fill style, pen
' width and scale in dpjparp slots, which the getters read back where a backend has no property,
' and drawing calls then feed curxy or curxyinc so the tracked position follows the output. Device
' capability reports built with GetDeviceCaps, line writers for numbered files and debug log files
' complete the module.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports System.Drawing
Imports System.Windows.Forms.ComboBox
Imports System.Reflection
Imports System.Data.OleDb

Imports Microsoft.VisualBasic.Compatibility.VB6
Imports Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6
Imports System.Drawing.Printing


Module printz

    ''' <summary>
    ''' Which print object the prz_ setters address. The branches treat 1 and 3 alike and 2 apart,
    ''' and resolvind maps 1 to index 999 and 2 to 1000 for the tpfm 2 path. Relative moves pass it
    ''' to prs_currentx and prs_currenty.
    ''' </summary>
    Public pzcase As Short
    Public Ge As PrintPageEventArgs
    ''' <summary>
    ''' Page settings of the current print job. The tpfm 2 scale setters, prs_width and prs_height
    ''' read its printable area through printarea, and the twips-per-pixel getters read its printer
    ''' resolution, so it must be set before those calls.
    ''' </summary>
    Public Geps As PageSettings

    ''' <summary>
    ''' Report buffers: get_Device_Information appends to informa and get_raster_caps appends to
    ''' informu, while dispcaps2 and dispcaps4 put their printer, driver and port header in informu.
    ''' Each dispcaps routine clears what it fills before filling it.
    ''' </summary>
    Private informu As String
    ''' <summary>
    ''' Set to "o" once the mess(1501) warning for a zero print object has been shown. The getters
    ''' that test it, checkleng and prz_polygona then show the warning once and later return
    ''' quietly; prs_currentx and prs_currenty do not test it and warn on every call.
    ''' </summary>
    Private nomorms1501 As String
    Private informa As String
    ''' <summary>
    ''' Result of showmess for the information boxes; several methods declare a local of the same
    ''' name, which hides this one.
    ''' </summary>
    Private rep As Short
    ''' <summary>
    ''' One-level save slots for color changes. pchangedrawcolor keeps the replaced draw color in hh
    ''' and builds the new one in hi, and pchangefillcolor does the same with hj and hk. A call with
    ''' ar -1 restores the slot, so a second ar 1 call before the restore overwrites the saved
    ''' color.
    ''' </summary>
    Private hh As gcolors
    Private hi As gcolors
    Private hj As gcolors
    Private hk As gcolors

    ' Capabilities for printers
Private Const DT_RASPRINTER As Int32 = 2

''' <summary>
''' Bit flag tested with And against the GetDeviceCaps CLIPCAPS value in get_raster_caps to report
''' rectangle clipping.
''' </summary>
Private Const CP_RECTANGLE As Int32 = 1

' Raster Capabilities
Private Const RC_BITBLT As Int32 = 1
''' <summary>
''' Raster capability bits. get_raster_caps tests each against the RASTERCAPS value and writes one
''' Yes or No line per bit, in the order declared here.
''' </summary>
Private Const RC_BANDING As Int32 = 2
Private Const RC_SCALING As Int32 = 4
Private Const RC_BITMAP64 As Int32 = 8
Private Const RC_GDI20_OUTPUT As Int32 = &H10
Private Const RC_DI_BITMAP As Int32 = &H80
Private Const RC_PALETTE As Int32 = &H100
Private Const RC_DIBTODEV As Int32 = &H200
Private Const RC_BIGFONT As Int32 = &H400
Private Const RC_STRETCHBLT As Int32 = &H800
Private Const RC_FLOODFILL As Int32 = &H1000
Private Const RC_STRETCHDIB As Int32 = &H2000

    ''' <summary>
    ''' Shows the display's device capabilities. An information context is opened for "DISPLAY",
    ''' get_Device_Information appends one line per capability to informa, then the context is
    ''' deleted and the text is shown in a box titled "Ecran/Screen".
    ''' </summary>
    Public Sub dispcaps1()

        Dim hdc As Integer
        Dim hdc_res As Integer
        Dim rep As Short
        Dim lResult As Long
        'get the screen device context
        hdc = CreateIC("DISPLAY", "", "", 0)
        ' get_Device_Information only appends, so the buffer is cleared here or the lines of an
        ' earlier report would be shown again.
        informa = ""
        'Make sure we got a device context back
        lResult = get_Device_Information(hdc)
        ' The context is deleted right after the queries; nothing later in the method uses the
        ' handle.
        hdc_res = DeleteDC(hdc)
        rep = showmess(0, informa, 64, "Ecran/Screen")

    End Sub
    ''' <summary>
    ''' Reports the default printer. GetProfileString reads the "device" entry of the "windows"
    ''' section, which is split at commas into printer name, driver and port. An information context
    ''' is opened with them, and when that works the driver version and the get_Device_Information
    ''' list are added before everything is shown.
    ''' </summary>
    Public Sub dispcaps2()


        Dim Lpbuffer0 As String
        Dim driver0 As String
        Dim port0 As String

        Dim Lpbuffer As String

        Dim version As Integer
        Dim driver As String
        Dim port As String
        Dim hdc_res As Integer

        Dim rlen As Integer
        Dim hdc As Integer
        Dim lResult As Integer
        Dim wp1 As Short
        Dim comma1 As Short
        Dim rep As Short

        informu = ""
        informa = ""

        Lpbuffer0 = Space(128)

        ' The call is given 64 as the buffer size, so at most that many characters land in the
        ' 128-space buffer. Its return value, the count copied, is used to cut off the padding.
        rlen = GetProfileString("windows", "device", "", Lpbuffer0, 64)

        Lpbuffer = VB.Left(Lpbuffer0, rlen)
        ' A comma is appended so InStr finds one even when the entry has none. With
        ' "P1,winspool,Ne00:" comma1 is 3 and driver0 is "P1"; an empty entry gives comma1 1 and
        ' an empty name.
        comma1 = InStr(Lpbuffer & ",", ",")
        driver0 = VB.Left(Lpbuffer, comma1 - 1)
        informu = informu & q & "Printer = " & driver0
        Lpbuffer0 = Mid(Lpbuffer, comma1 + 1)
        'find the port
        wp1 = InStr(Lpbuffer0 & ",", ",")
        ' wp1 is found the same way in the rest, "winspool,Ne00:", so it is 9 and the driver is
        ' "winspool". The port starts at comma1 + wp1 + 1 = 13 of the full entry, giving "Ne00:".
        driver = VB.Left(Lpbuffer0, wp1 - 1)
        informu = informu & q & "Driver = " & driver
        port0 = Mid(Lpbuffer, comma1 + wp1 + 1)
        informu = informu & q & "Port = " & port0
        ' CreateIC returns 0 when the driver, device and port do not open, which the next test
        ' catches.
        hdc = CreateIC(driver, driver0, port0, 0)

        If hdc = 0 Then
            ' On failure, message 1128 between Chr(179) and Chr(180) takes the place of the
            ' capability list, and informa stays empty.
            informu = informu & Chr(179) & mess(1128, 0) & Chr(180)
        Else
            ' Index 0 is the driver version, shown in hexadecimal.
            version = GetDeviceCaps(hdc, 0)
            informu = informu & q & "Driver Version : " & Hex(version)
            lResult = get_Device_Information(hdc)

            hdc_res = DeleteDC(hdc)
        End If

        ' The header and printer lines in informu come first, then the capability lines from
        ' informa.
        rep = showmess(0, informu & q & informa, 64, "Imprimante/Printer")

    End Sub
    ''' <summary>
    ''' Shows the display's clipping and raster capabilities. An information context for "DISPLAY"
    ''' is passed to get_raster_caps, which appends to informu, and is deleted before the text is
    ''' shown.
    ''' </summary>
    Public Sub dispcaps3()

        Dim hdc As Integer
        Dim hdc_res As Integer
        Dim rep As Short
        Dim lResult As Integer

        'get the screen device context
        hdc = CreateIC("DISPLAY", "", "", 0)
        informu = ""
        'Make sure we got a device context back
        lResult = get_raster_caps(hdc)
        hdc_res = DeleteDC(hdc)
        rep = showmess(0, informu, 64, "Ecran/Screen")

    End Sub
    ''' <summary>
    ''' Appends one line per GetDeviceCaps index to informa in a fixed order: physical size,
    ''' resolution, color depth, drawing objects, pixel aspect, dots per inch and palette data.
    ''' informa is never cleared here, so the caller resets it. The context is only read, and the
    ''' function returns 1 whatever the queries give.
    ''' </summary>
    Public Function get_Device_Information(ByRef hdc As Integer) As Short

        Dim rig As Integer
        Dim mhpz As Integer
        Dim diagrec As Integer
        Dim ncoulfixpz As Integer
        Dim bitpp As Integer
        Dim nbpince As Integer
        Dim largrec As Integer
        Dim hautrec As Integer
        Dim nbfont As Integer
        Dim resypz As Integer
        Dim nbcolor As Integer
        Dim nbplanes As Integer
        Dim resxpz As Integer
        Dim nbpalet As Integer
        Dim nbpmark As Integer
        Dim nbreserv As Integer
        Dim sizestrpz As Integer

        'Find the width and height of the printer
        hautrec = GetDeviceCaps(hdc, HORZSIZE)
        ' Each line is the index name in parentheses, two spaces, a label and the value; a
        ' HORZSIZE of 210 gives "(HORZSIZE)  Width in millimeters:210".
        informa = informa & q & "(HORZSIZE)" & Space(2) & "Width in millimeters:" & hautrec
        largrec = GetDeviceCaps(hdc, VERTSIZE)
        informa = informa & q & "(VERTSIZE)" & Space(2) & "Height in millimeters:" & largrec
        resypz = GetDeviceCaps(hdc, HORZRES)
        informa = informa & q & "(HORZRES)" & Space(2) & "Width in Pixels:" & resypz
        mhpz = GetDeviceCaps(hdc, VERTRES)
        informa = informa & q & "(VERTRES)" & Space(2) & "Height in raster Lines:" & mhpz
        bitpp = GetDeviceCaps(hdc, BITSPIXEL)
        informa = informa & q & "(BITSPIXEL)" & Space(2) & "Color bits per Pixel:" & bitpp
        nbplanes = GetDeviceCaps(hdc, PLANES)
        informa = informa & q & "(PLANES)" & Space(2) & "Number of Color Planes:" & nbplanes
        nbpince = GetDeviceCaps(hdc, NUMBRUSHES)
        informa = informa & q & "(NUMBRUSHES)" & Space(2) & "Number of device brushes:" & nbpince
        nbpalet = GetDeviceCaps(hdc, NUMPENS)
        informa = informa & q & "(NUMPENS)" & Space(2) & "Number of device pens:" & nbpalet
        nbpmark = GetDeviceCaps(hdc, NUMMARKERS)
        informa = informa & q & "(NUMMARKERS)" & Space(2) & "Number of device markers:" & nbpmark
        nbfont = GetDeviceCaps(hdc, NUMFONTS)
        informa = informa & q & "(NUMFONTS)" & Space(2) & "Number of device fonts:" & nbfont
        nbcolor = GetDeviceCaps(hdc, NUMCOLORS)
        informa = informa & q & "(NUMCOLORS)" & Space(2) & "Number of device colors:" & nbcolor
        sizestrpz = GetDeviceCaps(hdc, PDEVICESIZE)
        informa = informa & q & "(PDEVICESIZE)" & Space(2) & "Size of device structure:" & sizestrpz
        resxpz = GetDeviceCaps(hdc, ASPECTX)
        informa = informa & q & "(ASPECTX)" & Space(2) & "Relative width of pixel:" & resxpz
        resypz = GetDeviceCaps(hdc, ASPECTY)
        informa = informa & q & "(ASPECTY)" & Space(2) & "Relative height of pixel:" & resypz
        diagrec = GetDeviceCaps(hdc, ASPECTXY)
        informa = informa & q & "(ASPECTXY)" & Space(2) & "Relative diagonal of pixel:" & diagrec
        ncoulfixpz = GetDeviceCaps(hdc, LOGPIXELSX)
        informa = informa & q & "(LOGPIXELSX)" & Space(2) & "Horizontal dots per inch:" & ncoulfixpz
        ncoulfixpz = GetDeviceCaps(hdc, LOGPIXELSY)
        informa = informa & q & "(LOGPIXELSY)" & Space(2) & "Vertical dots per inch:" & ncoulfixpz
        nbcolor = GetDeviceCaps(hdc, SIZEPALETTE)
        informa = informa & q & "(SIZEPALETTE)" & Space(2) & "Number of palette entries:" & nbcolor
        nbreserv = GetDeviceCaps(hdc, NUMRESERVED)
        informa = informa & q & "(NUMRESERVED)" & Space(2) & "Reserved palette entries:" & nbreserv
        bitpp = GetDeviceCaps(hdc, COLORRES)
        informa = informa & q & "(COLORRES)" & Space(2) & "Actual color resolution:" & bitpp
        get_Device_Information = 1

    End Function
    ''' <summary>
    ''' Sets the foreground color. tpfm 1 with pzcase 1 sets cpprinter.ForeColor, and tpfm 3 sets
    ''' both the vbprinter draw and fill colors. Every backend then records c in dpjparp(1), the
    ''' color prz_line uses when given -1, and replaces the pen and fill colors through
    ''' pchangedrawcolor and pchangefillcolor.
    ''' </summary>
    Public Sub prz_forecolor(ByRef c As Integer)

        Select Case tpfm
            Case 0

                Select Case pzcase
                    Case 1, 3

                    Case 2

                End Select
            Case 1
                Select Case pzcase
                    Case 1

                        cpprinter.ForeColor = c
                    Case 2

                End Select
            Case 2

            Case 3

                vbprinter.color = ColorTranslator.FromWin32(c)
                vbprinter.fillcolor = ColorTranslator.FromWin32(c)

        End Select
        dpjparp(1) = c
        ' Both calls use ar 1, which saves the earlier colors in hh and hj. c is passed as the
        ' back color with 0 as the front, so pdrawobj.drawcolor becomes front 0, back c, pcurpen
        ' takes the front value, and the fill type becomes 3.
        pchangedrawcolor(3, 0, c, 1)
        pchangefillcolor(3, 0, c, 1)
        dpjparp(1) = c

    End Sub
    ''' <summary>
    ''' Sets the current x position. When m is 0, p is an absolute value with n choosing an offset;
    ''' when m is 1, p is added to the present position. The result goes to the backend (to
    ''' curptb2(1) on the tpfm 2 path) and then to curxy or curxyinc so the tracked position
    ''' follows.
    ''' </summary>
    Public Sub prz_currentx(ByRef p As Single, Optional ByRef m As Short = 0, Optional ByRef n As Short = 0)

        Dim lx As Single
        Dim v As Short
        Dim dpji0 As Short
        Dim dst0 As Short
        Dim dpj0 As Short

        If m = 0 Then ' absolute
            ' n 3 and 4 add the tune offset for that entry, and n 1 and 2 show message 1162 and
            ' use p unchanged. Any other n shows the message and leaves lx at 0. Example: n 3, p
            ' 100 and tune(3, 2) 5 give 105.
            Select Case n
                Case 0
                    lx = p
                Case 1, 2
                    rep = showmess(0, mess(1162, 0), 64, "information")
                    lx = p
                Case 3
                    lx = p + tune(3, 2)
                Case 4
                    lx = p + tune(4, 2)
                Case Else
                    rep = showmess(0, mess(1162, 0), 64, "information")
            End Select
        End If
        If m = 1 Then ' relative
            ' Relative move: with the current x 100 and p 25, lx is 125. An m other than 0 or 1
            ' leaves lx at 0.
            lx = prs_currentx(pzcase) + p
        End If


        Select Case tpfm

            Case 0


                Select Case pzcase
                    Case 1, 3


                    Case 2

                End Select

            Case 1

                Select Case pzcase
                    Case 1, 3
                        cpprinter.CurrentX = lx

                    Case 2

                End Select

            Case 2

                resolvind(dpj0, dpji0, dst0)
                ' A result of 2 from aselobj flags drzexit and returns before either the position
                ' or the tracked position changes.
                If aselobj(dpj0, dst0) = 2 Then drzexit = "O" : Exit Sub
                ' When gotaj has no entry for this object, select_pog is called before curptb2 is
                ' written.
                If gotaj(dpj2fl(dpj0), dst0) Is Nothing Then

                    select_pog(dpj0, dst0)
                End If
                curptb2(1) = lx

            Case 3

                Select Case pzcase
                    Case 1, 3
                        vbprinter.CurrentX = lx


                    Case 2

                End Select

        End Select
        ' curxy for mesuring text length


        Dim flg4 As Short

        ' Outside tpfm 2 resolvind is not called, so dpj0 and dst0 are still 0 when passed to
        ' curxy or curxyinc.
        flg4 = 0 ' no drawing output

        ' Absolute moves give curxy the new x with mode 1; relative moves give curxyinc the
        ' increment p, not lx.
        If m = 0 Then ' no drawing output
            v = curxy(dpj0, dst0, lx, 0, 1, flg4)
        Else ' drawing increment
            v = curxyinc(dpj0, dst0, 1, p, flg4)
        End If

    End Sub
    ''' <summary>
    ''' Sets the current y position the way prz_currentx sets x. Here tune's second index is 1, the
    ''' tpfm 2 value goes to curptb2(2), and curxy gets the y in its fourth argument with mode 2.
    ''' </summary>
    Public Sub prz_currenty(ByRef p As Single, Optional ByRef m As Short = 0, Optional ByRef n As Short = 0)

        Dim ly As Single
        Dim v As Short
        Dim dpji0 As Short
        Dim dst0 As Short
        Dim dpj0 As Short

        If m = 0 Then ' absolute
            ' Example: n 4, p 200 and tune(4, 1) 12 give ly 212. n 1 or 2 shows message 1162
            ' first, and other values leave ly at 0.
            Select Case n
                Case 0
                    ly = p
                Case 1, 2
                    rep = showmess(0, mess(1162, 0), 64, "information")
                    ly = p
                Case 3
                    ly = p + tune(3, 1)
                Case 4
                    ly = p + tune(4, 1)
                Case Else
                    rep = showmess(0, mess(1162, 0), 64, "information")
            End Select
        End If
        If m = 1 Then ' relative
            ly = prs_currenty(pzcase) + p
        End If
        Select Case tpfm
            Case 0


                Select Case pzcase
                    Case 1, 3



                    Case 2

                End Select
            Case 1

                Select Case pzcase
                    Case 1, 3



                        cpprinter.CurrentY = ly

                    Case 2

                End Select
            Case 2

                resolvind(dpj0, dpji0, dst0)
                ' Leaves with drzexit "O" when aselobj returns 2, before curptb2(2) or the tracked
                ' position changes.
                If aselobj(dpj0, dst0) = 2 Then drzexit = "O" : Exit Sub
                If gotaj(dpj2fl(dpj0), dst0) Is Nothing Then

                    select_pog(dpj0, dst0)
                End If
                curptb2(2) = ly

            Case 3

                Select Case pzcase
                    Case 1, 3
                        vbprinter.CurrentY = ly
                    Case 2


                End Select

        End Select
        ' curxy for mesuring text length

        Dim flg4 As Short
        flg4 = 0 ' sans dessin
        If m = 0 Then ' no drawing output
            v = curxy(dpj0, dst0, 0, ly, 2, flg4)


        Else ' drawing increment
            v = curxyinc(dpj0, dst0, 1, p, flg4)


        End If

    End Sub
    ''' <summary>
    ''' Emulates the VB6 Line statement. (a1, a2) and (a3, a4) are the two points; p1 1 makes the
    ''' first point relative to the current position, and p2 1 makes the second relative to the
    ''' first. p3 chooses a line (""), a box ("B" or "X") or a filled box ("BF"). After the backend
    ''' draws, curxy and curxyinc move the tracked position to the end point.
    ''' </summary>
    Public Sub prz_line(ByRef a1 As Single, ByRef a2 As Single, ByRef a3 As Single, ByRef a4 As Single, ByRef p1 As Short, ByRef p2 As Short, ByRef c1 As Integer, Optional ByRef p3 As String = "", Optional ByRef comment As String = "")


        Dim scu As Short
        Dim flgprintout As Short

        Dim a, b As Single
        Dim op2 As String
        Dim step_ As String

        Dim dpji0 As Short
        Dim dst0 As Short
        Dim dpj0 As Short

        Dim ptx As PointF
        Dim pty As PointF
        Dim ptxm As PointF
        Dim ptym As PointF
        Dim points() As PointF

        ' Only the "X" path uses these. The five-point array, indexes 0 to 4, closes the outline
        ' by repeating the first corner.
        If p3 = "X" Then
            ptx = New PointF
            pty = New PointF
            ptxm = New PointF
            ptym = New PointF
            ReDim points(4)
        End If

        ' step_ names the four Step combinations; only the trace line built in the tpfm 1 branch
        ' reads it.
        If p1 = 0 And p2 = 0 Then step_ = "c1"
        If p1 = 1 And p2 = 0 Then step_ = "c2"
        If p1 = 0 And p2 = 1 Then step_ = "c3"
        If p1 = 1 And p2 = 1 Then step_ = "c4"
        ' When mmodulo contains "hbarrevp", the call is counted in grpcalls and flgprintout allows
        ' the trace line.
        If InStr(mmodulo, "hbarrevp") > 0 Then
            grpcalls = grpcalls + 1
            flgprintout = 1
        End If

        ' c1 is ByRef, so a -1 from the caller is replaced in the caller's own variable by the
        ' default color in dpjparp(1).
        If c1 = -1 Then c1 = dpjparp(1)
        couleur = c1
        ' tpfm 1 takes the Win32 color in couleur, and tpfm 3 takes this Color converted from it.
        Dim couleurc As Color = ColorTranslator.FromWin32(couleur)

        Select Case tpfm
            Case 0
                If mmodulo = "courbes" Then
                End If
                If p3 = "" Then
                    If p1 = 0 And p2 = 0 Then

                        Select Case pzcase
                            Case 1, 3

                            Case 2
                        End Select
                    End If
                    If p1 = 1 And p2 = 0 Then

                        Select Case pzcase
                            Case 1, 3

                            Case 2
                        End Select
                    End If
                    If p1 = 0 And p2 = 1 Then

                        Select Case pzcase
                            Case 1, 3
                            Case 2

                        End Select
                    End If
                    If p1 = 1 And p2 = 1 Then


                        Select Case pzcase
                            Case 1, 3
                            Case 2

                        End Select
                    End If

                End If
                If p3 = "B" Then
                    If p1 = 0 And p2 = 0 Then

                        Select Case pzcase
                            Case 1, 3

                            Case 2
                        End Select
                    End If
                    If p1 = 1 And p2 = 0 Then

                        Select Case pzcase
                            Case 1, 3
                            Case 2

                        End Select
                    End If
                    If p1 = 0 And p2 = 1 Then

                        Select Case pzcase
                            Case 1, 3
                            Case 2

                        End Select
                    End If
                    If p1 = 1 And p2 = 1 Then

                        Select Case pzcase
                            Case 1, 3
                            Case 2

                        End Select
                    End If


                End If
                If p3 = "BF" Then
                    If p1 = 0 And p2 = 0 Then

                        Select Case pzcase
                            Case 1, 3

                            Case 2
                        End Select

                    End If
                    If p1 = 1 And p2 = 0 Then

                        Select Case pzcase
                            Case 1, 3

                            Case 2

                        End Select

                    End If
                    If p1 = 0 And p2 = 1 Then

                        Select Case pzcase
                            Case 1, 3
                            Case 2

                        End Select

                    End If
                    If p1 = 1 And p2 = 1 Then

                        Select Case pzcase
                            Case 1, 3

                            Case 2

                        End Select

                    End If
                End If

            Case 1


                ' The current position is read only when the first point is relative; otherwise a
                ' and b stay 0.
                If p1 = 1 Then
                    a = cpprinter.CurrentX
                    b = cpprinter.CurrentY
                End If
                If "n" = "O" And flgprintout = 1 Then
                    op2 = "PRNT : " & CStr(grpcalls) & " :  " & "- currt x,y = " & a & " ; " & b & " ; " & vbTab & vbTab & vbTab & " - step case = " & step_
                    op2 = op2 & " - coordinates = " & a1 & ";" & a2 & ";" & a3 & ";" & a4
                    scu = 11
                    newfprint(scu, op2)
                End If

                Select Case p3
                    Case ""
                        ' Example with p1 0 and p2 1: a1 10, a2 20, a3 5 and a4 5 draw from (10,
                        ' 20) to (15, 25).
                        If p1 = 0 And p2 = 0 Then cpprinter.Line((False), a1, a2, (False), a3, a4, couleur)
                        If p1 = 1 And p2 = 0 Then cpprinter.Line((False), a + a1, b + a2, (False), a3, a4, couleur)
                        If p1 = 0 And p2 = 1 Then cpprinter.Line((False), a1, a2, (False), a1 + a3, a2 + a4, couleur)
                        ' With both flags set, this branch starts at the current position itself,
                        ' without a1 and a2.
                        If p1 = 1 And p2 = 1 Then cpprinter.Line((False), a, b, (False), a + a3, b + a4, couleur)

                    Case "X", "B"
                        ' "X" and "B" both draw an unfilled box through the box flag; "BF" adds
                        ' the fill flag.
                        If p1 = 0 And p2 = 0 Then cpprinter.Line((False), a1, a2, (False), a3, a4, couleur, True)
                        If p1 = 1 And p2 = 0 Then cpprinter.Line((False), a + a1, b + a2, (False), a3, a4, couleur, True)
                        If p1 = 0 And p2 = 1 Then cpprinter.Line((False), a1, a2, (False), a1 + a3, a2 + a4, couleur, True)
                        If p1 = 1 And p2 = 1 Then cpprinter.Line((False), a, b, (False), a + a3, b + a4, couleur, True)

                    Case "BF"
                        If p1 = 0 And p2 = 0 Then cpprinter.Line((False), a1, a2, (False), a3, a4, couleur, True, True)
                        If p1 = 1 And p2 = 0 Then cpprinter.Line((False), a + a1, b + a2, (False), a3, a4, couleur, True, True)
                        If p1 = 0 And p2 = 1 Then cpprinter.Line((False), a1, a2, (False), a1 + a3, a2 + a4, couleur, True, True)
                        If p1 = 1 And p2 = 1 Then cpprinter.Line((False), a, b, (False), a + a3, b + a4, couleur, True, True)

                End Select
            Case 2

                resolvind(dpj0, dpji0, dst0)
                If aselobj(dpj0, dst0) = 2 Then drzexit = "O" : Exit Sub

                Dim minit As Boolean
                minit = False
                ' select_pog is called here only when spfm is 1. When nogopobj then returns True,
                ' affect_pog attaches the object.
                If spfm = 1 Then
                    If gotaj(dpj2fl(dpj0), dst0) Is Nothing Then

                        select_pog(dpj0, dst0)
                    End If
                End If

                If nogopobj() = True Then affect_pog(dpj0, dst0)

                If c1 = -1 Then c1 = dpjparp(1)

                ' The pen takes c1 with ar 1, which saves the earlier draw color in hh for a later
                ' ar -1 call.
                pchangedrawcolor(0, c1, 0, 1)

                If p1 = 1 Then
                    ' On this path the current position comes from select_tbl for this object, not
                    ' from curptb2.
                    a = select_tbl(dpj0, dst0, "x")
                    b = select_tbl(dpj0, dst0, "y")
                End If
                Select Case p3
                    Case ""
                        If p1 = 0 And p2 = 0 Then gop.DrawLine(pcurpen, a1, a2, a3, a4)
                        If p1 = 1 And p2 = 0 Then gop.DrawLine(pcurpen, a + a1, b + a2, a3, a4)
                        If p1 = 0 And p2 = 1 Then gop.DrawLine(pcurpen, a1, a2, a1 + a3, a2 + a4)
                        ' Here both points are offset. From (100, 50) with a1 0, a2 0, a3 20 and
                        ' a4 10, the line runs from (100, 50) to (120, 60).
                        If p1 = 1 And p2 = 1 Then gop.DrawLine(pcurpen, a + a1, b + a2, a + a1 + a3, b + a2 + a4)

                    Case "X"
                        ' ptx and pty share the first x, ptxm and ptym share the second, and the
                        ' pairs split on y, so drawing ptx, ptxm, ptym, pty, ptx traces the box.
                        ' With (10, 20) and (30, 40): (10, 20), (30, 20), (30, 40), (10, 40), (10,
                        ' 20).
                        If p1 = 0 And p2 = 0 Then
                            ptx.X = a1 : ptxm.X = a3 : pty.X = a1 : ptym.X = a3
                            ptx.Y = a2 : ptxm.Y = a2 : pty.Y = a4 : ptym.Y = a4
                        End If
                        ' With only the first point relative, the current position itself is the
                        ' first corner; a1 and a2 are not added.
                        If p1 = 1 And p2 = 0 Then
                            ptx.X = a : ptxm.X = a3 : pty.X = a : ptym.X = a3
                            ptx.Y = b : ptxm.Y = b : pty.Y = a4 : ptym.Y = a4
                        End If
                        If p1 = 0 And p2 = 1 Then
                            ptx.X = a1 : ptxm.X = a1 + a3 : pty.X = a1 : ptym.X = a1 + a3
                            ptx.Y = a2 : ptxm.Y = a2 : pty.Y = a2 + a4 : ptym.Y = a2 + a4
                        End If
                        If p1 = 1 And p2 = 1 Then
                            ptx.X = a : ptxm.X = a + a3 : pty.X = a : ptym.X = a + a3
                            ptx.Y = b : ptxm.Y = b : pty.Y = b + a4 : ptym.Y = b + a4
                        End If
                        points(0) = ptx
                        points(1) = ptxm
                        points(2) = ptym
                        points(3) = pty
                        points(4) = ptx
                        gop.DrawLines(pcurpen, points)


                    ' rect_factor receives left, top, width and height; srect is the box filled
                    ' and outlined afterwards.
                    Case "B"
                        Dim ppath As Drawing2D.GraphicsPath
                        ppath = New Drawing2D.GraphicsPath
                        If p1 = 0 And p2 = 0 Then
                            ' The absolute case is normalized to the smaller corner and positive
                            ' sizes: a1 30 and a3 10 give a left of 10 and a width of 20.
                            If a3 >= a1 Then a = a1 Else a = a3
                            If a4 >= a2 Then b = a2 Else b = a4
                            rect_factor(a, b, Abs(a3 - a1), Abs(a4 - a2))
                        End If
                        If p1 = 0 And p2 = 1 Then
                            rect_factor(a1, a2, a3, a4)
                        End If
                        If p1 = 1 And p2 = 0 Then
                            ' Width and height are the distance from the current position to (a3,
                            ' a4). They are negative when that point lies left of or above it.
                            rect_factor(a, b, a3 - a, a4 - b)
                        End If
                        If p1 = 1 And p2 = 1 Then
                            rect_factor(a, b, a3, a4)
                        End If

                        gop.FillPath(pcurbrush, ppath)
                        ' The rectangle is added and filled only when trans_til maps the current
                        ' fill style above -2, the value prz_fillstyle gives its background brush.
                        ' The outline is drawn last so it lies over the fill.
                        If trans_til(pfillobj.curstyle, 0) > -2 Then
                            ppath.AddRectangle(srect)
                            gop.FillPath(pcurbrush, ppath)
                        End If
                        gop.DrawRectangle(pcurpen, srect)
                    Case "BF"
                        Dim ppath2 As Drawing2D.GraphicsPath
                        ppath2 = New Drawing2D.GraphicsPath

                        ' "BF" fills with c1 as both colors. ar 1 saves the earlier fill in hj,
                        ' and the ar -1 call after drawing restores it. No outline is drawn for
                        ' "BF".
                        pchangefillcolor(1, c1, c1, 1)

                        If p1 = 0 And p2 = 0 Then
                            If a3 >= a1 Then a = a1 Else a = a3
                            If a4 >= a2 Then b = a2 Else b = a4
                            rect_factor(a, b, Abs(a3 - a1), Abs(a4 - a2))
                        End If
                        If p1 = 0 And p2 = 1 Then
                            rect_factor(a1, a2, a3, a4)
                        End If
                        If p1 = 1 And p2 = 0 Then
                            rect_factor(a, b, a3 - a, a4 - b)
                        End If
                        If p1 = 1 And p2 = 1 Then
                            rect_factor(a, b, a3, a4)
                        End If
                        If trans_til(pfillobj.curstyle, 0) > -2 Then

                            ppath2.AddRectangle(srect)
                            gop.FillPath(pcurbrush, ppath2)
                        End If


                        pchangefillcolor(1, 0, 0, -1)
                End Select


            Case 3
                If p1 = 1 Then
                    a = vbprinter.CurrentX
                    b = vbprinter.CurrentY
                End If
                Select Case p3
                    Case ""
                        ' vbprinter receives the raw coordinates and both Step flags. The shape
                        ' code is 0 for a line, 1 for "B", 2 for "BF" and 3 for "X".
                        vbprinter.Line(a1, a2, a3, a4, p1, p2, couleurc, 0, comment)


                    Case "X"
                        vbprinter.Line(a1, a2, a3, a4, p1, p2, couleurc, 3, comment)


                    Case "B"
                        vbprinter.Line(a1, a2, a3, a4, p1, p2, couleurc, 1, comment)


                    Case "BF"

                        vbprinter.Line(a1, a2, a3, a4, p1, p2, couleurc, 2, comment)


                End Select
                ' ar -1 puts back the draw color that the last ar 1 call saved in hh.
                pchangedrawcolor(0, 0, 0, -1)
            Case Else

        End Select
        ' curxy for mesuring text length


        Dim hdr As Short
        Dim pz As Short
        Dim flg4 As Short
        flg4 = 0 ' sans dessin

        ' Absolute lines leave the tracked position at (a3, a4) through curxy with mode 3.
        If p1 = 0 And p2 = 0 Then
            pz = curxy(dpj0, dst0, a3, a4, 3, flg4)


        End If
        If p1 = 1 And p2 = 0 Then
            hdr = curxyinc(dpj0, dst0, 1, a3, flg4)


            hdr = curxyinc(dpj0, dst0, 2, a4, flg4)
        End If
        ' The first point is set absolutely, then curxyinc gets a3 with 1 and a4 with 2. From (10,
        ' 20) with 5 and 5 the sums are (15, 25).
        If p1 = 0 And p2 = 1 Then
            pz = curxy(dpj0, dst0, a1, a2, 3, flg4)
            hdr = curxyinc(dpj0, dst0, 1, a3, flg4)


            hdr = curxyinc(dpj0, dst0, 2, a4, flg4)


        End If
        ' For the fully relative case, curxyinc gets the sums a1 + a3 and a2 + a4.
        If p1 = 1 And p2 = 1 Then
            hdr = curxyinc(dpj0, dst0, 1, a1 + a3, flg4)
            hdr = curxyinc(dpj0, dst0, 2, a2 + a4, flg4)


        End If

    End Sub
    ''' <summary>
    ''' Plots a point of color n. tpfm 1 with pzcase 1 uses cpprinter.PSet, and tpfm 3 uses
    ''' vbprinter.pset without a color. tpfm 2 draws a circle as wide as the current draw width,
    ''' filled when it is wider than one unit.
    ''' </summary>
    Public Sub prz_pset(ByRef ip As Single, ByRef jp As Single, ByRef n As Integer)

        Dim cxu As Short
        Dim ciu As Short
        Dim scu As Short

        Select Case tpfm
            Case 0

                Select Case pzcase
                    Case 1, 3

                    Case 2

                End Select
            Case 1
                Select Case pzcase
                    Case 1

                        cpprinter.PSet(ip, jp, n)
                    Case 2

                End Select
            Case 2

                resolvind(cxu, ciu, scu)
                If aselobj(cxu, scu) = 2 Then drzexit = "O" : Exit Sub
                If spfm = 1 Then
                    If gotaj(dpj2fl(cxu), scu) Is Nothing Then

                        select_pog(cxu, scu)
                    End If
                End If

                If nogopobj() = True Then affect_pog(cxu, scu)

                Dim cx, cy As Single
                Dim cp As Single
                Dim rcerc As RectangleF
                ' The diameter comes from pdrawobj.drawwidth. A width of 1 puts a 1-unit circle at
                ' (ip, jp); other widths are centred with integer division, so cp 5 gives cx = ip
                ' - 2.
                cp = pdrawobj.drawwidth
                Select Case cp
                    Case 1
                        cx = ip : cy = jp
                    Case Else
                        ' When ispair returns nonzero for the width, the width is reduced by 1
                        ' before centring.
                        If ispair(CShort(cp)) <> 0 Then cp = cp - 1
                        cx = ip - cp \ 2
                        cy = jp - cp \ 2
                End Select


                rcerc = New RectangleF((cx), (cy), (cp), (cp))
                pchangedrawcolor(0, n, 0, 1)
                gop.DrawEllipse(pcurpen, rcerc)
                ' The fill color is set to n only for the fill and restored right after with ar
                ' -1; the pen color is restored at the end of the branch.
                If cp > 1 Then
                    pchangefillcolor(1, n, n, 1)
                    gop.FillEllipse(pcurbrush, rcerc)
                    pchangefillcolor(1, 0, 0, -1)

                End If
                pchangedrawcolor(0, 0, 0, -1)

            Case 3

                vbprinter.pset(ip, jp)
        End Select

    End Sub
    ''' <summary>
    ''' Sets the background color. tpfm 1 with pzcase 1 colors gotaj(0, 0) and pcurcolor. Every
    ''' backend stores c in dpjparp(2), which prz_fillstyle uses as both brush colors for fill style
    ''' -2.
    ''' </summary>
    Public Sub prz_backcolor(ByRef c As Integer)


        Select Case tpfm
            Case 0

                Select Case pzcase
                    Case 1, 3

                    Case 2

                End Select

            Case 1

                Select Case pzcase
                    Case 1

                        gotaj(0, 0).BackColor = ColorTranslator.FromWin32(c)
                        pcurcolor = ColorTranslator.FromWin32(c)
                    Case 2

                End Select

            Case 2

            Case 3
            Case Else

        End Select
        dpjparp(2) = c

    End Sub
    ''' <summary>
    ''' Sets the height of the user scale. On the tpfm 2 path it stores n in dpjparp(9) for
    ''' prs_scaleheight and stretches gop's y axis so n units span the printable height. o is only
    ''' tested in the tpfm 0 branch.
    ''' </summary>
    Public Sub prz_scaleheight(ByVal o As Short, ByVal n As Single)


        Select Case tpfm
            Case 0

                If o = 0 Then ' measurement unit
                    Select Case pzcase
                        Case 1, 3

                        Case 2

                    End Select
                Else ' no gcase
                End If
            Case 1

                Select Case pzcase
                    Case 1

                        cpprinter.ScaleHeight = n

                    Case 2

                End Select
            Case 2


                Dim cx As Short
                Dim ci As Short
                Dim rep As Short
                resolvind(cx, ci, rep)
                If aselobj(cx, rep) = 2 Then drzexit = "O" : Exit Sub
                If gotaj(dpj2fl(cx), rep) Is Nothing Then

                    select_pog(cx, rep)
                End If

                If nogopobj() = True Then affect_pog(cx, rep)



                dpjparp(9) = n


                ' printarea gives the sheet upright, so in landscape the printed height is its
                ' Width. Example: a printable height of 1100 and n 100 give a y factor of 11.
                If Geps.Landscape Then

                    ' ScaleTransform multiplies the existing transform, so a second call compounds
                    ' the factor rather than replacing it.
                    gop.ScaleTransform(1.0F, CSng(printarea(Geps).Width / n))
                Else
                    gop.ScaleTransform(1.0F, CSng(printarea(Geps).Height / n))
                End If


            Case 3

                vbprinter.scaleheight = n

        End Select


    End Sub
    ''' <summary>
    ''' Sets the width of the user scale. On the tpfm 2 path, n is stored in dpjparp(10) for
    ''' prs_scalewidth, and gop's x axis is stretched so n units span the printable width (taken
    ''' from Height in landscape).
    ''' </summary>
    Public Sub prz_scalewidth(ByVal o As Short, ByVal n As Single)


        Select Case tpfm
            Case 0

                If o = 0 Then ' measurement unit
                    Select Case pzcase
                        Case 1, 3

                        Case 2

                    End Select
                Else ' no gcase
                End If
            Case 1

                Select Case pzcase
                    Case 1

                        cpprinter.ScaleWidth = n

                    Case 2

                End Select
            Case 2

                Dim cx As Short
                Dim ci As Short
                Dim rep As Short
                resolvind(cx, ci, rep)
                If aselobj(cx, rep) = 2 Then drzexit = "O" : Exit Sub
                If gotaj(dpj2fl(cx), rep) Is Nothing Then

                    select_pog(cx, rep)
                End If
                If nogopobj() = True Then affect_pog(cx, rep)


                dpjparp(10) = n


                If Geps.Landscape Then

                    ' Example: a printable width of 800 and n 400 give an x factor of 2, which
                    ' multiplies any factor already in gop's transform.
                    gop.ScaleTransform(CSng(printarea(Geps).Height / n), 1.0F)
                Else
                    gop.ScaleTransform(CSng(printarea(Geps).Width / n), 1.0F)
                End If

            Case 3
                vbprinter.scalewidth = n

        End Select

    End Sub
    ''' <summary>
    ''' Sets the top of the user scale for tpfm 1 and 3. The tpfm 2 path only prepares the object
    ''' and keeps no value, so prs_scaletop returns 0 there.
    ''' </summary>
    Public Sub prz_scaletop(ByRef o As Short, ByRef n As Single)


        Select Case tpfm
            Case 0

                If o = 0 Then ' measurement unit
                    Select Case pzcase
                        Case 1, 3

                        Case 2

                    End Select
                Else ' no gcase
                End If
            Case 1

                Select Case pzcase
                    Case 1

                        cpprinter.ScaleTop = n

                    Case 2

                End Select
            Case 2

                Dim cx As Short
                Dim ci As Short
                Dim rep As Short
                resolvind(cx, ci, rep)
                If aselobj(cx, rep) = 2 Then drzexit = "O" : Exit Sub
                If gotaj(dpj2fl(cx), rep) Is Nothing Then

                    select_pog(cx, rep)
                End If

                If nogopobj() = True Then affect_pog(cx, rep)

            Case 3

                vbprinter.scaletop = n
        End Select


    End Sub
    ''' <summary>
    ''' Sets the left of the user scale for tpfm 1 and 3. On the tpfm 2 path only the object is
    ''' prepared, and no offset is applied to gop.
    ''' </summary>
    Public Sub prz_scaleleft(ByRef o As Short, ByRef n As Single)


        Select Case tpfm
            Case 0

                If o = 0 Then ' measurement unit
                    Select Case pzcase
                        Case 1, 3

                        Case 2

                    End Select
                Else ' no gcase
                End If
            Case 1

                Select Case pzcase
                    Case 1

                        cpprinter.ScaleLeft = n

                    Case 2

                End Select
            Case 2

                Dim cx As Short
                Dim ci As Short
                Dim rep As Short
                resolvind(cx, ci, rep)
                If aselobj(cx, rep) = 2 Then drzexit = "O" : Exit Sub
                If gotaj(dpj2fl(cx), rep) Is Nothing Then

                    select_pog(cx, rep)
                End If

                If nogopobj() = True Then affect_pog(cx, rep)
            Case 3

                vbprinter.scaleleft = n

        End Select


    End Sub

    ''' <summary>
    ''' Sets cpprinter's scale mode for tpfm 1 with pzcase 1. The tpfm 2 path only prepares the
    ''' object, and tpfm 3 does nothing.
    ''' </summary>
    Public Sub prz_scalemode(ByRef o As Short, ByRef n As Short)


        Select Case tpfm
            Case 0

                If o = 0 Then ' measurement unit
                    Select Case pzcase
                        Case 1, 3

                        Case 2

                    End Select
                Else ' no gcase
                End If
            Case 1

                Select Case pzcase
                    Case 1

                        cpprinter.ScaleMode = n

                    Case 2

                End Select
            Case 2


                Dim cx As Short
                Dim ci As Short
                Dim rep As Short
                resolvind(cx, ci, rep)
                If aselobj(cx, rep) = 2 Then drzexit = "O" : Exit Sub
                If gotaj(dpj2fl(cx), rep) Is Nothing Then

                    select_pog(cx, rep)
                End If

                If nogopobj() = True Then affect_pog(cx, rep)


            Case 3


        End Select


    End Sub

    ''' <summary>
    ''' Prints text. l 0 ends the line, l 1 keeps the position after the text, and tpfm 3 also
    ''' passes l 2 to vbprinter. The tpfm 2 path draws at the tracked position and then moves it: to
    ''' the next line for l 0, past the text width for l 1 and 2.
    ''' </summary>
    Public Sub prz_print(ByRef stra As String, Optional ByRef l As Short = 0)


        Dim dpji0 As Short
        Dim dst0 As Short
        Dim dpj0 As Short
        Dim flg4 As Short

        Dim v_, C As Single

        Select Case tpfm
            Case 0
                If l = 0 Then

                    Select Case pzcase
                        Case 1, 3

                        Case 2
                    End Select

                End If
                If l = 1 Then

                    Select Case pzcase
                        Case 1, 3


                        Case 2
                    End Select

                End If

            Case 1
                If l = 0 Then
                    Select Case pzcase
                        Case 1, 3


                            cpprinter.Print(SPC(0), stra, "")

                        Case 2


                            gop.DrawString(stra, pcurfont, pcurbrush, v_, C)

                    End Select

                End If
                If l = 1 Then
                    Select Case pzcase
                        Case 1, 3

                            cpprinter.Write(stra)

                        Case 2

                            gop.DrawString(stra, pcurfont, pcurbrush, v_, C)


                    End Select

                End If
            Case 2


                resolvind(dpj0, dpji0, dst0)
                If aselobj(dpj0, dst0) = 2 Then drzexit = "O" : Exit Sub
                If gotaj(dpj2fl(dpj0), dst0) Is Nothing Then

                    select_pog(dpj0, dst0)
                End If

                If nogopobj() = True Then affect_pog(dpj0, dst0)

                ' The text is drawn at the tracked position held in curptb2, at the x scale alone: Mono
                ' spreads the letters of a text drawn at unequal x and y scales.
                v_ = curptb2(1)
                C = curptb2(2)
                ' Elements(0) is the x scale and Elements(3) the y scale. With x 2 and y 4, r is
                ' 2: the y scale drops to 4 / 2 = 2, and the y coordinate becomes C * 2, which at
                ' scale 2 lands where C did at scale 4.
                Dim m As Drawing2D.Matrix = gop.Transform, r As Single = m.Elements(3) / m.Elements(0)
                gop.ScaleTransform(1.0F, 1 / r)
                gop.DrawString(stra, pcurfont, pcurbrush, v_, C * r)
                ' The Transform property returns a copy, so m still holds the matrix from before
                ' the ScaleTransform and restores both scales.
                gop.Transform = m

                ' curxy for mesuring text length
                Dim hdr As Short

                flg4 = 0 ' sans dessin
                ' l 0 puts x back at 0 through curxy mode 1, then advances y. pzcase 1, resolved
                ' to 999, advances by applymod of 16 * cores, and other objects by the lineheight
                ' of the text.
                Select Case l
                    Case 0
                        hdr = curxy(dpj0, dst0, 0, 0, 1, flg4)
                        If dpj0 = 999 Then ' in mm
                            hdr = curxyinc(dpj0, dst0, 2, applymod(dpj0, dst0, 16 * cores, 1), flg4)
                        Else
                            hdr = curxyinc(dpj0, dst0, 2, lineheight(dpj0, dst0, stra), flg4)
                        End If
                    Case 1
                        ' l 1 and 2 advance x by the width strwidth measures for the text.
                        hdr = curxyinc(dpj0, dst0, 1, strwidth(dpj0, dst0, stra, 1), flg4)
                    Case 2
                        hdr = curxyinc(dpj0, dst0, 1, strwidth(dpj0, dst0, stra, 1), flg4)


                End Select

            Case 3

                If l = 0 Then

                    Select Case pzcase
                        Case 1, 3
                            vbprinter.vbprint(stra, 0)

                        Case 2

                            gop.DrawString(stra, pcurfont, pcurbrush, v_, C)


                    End Select

                End If
                If l = 1 Then

                    Select Case pzcase
                        Case 1, 3

                            vbprinter.vbprint(stra, 1)

                        Case 2

                            gop.DrawString(stra, pcurfont, pcurbrush, v_, C)


                    End Select

                End If
                If l = 2 Then

                    Select Case pzcase
                        Case 1, 3


                            vbprinter.vbprint(stra, 2)

                        Case 2


                            gop.DrawString(stra, pcurfont, pcurbrush, v_, C)

                    End Select

                End If

            Case Else

        End Select

    End Sub
    ''' <summary>
    ''' Sets the pen width. tpfm 1 with pzcase 1 or 3 sets the printer's DrawWidth, and tpfm 3 sets
    ''' vbprinter's. Otherwise pcurpen.Width is set and dpjparp(8) records the width for
    ''' prs_drawwidth.
    ''' </summary>
    Public Sub prz_drawwidth(ByRef d As Short)


        Select Case tpfm
            Case 0


                Select Case pzcase
                    Case 1, 3


                    Case 2
                End Select

            Case 1

                Select Case pzcase
                    Case 1, 3


                        cpprinter.DrawWidth = d
                    Case 2

                        dpjparp(8) = d
                        pcurpen.Width = d

                End Select

            Case 2

                Select Case pzcase
                    Case 0, 1, 2, 3


                        dpjparp(8) = d
                        pcurpen.Width = d


                End Select

            Case 3

                vbprinter.drawwidth = d

        End Select

    End Sub
    ''' <summary>
    ''' Sets the fill colors from fc, front and back. tpfm 1 with pzcase 1 or 3 uses only the back
    ''' color. The GDI+ paths pass both colors to pchangefillcolor, with type 2 when the fill style
    ''' in dpjparp(5) is above 0 and type 1 otherwise.
    ''' </summary>
    Public Sub prz_fillcolor(ByRef fc As gcolors)

        Dim d, e, sp As Short

        Select Case tpfm
            Case 0
                Select Case pzcase
                    Case 1, 3

                    Case 2

                End Select
            Case 1
                Select Case pzcase
                    Case 1, 3

                        cpprinter.FillColor = fc.back
                    Case 2
                        resolvind(d, e, sp)
                        ' The value resolvind left in sp is replaced here by the fill type.
                        If dpjparp(5) > 0 Then sp = 2 Else sp = 1

                        pchangefillcolor(sp, fc.front, fc.back, 1)

                End Select

            Case 2


                resolvind(d, e, sp)
                If dpjparp(5) > 0 Then sp = 2 Else sp = 1

                dpjparp(3) = fc.front
                dpjparp(4) = fc.back
                pchangefillcolor(sp, fc.front, fc.back, 1)


            Case 3

                vbprinter.fillcolor = ColorTranslator.FromWin32(fc.back)
                If dpjparp(5) > 0 Then sp = 2 Else sp = 1
                ' This branch and tpfm 2 store the colors in dpjparp(3) and (4), which
                ' prz_fillstyle and prs_fillcolor read.
                dpjparp(3) = fc.front
                dpjparp(4) = fc.back
                pchangefillcolor(sp, fc.front, fc.back, 1)

            Case Else

        End Select

    End Sub
    ''' <summary>
    ''' Sets the font size in the backend, then for every backend stores it in PcurfontSIZE and
    ''' rebuilds pcurfont; pchangefont turns a size of 0 into 8.
    ''' </summary>
    Public Sub prz_fontsize(ByRef d As Single)


        Select Case tpfm
            Case 0

                Select Case pzcase
                    Case 1, 3


                    Case 2

                End Select
            Case 1

                Select Case pzcase
                    Case 1


                        cpprinter.FontSize = d

                    Case 2

                End Select
            Case 2


            Case 3

                Select Case pzcase
                    Case 1, 3

                        vbprinter.fontsize = d
                    Case 2

                End Select

            Case Else

        End Select
        PcurfontSIZE = d
        pchangefont()

    End Sub
    ''' <summary>
    ''' Sets the font name in the backend and in pcurfontface, then rebuilds pcurfont. An error
    ''' shows a message. A reply of 6 continues with the next statement; any other reply counts it
    ''' in repet, sets varquit "O" and calls sortie.
    ''' </summary>
    Public Sub prz_fontname(ByRef n As String)

        On Error GoTo 999

        Select Case tpfm
            Case 0

                Select Case pzcase
                    Case 1, 3

                    Case 2

                End Select

            Case 1

                Select Case pzcase
                    Case 1

                        cpprinter.FontName = n

                    Case 2

                End Select

            Case 2

            Case 3

                Select Case pzcase
                    Case 1, 3

                        vbprinter.vbfontname = n
                    Case 2

                End Select

            Case Else

        End Select
        pcurfontface = n
        pchangefont()
        Exit Sub

999:
        errorplus()
        If showmess(1, ErrorToString() & msgplus & ". " & mess(698, 0), 20, mess(98, 0)) = 6 Then
            Resume Next
        Else
            GoTo 1
        End If
1:
        repet = repet + 1
        varquit = "O"
        sortie()


    End Sub
    ''' <summary>
    ''' Draws a circle, arc or pie centred at (c1, c2) with radius rd and color co. st and fn are
    ''' the start and end angles in radians and aspe is the aspect ratio. On tpfm 1, p 1 and 3 make
    ''' the centre relative, and p 2 and 3 draw the whole circle.
    ''' </summary>
    Public Sub prz_circle(ByRef c1 As Single, ByRef c2 As Single, ByRef rd As Single, ByRef co As Integer, ByRef st As Single, ByRef fn As Single, ByRef aspe As Single, ByRef p As Short)

        Dim cv As PointF
        Dim color1 As Color
        Dim endalfa As Single
        Dim startalfa As Single
        Dim sweepalfa As Single
        Dim rct As Rectangle

        Dim dpji0 As Short
        Dim dst0 As Short
        Dim dpj0 As Short

        Select Case tpfm
            Case 0


                Select Case p
                    Case 0

                        Select Case pzcase
                            Case 1, 3

                            Case 2

                        End Select
                    Case 1

                        Select Case pzcase
                            Case 1, 3

                            Case 2

                        End Select
                    Case 2

                        Select Case pzcase
                            Case 1, 3

                            Case 2

                        End Select
                    Case 3
                        Select Case pzcase
                            Case 1, 3

                            Case 2

                        End Select
                    Case Else
                        rep = showmess(0, mess(1162, 0), 64, "information")
                End Select

            Case 1
                Select Case pzcase
                    Case 1

                        Select Case p
                            Case 0, 1

                                Dim p_ As Boolean
                                If p = 0 Then p_ = False Else p_ = True
                                cpprinter.Circle(p_, c1, c2, rd, co, st, fn, aspe)
                            Case 2, 3

                                Dim p_ As Boolean
                                If p = 2 Then p_ = False Else p_ = True

                                ' NaN start and end angles with aspect 1 draw the whole circle.
                                cpprinter.Circle(p_, c1, c2, rd, co, System.Single.NaN, System.Single.NaN, 1)

                        End Select

                    Case 2

                End Select

            Case 2

                resolvind(dpj0, dpji0, dst0)
                If nogoobj() Then affect_pog(dpj0, dst0)

                pchangedrawcolor(0, co, 0, 1)


                ' Rectangle takes integers, so the box is rounded: c1 10.6 and rd 2 give a left of
                ' 9.
                rct = New Rectangle((c1 - rd), (c2 - rd), (rd * 2), (rd * 2))
                ' Negative angles are wrapped into the positive range: -π/2 becomes 3π/2, then 270
                ' degrees.
                If st < 0 Then st = (2 * PI - Abs(st))
                If fn < 0 Then fn = (2 * PI - Abs(fn))
                startalfa = st * 180 / PI
                endalfa = fn * 180 / PI

                ' Two nonzero angles sweep the full 360; otherwise the sweep is minus their
                ' difference. So st 0 and fn π/2 sweep -90 from 0, drawn counter-clockwise.
                If startalfa <> 0 And endalfa <> 0 Then
                    sweepalfa = 360
                Else
                    sweepalfa = -Abs(endalfa - startalfa)
                End If
                ' Only a start of 0 with a full sweep (360, or -360 for st 0 and fn 2π) uses the plain ellipse.
                If CShort((startalfa)) <> 0 Or Abs(CShort((sweepalfa))) <> 360 Then
                    ' The pie path draws with curpen and fills with curbrush according to
                    ' fillobj's style; the ellipse path below uses pcurpen and pcurbrush.
                    gop.DrawPie(curpen, rct, startalfa, sweepalfa)

                    If trans_til(fillobj.curstyle, 0) > -2 Then
                        Dim pCircleFormeFill As New Drawing2D.GraphicsPath
                        pCircleFormeFill.AddPie(rct, startalfa, sweepalfa)
                        gop.FillPath(curbrush, pCircleFormeFill)
                    End If
                Else
                    gop.DrawEllipse(pcurpen, (c1 - rd), (c2 - rd), (rd * 2), (rd * 2))
                    pchangedrawcolor(0, 0, 0, -1)
                    If trans_til(fillobj.curstyle, 0) > -2 Then
                        Dim pCircleFormeFill As New Drawing2D.GraphicsPath
                        pCircleFormeFill.AddEllipse((c1 - rd), (c2 - rd), (rd * 2), (rd * 2))
                        gop.FillPath(pcurbrush, pCircleFormeFill)

                    End If

                End If

            Case 3
                cv = New PointF
                cv = New PointF(c1, c2)
                color1 = ColorTranslator.FromWin32(co)
                ' vbprinter receives the centre as a PointF, the converted color, and the raw
                ' angles, aspect and mode.
                vbprinter.Circle(cv, rd, color1, st, fn, aspe, p)

        End Select

    End Sub
    ''' <summary>
    ''' Sets bold in tpfm 1 and 3. Then, for every backend, it turns the Bold flag of pcurfontstyle
    ''' on for a nonzero vf or off for 0 and rebuilds pcurfont; other style flags are kept.
    ''' </summary>
    Public Sub prz_fontbold(ByRef vf As Short)


        Select Case tpfm
            Case 0

                Select Case pzcase
                    Case 1, 3

                    Case 2

                End Select
            Case 1

                Select Case pzcase
                    Case 1

                        cpprinter.FontBold = (vf <> 0)

                    Case 2

                End Select

            Case 2
            Case 3

                Select Case pzcase
                    Case 1, 3

                        vbprinter.fontbold = (vf <> 0)
                    Case 2


                End Select

        End Select
        ' Example: Italic with vf 1 gives Bold Or Italic; a later vf 0 clears only Bold, leaving
        ' Italic.
        If vf <> 0 Then pcurfontstyle = pcurfontstyle Or Drawing.FontStyle.Bold Else pcurfontstyle = pcurfontstyle And Not Drawing.FontStyle.Bold
        pchangefont()

    End Sub
    ''' <summary>
    ''' Sets italic the way prz_fontbold sets bold: the backend property for tpfm 1 and 3, then the
    ''' Italic flag of pcurfontstyle and a rebuilt pcurfont.
    ''' </summary>
    Public Sub prz_fontitalic(ByRef vf As Short)


        Select Case tpfm
            Case 0

                Select Case pzcase
                    Case 1, 3

                    Case 2

                End Select
            Case 1

                Select Case pzcase
                    Case 1

                        cpprinter.FontItalic = (vf <> 0)

                    Case 2

                End Select

            Case 2

            Case 3


                Select Case pzcase
                    Case 1, 3

                        vbprinter.fontitalic = (vf <> 0)
                    Case 2

                End Select

            Case Else

        End Select
        If vf <> 0 Then pcurfontstyle = pcurfontstyle Or Drawing.FontStyle.Italic Else pcurfontstyle = pcurfontstyle And Not Drawing.FontStyle.Italic
        pchangefont()

    End Sub
    ''' <summary>
    ''' Sets the line style for cpprinter on tpfm 1 and vbprinter on tpfm 3; the tpfm 2 branch
    ''' changes nothing.
    ''' </summary>
    Public Sub prz_drawstyle(ByRef i As Short)


        Select Case tpfm
            Case 0

                Select Case pzcase
                    Case 1, 3

                    Case 2

                End Select

            Case 1

                Select Case pzcase
                    Case 1, 3

                        cpprinter.DrawStyle = i

                    Case 2

                End Select

            Case 2

                Select Case pzcase
                    Case 1, 3

                    Case 2

                End Select

            Case 3
                Select Case pzcase
                    Case 1, 3

                        vbprinter.vbdrawstyle = i
                    Case 2

                End Select



        End Select

    End Sub

    ''' <summary>
    ''' Sets underline the way prz_fontbold sets bold, through the Underline flag of pcurfontstyle
    ''' and a rebuilt pcurfont.
    ''' </summary>
    Public Sub prz_fontunderline(ByRef vf As Short)


        Select Case tpfm
            Case 0

                Select Case pzcase
                    Case 1, 3

                    Case 2

                End Select

            Case 1

                Select Case pzcase
                    Case 1

                        cpprinter.FontUnderline = (vf <> 0)

                    Case 2

                End Select
            Case 2


            Case 3

                Select Case pzcase
                    Case 1, 3

                        vbprinter.fontunderline = (vf <> 0)
                    Case 2


                End Select
        End Select
        If vf <> 0 Then pcurfontstyle = pcurfontstyle Or Drawing.FontStyle.Underline Else pcurfontstyle = pcurfontstyle And Not Drawing.FontStyle.Underline
        pchangefont()

    End Sub
    ''' <summary>
    ''' Sets the fill pattern. The backend takes fs as given; then the style is turned into a brush.
    ''' With fsn 0, trans_til(fs, 0) translates fs to ps; otherwise fs already is ps and the style
    ''' index is trans_til(ps, 1). ps is stored in dpjparp(5), which prz_fillcolor and prs_fillstyle
    ''' read.
    ''' </summary>
    Public Sub prz_fillstyle(ByVal fs As Short, ByVal fsn As Short)

        Select Case tpfm
            Case 0

                Select Case pzcase
                    Case 1, 3

                    Case 2

                End Select

            Case 1

                Select Case pzcase
                    Case 1, 3


                        cpprinter.FillStyle = fs
                    Case 2

                End Select

            Case 2

            Case 3

                Select Case pzcase
                    Case 1, 3


                        vbprinter.vbfillstyle = fs
                    Case 2

                End Select


        End Select


        Dim c2, c1 As Integer


        ' The pattern colors are the ones prz_fillcolor stored in dpjparp(3) and (4), so
        ' prz_fillcolor must run first for them to apply, as prz_brushcolors does.
        c1 = dpjparp(3)
        c2 = dpjparp(4)
        Dim ps As Short
        Dim ocpar As Integer
        If fsn = 0 Then
            ps = trans_til(fs, 0)
        Else
            ps = fs
            fs = trans_til(ps, 1)
        End If

        ' ps 0 or more makes a pattern brush of both colors, -1 a type-1 brush of the back color
        ' alone, and -2 a type-0 brush of the background in dpjparp(2). Values below -2 apply no
        ' brush but are still stored.
        If ps >= 0 Then
            fillobj.applybrush(2, fs, c1, c2)

        ElseIf ps = -1 Then
            ocpar = c2
            fillobj.applybrush(1, fs, ocpar, ocpar)

        ElseIf ps = -2 Then
            ocpar = dpjparp(2)
            fillobj.applybrush(0, fs, ocpar, ocpar)


        End If


        dpjparp(5) = ps
        ' curtype and curstyle follow the same three cases; the fill tests in prz_line and
        ' prz_circle read curstyle.
        Select Case ps
            Case -2
                fillobj.curtype = 0
                fillobj.curstyle = trans_til(-2, 1)
            Case -1
                fillobj.curtype = -1
                fillobj.curstyle = trans_til(-1, 1)
            Case Else
                fillobj.curtype = 2
                fillobj.curstyle = trans_til(ps, 1)
        End Select

    End Sub
    ''' <summary>
    ''' Returns the current x of the print object. It reads the printer's CurrentX on tpfm 1 for
    ''' object 1 and on tpfm 3, and curptb2(1) for tpfm 1 object 2 and every object on tpfm 2.
    ''' Object 0 shows message 1501 on every call and returns 0.
    ''' </summary>
    Public Function prs_currentx(ByRef printobj As Short) As Single


        If printobj = 0 Then
            rep = showmess(0, mess(1501, 0), 16, mess(98, 0))
            Exit Function
        End If

        Select Case tpfm

            Case 0

                Select Case printobj
                    Case 0
                    Case 1
                    Case 2
                    Case 3

                End Select

            Case 1

                Select Case printobj
                    Case 0
                    Case 1

                        prs_currentx = cpprinter.CurrentX

                    Case 2

                        prs_currentx = curptb2(1)

                    Case 3

                End Select

            Case 2

                Select Case printobj
                    Case 0, 1, 2, 3

                        prs_currentx = curptb2(1)


                End Select
            Case 3

                prs_currentx = vbprinter.CurrentX

        End Select

    End Function
    ''' <summary>
    ''' Returns the current y the way prs_currentx returns x, from CurrentY or curptb2(2); object 0
    ''' warns on every call and returns 0.
    ''' </summary>
    Public Function prs_currenty(ByRef printobj As Short) As Single


        If printobj = 0 Then
            rep = showmess(0, mess(1501, 0), 16, mess(98, 0))
            Exit Function
        End If

        Select Case tpfm

            Case 0

                Select Case printobj
                    Case 0
                    Case 1
                    Case 2
                    Case 3

                End Select

            Case 1

                Select Case printobj
                    Case 0
                    Case 1

                        prs_currenty = cpprinter.CurrentY

                    Case 2

                        prs_currenty = curptb2(2)


                End Select

            Case 2

                Select Case printobj
                    Case 0, 1, 2, 3


                        prs_currenty = curptb2(2)


                End Select
            Case 3

                prs_currenty = vbprinter.CurrentY


        End Select

    End Function
    ''' <summary>
    ''' Returns the scale height: cpprinter's for tpfm 1 object 1, vbprinter's for tpfm 3, and for
    ''' tpfm 2 the dpjparp(9) written by prz_scaleheight. Other cases return 0.
    ''' </summary>
    Public Function prs_scaleheight(ByRef printobj As Short) As Single


        If printobj = 0 Then
            If nomorms1501 <> "o" Then
                rep = showmess(0, mess(1501, 0), 16, mess(98, 0))
                nomorms1501 = "o"
            End If
            Exit Function
        End If

        Select Case tpfm

            Case 0

                Select Case printobj
                    Case 0
                    Case 1
                    Case 2
                    Case 3

                End Select

            Case 1


                Select Case printobj
                    Case 0

                    Case 1

                        prs_scaleheight = cpprinter.ScaleHeight

                    Case 2

                End Select
            Case 2

                Select Case printobj
                    Case 0, 1, 2, 3

                        prs_scaleheight = dpjparp(9)


                End Select
            Case 3
                prs_scaleheight = vbprinter.scaleheight


        End Select

    End Function
    ''' <summary>
    ''' Returns the scale width. tpfm 1 reads cpprinter for every nonzero object, tpfm 2 reads
    ''' dpjparp(10) from prz_scalewidth, and tpfm 3 reads vbprinter.
    ''' </summary>
    Public Function prs_scalewidth(ByRef printobj As Short) As Single


        If printobj = 0 Then
            If nomorms1501 <> "o" Then
                rep = showmess(0, mess(1501, 0), 16, mess(98, 0))
                nomorms1501 = "o"
            End If
            Exit Function
        End If


        Select Case tpfm
            Case 0

                Select Case printobj
                    Case 0
                    Case 1
                    Case 2
                    Case 3
                    Case 5

                End Select

            Case 1

                prs_scalewidth = cpprinter.ScaleWidth
            Case 2

                Select Case printobj
                    Case 0, 1, 2, 3


                        prs_scalewidth = dpjparp(10)


                End Select
            Case 3

                prs_scalewidth = vbprinter.scalewidth


        End Select

    End Function
    ''' <summary>
    ''' Returns the scale top from cpprinter for tpfm 1 object 1 or from vbprinter for tpfm 3; tpfm
    ''' 2 keeps no top and returns 0.
    ''' </summary>
    Public Function prs_scaletop(ByRef printobj As Short) As Single


        If printobj = 0 Then
            If nomorms1501 <> "o" Then
                rep = showmess(0, mess(1501, 0), 16, mess(98, 0))
                nomorms1501 = "o"
            End If
            Exit Function
        End If

        Select Case tpfm

            Case 0

                Select Case printobj
                    Case 0

                    Case 1
                    Case 2
                    Case 3
                End Select

            Case 1

                Select Case printobj
                    Case 0

                    Case 1

                        prs_scaletop = cpprinter.ScaleTop

                    Case 2

                End Select

            Case 2
                Select Case printobj
                    Case 0, 1, 2, 3

                End Select

            Case 3

                prs_scaletop = vbprinter.scaletop


        End Select

    End Function

    ''' <summary>
    ''' Returns the scale left from cpprinter for tpfm 1 object 1 or from vbprinter for tpfm 3;
    ''' other cases return 0.
    ''' </summary>
    Public Function prs_scaleleft(ByRef printobj As Short) As Single

        If printobj = 0 Then
            If nomorms1501 <> "o" Then
                rep = showmess(0, mess(1501, 0), 16, mess(98, 0))
                nomorms1501 = "o"
            End If
            Exit Function
        End If

        Select Case tpfm

            Case 0

                Select Case printobj
                    Case 0

                    Case 1
                    Case 2
                    Case 3
                End Select

            Case 1

                Select Case printobj
                    Case 0

                    Case 1

                        prs_scaleleft = cpprinter.ScaleLeft
                    Case 2

                End Select

            Case 2


                Select Case printobj
                    Case 0

                    Case 1
                    Case 2
                    Case 3
                End Select


            Case 3

                prs_scaleleft = vbprinter.scaleleft


        End Select


    End Function
    ''' <summary>
    ''' Returns a device context handle for the print object. With tpfm 1 and printobj 1 it is an
    ''' information context for the default printer of a new PrintDocument.
    ''' </summary>
    Public Function prs_hdc(ByRef printobj As Short) As Integer


        Dim ps As PrintDocument

        Dim hrpz As Boolean

        If printobj = 0 Then
            If nomorms1501 <> "o" Then
                rep = showmess(0, mess(1501, 0), 16, mess(98, 0))
                nomorms1501 = "o"
            End If
            Exit Function
        End If

        ' A new PrintDocument is made on each call. On the tpfm 1 path, each call also creates a
        ' new information context, and nothing in this function deletes it.
        ps = New PrintDocument
        Select Case tpfm
            Case 0


                Select Case printobj
                    Case 0

                        prs_hdc = 0

                    Case 1


                    Case 2

                    Case 3


                End Select

            Case 1
                Select Case printobj
                    Case 0
                    Case 1
                        ' An information context of DECLIZ, which the device questions know.
                        prs_hdc = CreateIC("winspool", ps.PrinterSettings.PrinterName, "", 0)
                    Case 2

                    Case 3

                End Select

            Case 2
                Select Case printobj
                    Case 0, 1, 2, 3

                        If hrpz = True Then
                            prs_hdc = (gop.GetHdc())
                        Else
                            prs_hdc = 0
                        End If


                End Select

            Case 3
                Select Case printobj
                    Case 0
                    Case 1
                    Case 2
                    Case 3

                End Select

            Case Else

        End Select

    End Function


    ''' <summary>
    ''' Draws the polygon held in the shared point tables. On tpfm 0 and 1, polygonap is called with
    ''' a device context for the print object: dc1p for tpfm 1 object 1, prs_hdc otherwise. On tpfm
    ''' 3, the fill style motiv is applied and vbprinter.Polygon draws cpz + 2 points from mypoints.
    ''' </summary>
    Public Sub prz_polygona(ByRef snst As Short, ByRef printobj As Short)

        Dim ik As Integer
        Dim retour As Short
        Dim cpz As Short
        Dim pp As Boolean
        Dim strx As Integer
        On Error GoTo L2


        Select Case tpfm
            Case 0
                pp = True
                Select Case printobj
                    Case 0
                        If nomorms1501 <> "o" Then
                            rep = showmess(0, mess(1501, 0), 16, mess(98, 0))
                            nomorms1501 = "o"
                        End If
                    Case 1

                        strx = prs_hdc(1)
                        retour = CShort(polygonap(snst, strx, color1, color2, tabpntp))


                    Case 2
                        strx = prs_hdc(2)
                        retour = CShort(polygonap(snst, strx, color1, color2, tabpntp))


                    Case 3
                        strx = prs_hdc(3)
                        retour = CShort(polygonap(snst, strx, color1, color2, tabpntp))

                End Select

            Case 1
                pp = True
                Select Case printobj
                    Case 0
                        If nomorms1501 <> "o" Then
                            rep = showmess(0, mess(1501, 0), 16, mess(98, 0))
                            nomorms1501 = "o"
                        End If

                    Case 1

                        retour = CShort(polygonap(snst, dc1p, color1, color2, tabpntp))


                    Case 2

                        strx = prs_hdc(2)
                        retour = CShort(polygonap(snst, strx, color1, color2, tabpntp))


                    Case 3

                        strx = prs_hdc(3)
                        retour = CShort(polygonap(snst, strx, color1, color2, tabpntp))
                End Select
            Case 2

            Case 3


                ' maxfil_2 gives the count behind the cpz + 2 points drawn, and prz_fillstyle
                ' applies motiv as a backend style before drawing.
                cpz = maxfil_2()
                prz_fillstyle(motiv, 0)
                pp = False
                If pp = False Then


                Else
                    For ik = 0 To maxfil + 2
                        newfprint(12, "point de polygone : " & ik & " x= " & mypoints(1, ik).X & " y= " & mypoints(1, ik).Y)
                    Next ik

                End If

                ' motiv 0 fills with the outline color color2p; other values use white as the
                ' second color.
                If motiv = 0 Then

                    vbprinter.Polygon((nbc), (cpz + 2), (ColorTranslator.FromWin32(color2p)), (ColorTranslator.FromWin32(color2p)), (mypoints))
                Else
                    vbprinter.Polygon((nbc), (cpz + 2), (ColorTranslator.FromWin32(color2p)), Color.White, (mypoints))
                End If

        End Select

        Exit Sub
' Resume Next continues with the statement after the one that failed, so a failure only skips that
' statement and the rest of the method runs.
L2:
        Resume Next
    End Sub
    ''' <summary>
    ''' Shrinks the font until stra fits. The text is measured on the print object's device context
    ''' and compared with the width available from c1 and pvh. While it is too wide, prz_fontsize
    ''' lowers the size by one point. Returns the final size; object 0 or an object above 3 returns
    ''' 0.
    ''' </summary>
    Public Function checkleng(ByRef printobj As Short, ByRef c1 As Single, ByRef pvh As Single, ByRef stra As String) As Short

        Dim cvh As Single
        Dim fntsx, fntsxf As Short

        Dim rep As Short
        Dim tailletxt As DECLIZ.Size

        Select Case printobj
            Case 0
                If nomorms1501 <> "o" Then
                    rep = showmess(0, mess(1501, 0), 16, mess(98, 0))
                    nomorms1501 = "o"
                End If
                Exit Function
            Case 1, 2, 3

            Case Else
                Exit Function
        End Select

        ' The loop starts from the object's present font size.
        fntsx = prs_fontsize(printobj)

        Do While (1)
            ' GetTextExtentPoint32 fills tailletxt with the text's width and height in the
            ' context's units; its return value is kept in fntsxf.
            fntsxf = GetTextExtentPoint32(prs_hdc(printobj), stra, Len(stra), tailletxt)

            ' The available width is scaled by the ratio of the printer width to the screen width
            ' in twips. x1, x2 and resoh choose between pvh - c1 and resoh - pvh + c1. When none
            ' of the three tests holds, cvh keeps its earlier value, 0 on the first pass.
            If x2 < 0 Then cvh = CSng((resoh - pvh + c1) * (prs_width(printobj) / VB6.Support.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width)))
            If x1 > 0 Then cvh = CSng(((pvh - c1) * (prs_width(printobj) / VB6.Support.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width))))
            If x1 < 0 And x2 > 0 Then cvh = CSng((resoh - pvh + c1) * (prs_width(printobj) / VB6.Support.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width)))


            ' The size is lowered before the limit test, so from 5 a text that is too wide tries 4
            ' and stops at 3 without measuring 3.
            If tailletxt.cx > cvh Then
                fntsx = fntsx - 1 : prz_fontsize((fntsx))
                If fntsx > 3 Then
                    GoTo 1
                Else
                    Exit Do
                End If
            Else
                Exit Do

            End If
1:
        Loop
1000:
        checkleng = fntsx
    End Function
    ''' <summary>
    ''' Writes the comma-separated pieces of varstr0 on one line of file nf. Two neighbours are
    ''' joined with a point when the text after the "=" in "piece,next" passes isi13numerik. varstr0
    ''' is ByRef and is consumed: on return it holds only the last piece.
    ''' </summary>
    Public Sub newfprint1(ByRef nf As Short, ByRef varstr0 As String)

        Dim infox() As String
        Dim nbvirgules As Short
        Dim grup, w, p0, sdb7, insw As Short
        Dim erpz As Short
        On Error GoTo 15000
        grup = -1
        nbvirgules = 0
        ' Splits at each comma into infox(1) to infox(nbvirgules), leaving index 0 empty.
        ' "x=1,5,y" gives "x=1", "5" and "y"; a string without commas gives one piece.
        Do While grup <> 0
            w = InStr(varstr0, ",")
            If w > 0 Then
                nbvirgules = nbvirgules + 1
                ReDim Preserve infox(nbvirgules)

                infox(nbvirgules) = VB.Left(varstr0, w - 1)
                varstr0 = VB.Right(varstr0, Len(varstr0) - w)
            Else
                grup = 0
                nbvirgules = nbvirgules + 1
                ReDim Preserve infox(nbvirgules)
                infox(nbvirgules) = varstr0
            End If
        Loop
        insw = 1
again:
        Dim pz2, sdbs1, sdbs2 As String

        For p0 = insw To nbvirgules - 1

            pz2 = infox(p0) & "," & infox(p0 + 1)
            ' Without an "=", sdb7 is 0 and the whole pair is tested.
            sdb7 = InStr(pz2, "=")
            sdbs2 = VB.Right(pz2, Len(pz2) - sdb7)
            ' When the pair "x=1,5" passes, "x=1.5" is written and the scan restarts after both
            ' pieces. Print leaves the line open for the next piece.
            If isi13numerik(sdbs2) = True Then
                Print(newfn(nf, 1), infox(p0) & "." & infox(p0 + 1), "")

                insw = p0 + 2
                GoTo again
            Else
                Print(newfn(nf, 1), infox(p0), "")

            End If
        Next p0

        ' After the loop, p0 is one past the last index tried. If the last piece was not joined,
        ' p0 equals nbvirgules and PrintLine writes that piece and ends the line. If it was
        ' joined, p0 is beyond it and an empty PrintLine ends the line. With "x=1,5,y" and a join,
        ' "y" comes out last.
        If nbvirgules >= p0 Then
            PrintLine(newfn(nf, 1), infox(nbvirgules))
        Else
            PrintLine(newfn(nf, 1), "")
        End If
        Exit Sub


15000:
        Select Case Err.Number
            ' Error 52 means the file number is not open. opnfn is called and the failed write is
            ' retried. Mono's run-time numbers that error 57.
            Case 52, 57

                ' Resume retries the failed write once opnfn has opened the file; if the write
                ' fails again, the handler runs again.
                erpz = opnfn(nf, "")
                Resume

            Case Else

                errorplus()
                If showmess(1, ErrorToString() & msgplus & " ; " & mess(101, 0), 20, mess(98, 0)) = 6 Then
15010:
                    Resume Next
                Else
                    GoTo 1
                End If
1:
                varquit = "O"
                sortie()

        End Select

    End Sub

    ''' <summary>
    ''' Writes varstr as one line to file number newfn(nf, 1). When that file is not open, opnfn
    ''' opens it, and the write is retried if newfn(nf, 2) is then 1. Otherwise the failure is
    ''' counted in newfn(nf, 3) and reported only the first time, varquit_opn is set to "O" and the
    ''' line is dropped.
    ''' </summary>
    Public Sub newfprint(ByRef nf As Short, ByRef varstr As String)
        Dim erpz As Short
        On Error GoTo 15000


        Dim nfs As Short
        nfs = nf
15010:

        PrintLine(newfn(nf, 1), varstr)
        Exit Sub

15000:
        Select Case Err.Number
            Case 52, 57

                erpz = opnfn(nf, "")
                If newfn(nf, 2) = 1 Then
                    GoTo 15010
                End If

                If newfn(nf, 3) = 0 Then
                    rep = showmess(0, mess(1466, 0) & nf, 16, mess(98, 0))

                End If
                newfn(nf, 3) = newfn(nf, 3) + 1
                varquit_opn = "O"
                ' Resume 1000 clears the error and ends the Sub without writing.
                Resume 1000

            Case Else

                errorplus()
                ' A reply of 6 continues with the next statement; any other reply sets varquit "O"
                ' and calls sortie.
                If showmess(1, ErrorToString() & msgplus & " ; " & mess(101, 0), 20, mess(98, 0)) = 6 Then
15020:
                    Resume Next
                Else
                    GoTo 1
                End If
1:
                varquit = "O"
                sortie()
        End Select
1000:


    End Sub
    ''' <summary>
    ''' Shows the default printer's name, driver and port from the "device" entry as dispcaps2 does,
    ''' and only checks that an information context opens for them; no capability list is added.
    ''' </summary>
    Public Sub dispcaps4()


        Dim Lpbuffer0 As String
        Dim driver0 As String
        Dim port0 As String
        Dim Lpbuffer As String


        Dim driver As String
        Dim port As String
        Dim hdc_res As Integer

        Dim rlen As Integer
        Dim hdc As Integer
        Dim lResult As Integer
        Dim wp1 As Short
        Dim comma1 As Short
        Dim rep As Short
        informu = ""
        informa = ""

        Lpbuffer0 = Space(128)

        rlen = GetProfileString("windows", "device", "", Lpbuffer0, 64)

        Lpbuffer = VB.Left(Lpbuffer0, rlen)
        comma1 = InStr(Lpbuffer & ",", ",")
        driver0 = VB.Left(Lpbuffer, comma1 - 1)
        informu = informu & q & "Printer = " & driver0
        Lpbuffer0 = Mid(Lpbuffer, comma1 + 1)
        'find the port
        wp1 = InStr(Lpbuffer0 & ",", ",")
        driver = VB.Left(Lpbuffer0, wp1 - 1)
        informu = informu & q & "Driver = " & driver
        port0 = Mid(Lpbuffer, comma1 + wp1 + 1)
        informu = informu & q & "Port = " & port0
        hdc = CreateIC(driver, driver0, port0, 0)

        ' On failure, message 1128 is appended between Chr(179) and Chr(180); on success the
        ' context is deleted at once.
        If hdc = 0 Then
            informu = informu & Chr(179) & mess(1128, 0) & Chr(180)
        Else
            hdc_res = DeleteDC(hdc)
        End If


        rep = showmess(0, informu, 64, "Imprimante/Printer")


    End Sub
    ''' <summary>
    ''' Appends to informu the driver version, a technology line, the rectangle clipping flag, and
    ''' one Yes or No line for each of the twelve raster bits declared at the top of the module.
    ''' Always returns 1.
    ''' </summary>
    Public Function get_raster_caps(ByRef hdc As Integer) As Short

        ' Declare variables
        Dim raster As Integer

        Dim version As Integer


        ' check the verison number
        version = GetDeviceCaps(hdc, 0)
        informu = informu & q & "Driver Version : " & Hex(version)

        ' Get the technology
        raster = GetDeviceCaps(hdc, 2)
        ' Index 2 is the device technology. The raster-printer line is added only when the
        ' DT_RASPRINTER bit is set, and nothing is written otherwise.
        If (raster And DT_RASPRINTER) <> 0 Then
            informu = informu & q & "Technology: DT_RASPRINTER Raster Printer"
        End If

        ' Output the Device Capabilities string.
        informu = informu & Chr(179) & "CLIPCAPS (Clipping Capabilities)" & Chr(180) & Space(2)
        ' Check if printer can clip to rectangle
        raster = GetDeviceCaps(hdc, CLIPCAPS)
        ' Each section heading is wrapped in Chr(179) and Chr(180). The clip line reads Yes only
        ' when the CP_RECTANGLE bit is set in the CLIPCAPS value.
        If (raster And CP_RECTANGLE) <> 0 Then
            informu = informu & q & Space(5) & "CP_RECTANGLECan Clip To Rectangle:Yes"
        Else
            informu = informu & q & Space(5) & "CP_RECTANGLECan Clip To Rectangle:No"
        End If


        ' Check the raster capabilities of the device
        informu = informu & Chr(179) & "RASTERCAPS (Raster Capabilities)" & Chr(180) & Space(2)
        ' Each line joins the flag name and its label without a space, then ":Yes" or ":No". A
        ' RASTERCAPS value of 1 gives Yes for RC_BITBLT and No for every other bit.
        raster = GetDeviceCaps(hdc, RASTERCAPS)
        If (raster And RC_BITBLT) <> 0 Then
            informu = informu & q & Space(5) & "RC_BITBLTCapable of simple BitBlt:Yes"
        Else
            informu = informu & q & Space(5) & "RC_BITBLTCapable of simple BitBlt:No"
        End If
        If (raster And RC_BANDING) <> 0 Then
            informu = informu & q & Space(5) & "RC_BANDINGRequires banding support:Yes"
        Else
            informu = informu & q & Space(5) & "RC_BANDINGRequires banding support:No"
        End If
        If (raster And RC_SCALING) <> 0 Then
            informu = informu & q & Space(5) & "RC_SCALINGRequires scaling support:Yes"
        Else
            informu = informu & q & Space(5) & "RC_SCALINGRequires scaling support:No"
        End If
        If (raster And RC_BITMAP64) <> 0 Then
            informu = informu & q & Space(5) & "RC_BITMAP64Supports bitmaps >64:Yes"
        Else
            informu = informu & q & Space(5) & "RC_BITMAP64Supports bitmaps >64:No"
        End If
        If (raster And RC_GDI20_OUTPUT) <> 0 Then
            informu = informu & q & Space(5) & "RC_GDI20_OUTPUTHas 2.0 output calls:Yes"
        Else
            informu = informu & q & Space(5) & "RC_GDI20_OUTPUTHas 2.0 output calls:No"
        End If
        If (raster And RC_DI_BITMAP) <> 0 Then
            informu = informu & q & Space(5) & "RC_DI_BITMAPSupports DIB to Memory:Yes"
        Else
            informu = informu & q & Space(5) & "RC_DI_BITMAPSupports DIB to Memory:No"
        End If
        If (raster And RC_PALETTE) <> 0 Then
            informu = informu & q & Space(5) & "RC_PALETTESupports a palette:Yes"
        Else
            informu = informu & q & Space(5) & "RC_PALETTESupports a palette:No"
        End If
        If (raster And RC_DIBTODEV) <> 0 Then
            informu = informu & q & Space(5) & "RC_DIBTODEVSupports bitmap conversion:Yes"
        Else
            informu = informu & q & Space(5) & "RC_DIBTODEVSupports bitmap conversion:No"
        End If
        If (raster And RC_BIGFONT) <> 0 Then
            informu = informu & q & Space(5) & "RC_BIGFONTSupports fonts >64K:Yes"
        Else
            informu = informu & q & Space(5) & "RC_BIGFONTSupports fonts >64K:No"
        End If
        If (raster And RC_STRETCHBLT) <> 0 Then
            informu = informu & q & Space(5) & "RC_STRETCHBLTSupports StretchBlt:Yes"
        Else
            informu = informu & q & Space(5) & "RC_STRETCHBLTSupports StretchBlt:No"
        End If
        If (raster And RC_FLOODFILL) <> 0 Then
            informu = informu & q & Space(5) & "RC_FLOODFILLSupports FloodFill:Yes"
        Else
            informu = informu & q & Space(5) & "RC_FLOODFILLSupports FloodFill:No"
        End If
        If (raster And RC_STRETCHDIB) <> 0 Then

            informu = informu & q & Space(5) & "RC_STRETCHDIBSupports StretchDIBits:Yes"
        Else
            informu = informu & q & Space(5) & "RC_STRETCHDIBSupports StretchDIBits:No"
        End If
        get_raster_caps = 1


    End Function
    ''' <summary>
    ''' Returns the font size: cpprinter's for tpfm 1 object 1, vbprinter's for tpfm 3, and the size
    ''' in points of pcurfont, the font pchangefont builds, for tpfm 1 object 2 and tpfm 2.
    ''' </summary>
    Public Function prs_fontsize(ByRef printobj As Short) As Single


        If printobj = 0 Then
            If nomorms1501 <> "o" Then
                rep = showmess(0, mess(1501, 0), 16, mess(98, 0))
                nomorms1501 = "o"
            End If
            Exit Function
        End If

        Select Case tpfm

            Case 0

                Select Case printobj
                    Case 0
                    Case 1
                    Case 2
                    Case 3
                End Select

            Case 1

                Select Case printobj
                    Case 0

                    Case 1

                        prs_fontsize = cpprinter.FontSize


                    Case 2

                        prs_fontsize = pcurfont.SizeInPoints

                End Select

            Case 2
                Select Case printobj
                    Case 0, 1, 2, 3

                        prs_fontsize = pcurfont.SizeInPoints

                End Select

            Case 3

                prs_fontsize = vbprinter.fontsize

        End Select


    End Function

    ''' <summary>
    ''' Returns the page width: cpprinter.Width for tpfm 1 object 1, vbprinter.width for tpfm 3, and
    ''' for tpfm 2 the printable width from printarea, in hundredths of an inch.
    ''' </summary>
    Public Function prs_width(ByRef printobj As Short) As Single


        If printobj = 0 Then
            If nomorms1501 <> "o" Then
                rep = showmess(0, mess(1501, 0), 16, mess(98, 0))
                nomorms1501 = "o"
            End If
            Exit Function
        End If


        Select Case tpfm

            Case 0

                Select Case printobj
                    Case 0
                    Case 1
                    Case 2
                    Case 3

                End Select

            Case 1

                Select Case printobj
                    Case 0

                    Case 1

                        prs_width = cpprinter.Width

                    Case 2

                End Select
            Case 2

                Select Case printobj
                    Case 0, 1, 2, 3

                        prs_width = printarea(Geps).Width


                End Select

            Case 3
                prs_width = vbprinter.width
            Case Else

        End Select

    End Function
    ''' <summary>
    ''' Draws the picture file strpic at (xd, yd) with size wd by hd. On tpfm 1, xs, ys, ws and hs
    ''' select a source part, and only the arguments treated as given are passed. tpfm 2 scales the
    ''' whole image into the box, and tpfm 3 hands the file name and comment to vbprinter.
    ''' </summary>
    Public Sub prz_paintpicture(ByRef strpic As String, ByRef xd As Short, ByRef yd As Short, ByRef wd As Short, ByRef hd As Short, ByRef xs As Integer, ByRef ys As Integer, ByRef ws As Integer, ByRef hs As Integer, ByRef opc As Integer, ByVal mycomment As String)


        Dim v As New Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.Printer

        Dim h1, h2, h3, h4 As Single
        Dim jf As Boolean
        ' ohandle is an Object, so with Option Strict Off the PaintPicture calls on it bind at run
        ' time to cpprinter or printerobj2.
        Dim ohandle As Object

        jf = False
        ' elr treats 0 and -1 as not given; h1 to h4 hold hs, ws, hd and wd for those tests.
        h1 = hs : h2 = ws : h3 = hd : h4 = wd
        Select Case tpfm
            Case 0


                Select Case pzcase
                    Case 1, 3
                        ohandle = v
                    Case 2
                        ohandle = printerobj2
                End Select

            Case 1

                Select Case pzcase

                    Case 1, 3

                        ohandle = cpprinter
                    Case 2
                        ohandle = printerobj2
                End Select
            Case 2


            Case Else

        End Select

        Select Case tpfm
            Case 0


                If opc = 0 Then opc = 13369376
                If elr(h1) = True And elr(h2) = True And elr(h3) = True And elr(h4) = True Then
                    jf = True

                End If
                If elr(h1) = True And elr(h2) = True And elr(h3) = True And jf = False Then
                    jf = True
                End If
                If elr(h1) = True And elr(h2) = True And jf = False Then
                    jf = True
                End If
                If elr(h1) = True And jf = False Then
                    jf = True


                End If

                If jf = False Then

                End If

            Case 1
                Dim ob1 As Image
                ob1 = Image.FromFile(strpic)

                ' The tests run from the most arguments omitted to the fewest. All four omitted
                ' paints at (xd, yd); hs, ws and hd omitted adds wd; hs and ws omitted adds wd,
                ' hd, xs and ys; only hs omitted also adds ws; otherwise all are passed. Example:
                ' hs 0, ws 0, hd 50 and wd 80 use the third form.
                If elr(h1) = True And elr(h2) = True And elr(h3) = True And elr(h4) = True Then
                    ohandle.PaintPicture(ob1, xd, yd)
                    jf = True
                End If
                If elr(h1) = True And elr(h2) = True And elr(h3) = True And jf = False Then
                    ohandle.PaintPicture(ob1, xd, yd, wd)
                    jf = True
                End If
                If elr(h1) = True And elr(h2) = True And jf = False Then
                    ohandle.PaintPicture(ob1, xd, yd, wd, hd, xs, ys)
                    jf = True
                End If
                If elr(h1) = True And jf = False Then
                    ohandle.PaintPicture(ob1, xd, yd, wd, hd, xs, ys, ws)
                    jf = True
                End If

                If jf = False Then

                    ohandle.PaintPicture(ob1, xd, yd, wd, hd, xs, ys, ws, hs)

                End If

            Case 2

                Dim imageThing As Image
                imageThing = Image.FromFile(strpic)
                Dim ide As System.Drawing.Imaging.PixelFormat
                ide = imageThing.PixelFormat
                ' With dpixtab "O", the coordinates go to DrawImage as integers; otherwise they go
                ' as a Rectangle. Both scale the image to wd by hd.
                If dpixtab = "O" Then
                    gop.DrawImage(imageThing, CInt(xd), CInt(yd), CInt(wd), CInt(hd))
                Else
                    Dim dibr As Rectangle
                    dibr = New Rectangle(xd, yd, wd, hd)
                    gop.DrawImage(imageThing, dibr)
                End If

            Case 3
                If dpixtab = "O" Then
                    vbprinter.paintpicture(strpic, xd, yd, wd, hd, mycomment)
                Else
                    Dim dib As New Rectangle
                    dib = New Rectangle(CInt(xd), CInt(yd), CInt(wd), CInt(hd))
                    vbprinter.paintpicture(strpic, dib, mycomment)
                End If

            Case Else

        End Select

    End Sub
    ''' <summary>
    ''' Returns the font name: cpprinter's for tpfm 1 object 1, vbprinter's for tpfm 3, and
    ''' pcurfont's family for tpfm 1 object 2 and tpfm 2. It returns "" for object 0 and "undef" for
    ''' tpfm 0 with an object outside 0 to 3.
    ''' </summary>
    Public Function prs_fontname(ByRef printobj As Short) As String


        If printobj = 0 Then
            If nomorms1501 <> "o" Then
                rep = showmess(0, mess(1501, 0), 16, mess(98, 0))
                nomorms1501 = "o"
            End If
            prs_fontname = ""
            Exit Function
        End If


        Select Case tpfm

            Case 0

                Select Case printobj
                    Case 0
                    Case 1
                    Case 2
                    Case 3

                    Case Else


                        prs_fontname = "undef"
                End Select

            Case 1

                Select Case printobj
                    Case 0

                    Case 1

                        prs_fontname = cpprinter.FontName

                    Case 2

                        prs_fontname = pcurfont.FontFamily.Name

                End Select

            Case 2


                Select Case printobj
                    Case 0, 1, 2, 3


                        prs_fontname = pcurfont.FontFamily.Name

                End Select

            Case 3

                prs_fontname = vbprinter.vbfontname

        End Select


    End Function

    Public Sub prz_autoredraw(ByRef vf As Short)


        Select Case tpfm
            Case 0

                Select Case pzcase
                    Case 1, 3

                    Case 2

                End Select

            Case 1

                Select Case pzcase
                    Case 1, 3

                    Case 2

                End Select
            Case 2

            Case 3

        End Select

    End Sub
    Public Sub prz_refresh()

        Dim erp As Short

        erp = testpfm("std")

        If erp = 0 Then

            Select Case pzcase
                Case 1, 3

                Case 2

            End Select

        End If

    End Sub
    ''' <summary>
    ''' Sets cpprinter's color mode for tpfm 1 with pzcase 1; any cm other than 1 or 2 is stored as
    ''' 1.
    ''' </summary>
    Public Sub prz_colormode(ByRef cm As Short)

        Dim erp As Boolean
        erp = False

        Select Case tpfm
            Case 0
                Select Case pzcase
                    Case 1, 3

                        If cm = 1 Or cm = 2 Then
                        Else
                        End If

                    Case 2

                End Select
            Case 1

                Select Case pzcase
                    Case 1
                        If cm = 1 Or cm = 2 Then
                            cpprinter.ColorMode = cm
                        Else
                            cpprinter.ColorMode = 1
                        End If


                    Case 2

                End Select
            Case 2

                Select Case pzcase
                    Case 1, 3

                    Case 2

                End Select
            Case 3

        End Select


    End Sub
    ''' <summary>
    ''' Returns the page height: cpprinter.Height for tpfm 1 object 1, printerobj2's height
    ''' converted from pixels to twips for object 2, the printable height from printarea for tpfm 2,
    ''' and vbprinter.height for tpfm 3.
    ''' </summary>
    Public Function prs_height(ByRef printobj As Short) As Single


        If printobj = 0 Then
            If nomorms1501 <> "o" Then
                rep = showmess(0, mess(1501, 0), 16, mess(98, 0))
                nomorms1501 = "o"
            End If
            Exit Function
        End If

        Select Case tpfm

            Case 0

                Select Case printobj
                    Case 0
                    Case 1
                    Case 2
                    Case 3
                End Select

            Case 1

                Select Case printobj
                    Case 0

                    Case 1

                        prs_height = cpprinter.Height

                    Case 2

                        prs_height = (VB6.Support.PixelsToTwipsY(printerobj2.Height))

                End Select
            Case 2
                Select Case printobj
                    Case 0, 1, 2, 3

                        prs_height = printarea(Geps).Height

                End Select


            Case 3
                prs_height = vbprinter.height
        End Select

    End Function
    ''' <summary>
    ''' Returns the draw mode: 0 for tpfm 1 object 1, and the value in dpjparp(6) for tpfm 1 object
    ''' 2 and tpfm 2; tpfm 3 returns 0.
    ''' </summary>
    Public Function prs_drawmode(ByRef printobj As Short) As Short


        If printobj = 0 Then
            If nomorms1501 <> "o" Then
                rep = showmess(0, mess(1501, 0), 16, mess(98, 0))
                nomorms1501 = "o"
            End If
            Exit Function
        End If

        Select Case tpfm

            Case 0

                Select Case printobj
                    Case 0
                    Case 1
                    Case 2
                    Case 3

                End Select

            Case 1

                Select Case printobj
                    Case 0

                    Case 1
                        prs_drawmode = 0

                    Case 2

                        prs_drawmode = dpjparp(6)


                End Select

            Case 2

                Select Case printobj
                    Case 0, 1, 2, 3


                        prs_drawmode = dpjparp(6)

                End Select


            Case 3

        End Select

    End Function
    ''' <summary>
    ''' Returns the draw style from cpprinter or vbprinter, or from dpjparp(7) on the GDI+ paths.
    ''' </summary>
    Public Function prs_drawstyle(ByRef printobj As Short) As Short


        If printobj = 0 Then
            If nomorms1501 <> "o" Then
                rep = showmess(0, mess(1501, 0), 16, mess(98, 0))
                nomorms1501 = "o"
            End If
            Exit Function
        End If

        Select Case tpfm

            Case 0

                Select Case printobj
                    Case 0
                    Case 1
                    Case 2
                    Case 3

                End Select

            Case 1

                Select Case printobj
                    Case 0

                    Case 1
                        prs_drawstyle = cpprinter.DrawStyle
                    Case 2
                        prs_drawstyle = dpjparp(7)

                End Select

            Case 2
                Select Case printobj
                    Case 0, 1, 2, 3

                        prs_drawstyle = dpjparp(7)

                End Select


            Case 3
                prs_drawstyle = vbprinter.vbdrawstyle

        End Select

    End Function

    ''' <summary>
    ''' Selects the printer. On tpfm 1, the installed printer whose upper-cased DeviceName equals np
    ''' becomes cpprinter, so np must be upper case; with no match, cpprinter is kept. On tpfm 3, a
    ''' new printerclass replaces vbprinter and np is not read.
    ''' </summary>
    Public Sub setprinter(ByRef np As String)


        Select Case tpfm

            Case 0


            Case 1


                Dim printer As PowerPacks.Printing.Compatibility.VB6.Printer

                For Each printer In PowerPacks.Printing.Compatibility.VB6.Printers

                    If UCase$(printer.DeviceName) = np Then
                        cpprinter = printer
                        Exit For
                    End If
                Next printer
            Case 2

            Case 3
                vbprinter = New printerclass


        End Select

    End Sub
    ''' <summary>
    ''' Returns the scale mode from cpprinter for tpfm 1 object 1 or from vbprinter for tpfm 3; tpfm
    ''' 2 keeps none and returns 0.
    ''' </summary>
    Public Function prs_scalemode(ByRef printobj As Short) As Short


        If printobj = 0 Then
            If nomorms1501 <> "o" Then
                rep = showmess(0, mess(1501, 0), 16, mess(98, 0))
                nomorms1501 = "o"
            End If
            Exit Function
        End If

        Select Case tpfm

            Case 0

                Select Case printobj
                    Case 0
                    Case 1
                    Case 2
                    Case 3

                End Select

            Case 1

                Select Case printobj
                    Case 0

                    Case 1

                        prs_scalemode = cpprinter.ScaleMode

                    Case 2

                End Select

            Case 2
                Select Case printobj
                    Case 0, 1, 2, 3

                End Select

            Case 3

                prs_scalemode = vbprinter.ScaleMode


        End Select

    End Function
    ''' <summary>
    ''' Returns the pen width: cpprinter's for tpfm 1 object 1, vbprinter's for tpfm 3, and
    ''' otherwise dpjparp(8), set by prz_drawwidth.
    ''' </summary>
    Public Function prs_drawwidth(ByRef printobj As Short) As Short


        If printobj = 0 Then
            If nomorms1501 <> "o" Then
                rep = showmess(0, mess(1501, 0), 16, mess(98, 0))
                nomorms1501 = "o"
            End If
            Exit Function
        End If


        Select Case tpfm

            Case 0

                Select Case printobj
                    Case 0
                    Case 1
                    Case 2
                    Case 3

                End Select

            Case 1

                Select Case printobj
                    Case 0

                    Case 1

                        prs_drawwidth = cpprinter.DrawWidth

                    Case 2

                        prs_drawwidth = dpjparp(8)


                End Select

            Case 2
                Select Case printobj
                    Case 0, 1, 2, 3

                        prs_drawwidth = dpjparp(8)


                End Select


            Case 3

                prs_drawwidth = vbprinter.drawwidth

        End Select

    End Function
    ''' <summary>
    ''' Returns the fill colors as a gcolors pair. tpfm 1 object 1 gives front 0 with cpprinter's
    ''' FillColor as back. tpfm 1 object 2 and tpfm 2 and 3 read front from dpjparp(3) and back from
    ''' dpjparp(4), where prz_fillcolor stored them. Object 0 and tpfm 0 leave the back at its
    ''' default.
    ''' </summary>
    Public Function prs_fillcolor(ByRef printobj As Short) As gcolors

        Dim fcb As Integer
        Dim fcf As Integer

        Dim retour As gcolors

        If printobj = 0 Then
            If nomorms1501 <> "o" Then
                rep = showmess(0, mess(1501, 0), 16, mess(98, 0))


                nomorms1501 = "o"

            End If
            Exit Function
        End If

        Select Case tpfm

            Case 0

                Select Case printobj
                    Case 1
                        retour.front = 0
                    Case 2
                        retour.front = 0
                    Case 3
                        retour.front = 0

                End Select

            Case 1

                Select Case printobj
                    Case 1
                        retour.front = 0
                        retour.back = (cpprinter.FillColor)
                    Case 2


                        fcb = dpjparp(3)
                        fcf = dpjparp(4)
                        retour.front = fcb
                        retour.back = fcf

                End Select
            Case 2, 3

                Select Case printobj
                    Case 0, 1, 2, 3


                        fcb = dpjparp(3)
                        fcf = dpjparp(4)
                        retour.front = fcb
                        retour.back = fcf

                End Select


        End Select
        prs_fillcolor = retour

    End Function

    ''' <summary>
    ''' Returns the fill style: cpprinter's for tpfm 1 object 1, otherwise the translated style
    ''' prz_fillstyle stored in dpjparp(5).
    ''' </summary>
    Public Function prs_fillstyle(ByRef printobj As Short) As Short


        If printobj = 0 Then
            If nomorms1501 <> "o" Then
                rep = showmess(0, mess(1501, 0), 16, mess(98, 0))
                nomorms1501 = "o"
            End If
            Exit Function
        End If

        Select Case tpfm

            Case 0

                Select Case printobj
                    Case 0
                    Case 1
                    Case 2
                    Case 3

                End Select
            Case 1


                Select Case printobj
                    Case 0

                    Case 1

                        prs_fillstyle = cpprinter.FillStyle

                    Case 2

                        prs_fillstyle = dpjparp(5)

                End Select

            Case 2, 3

                Select Case printobj
                    Case 0, 1, 2, 3


                        prs_fillstyle = dpjparp(5)

                End Select


        End Select


    End Function

    ''' <summary>
    ''' For tpfm 1 object 1 this is cpprinter.TwipsPerPixelX. For tpfm 2 and 3 it is Geps'
    ''' horizontal printer resolution in dots per inch, converted to Short.
    ''' </summary>
    Public Function prs_twipsperpixelx(ByRef printobj As Short) As Short


        If printobj = 0 Then
            If nomorms1501 <> "o" Then
                rep = showmess(0, mess(1501, 0), 16, mess(98, 0))
                nomorms1501 = "o"
            End If
            Exit Function
        End If

        Select Case tpfm

            Case 0

                Select Case printobj
                    Case 0
                    Case 1
                    Case 2
                    Case 3

                End Select

            Case 1


                Select Case printobj
                    Case 0


                    Case 1

                        prs_twipsperpixelx = (cpprinter.TwipsPerPixelX)


                    Case 2


                End Select

            Case 2, 3

                Select Case printobj
                    Case 0, 1, 2, 3


                        prs_twipsperpixelx = (Geps.PrinterResolution.X)


                End Select

        End Select

    End Function
    ''' <summary>
    ''' Same as prs_twipsperpixelx for the vertical axis, from TwipsPerPixelY or the vertical
    ''' printer resolution.
    ''' </summary>
    Public Function prs_twipsperpixely(ByRef printobj As Short) As Short


        If printobj = 0 Then
            If nomorms1501 <> "o" Then
                rep = showmess(0, mess(1501, 0), 16, mess(98, 0))
                nomorms1501 = "o"
            End If
            Exit Function
        End If

        Select Case tpfm

            Case 0

                Select Case printobj
                    Case 0
                    Case 1
                    Case 2
                    Case 3

                End Select

            Case 1


                Select Case printobj
                    Case 0


                    Case 1

                        prs_twipsperpixely = (cpprinter.TwipsPerPixelY)


                    Case 2


                End Select

            Case 2, 3

                Select Case printobj
                    Case 0, 1, 2, 3


                        prs_twipsperpixely = (Geps.PrinterResolution.Y)


                End Select

        End Select

    End Function
    ''' <summary>
    ''' Maps pzcase to the object indexes the tpfm 2 path uses: 1 gives dpj0 999 and 2 gives 1000,
    ''' both with dpji0 and dst0 at 0. Other values leave the arguments as they were, which is 0 for
    ''' the callers' fresh locals. prz_print tests 999 to choose its line step.
    ''' </summary>
    Public Sub resolvind(ByRef dpj0 As Short, ByRef dpji0 As Short, ByRef dst0 As Short)


        Select Case pzcase
            Case 1

                dpj0 = 999
                dpji0 = 0
                dst0 = 0

            Case 2

                dpj0 = 1000
                dpji0 = 0
                dst0 = 0

            Case 3


        End Select

    End Sub
    ''' <summary>
    ''' Sets pdrawobj.curtype to obj on every call. ar 1 saves the current draw color in hh,
    ''' installs c1 and c2, and colors pcurpen with c1. ar -1 restores hh and its front color. Any
    ''' other ar saves nothing but still changes curtype.
    ''' </summary>
    Public Sub pchangedrawcolor(ByVal obj As Short, ByVal c1 As Integer, ByVal c2 As Integer, ByVal ar As Short)

        pdrawobj.curtype = obj
        hi.front = c1
        hi.back = c2
        Select Case ar
            Case Is = -1
                pdrawobj.drawcolor = hh
                pcurpen.Color = ColorTranslator.FromWin32(hh.front)
            Case Is = 1
                hh = pdrawobj.drawcolor
                pdrawobj.drawcolor = hi
                pcurpen.Color = ColorTranslator.FromWin32(c1)
        End Select


    End Sub
    ''' <summary>
    ''' Works like pchangedrawcolor for the fill. obj 0 to 3 sets pfillobj.curtype and other values
    ''' leave it. ar 1 saves the fill color in hj and installs c1 and c2, and ar -1 restores hj. No
    ''' brush is touched here.
    ''' </summary>
    Public Sub pchangefillcolor(ByVal obj As Short, ByVal c1 As Integer, ByVal c2 As Integer, ByVal ar As Short)


        If obj > -1 And obj < 4 Then pfillobj.curtype = obj
        hk.front = c1
        hk.back = c2


        Select Case ar
            Case Is = -1

                pfillobj.fillcolor = hj
            Case Is = 1
                hj = pfillobj.fillcolor
                pfillobj.fillcolor = hk

        End Select


    End Sub

    ''' <summary>
    ''' Rebuilds pcurfont from pcurfontface, PcurfontSIZE and pcurfontstyle. The old font is
    ''' disposed first, so pcurfont must already hold a font. A size of 0 is replaced by 8 and kept.
    ''' </summary>
    Public Sub pchangefont()


        pcurfont.Dispose()
        If PcurfontSIZE = 0 Then PcurfontSIZE = 8
        If pcurfontstyle = Drawing.FontStyle.Regular Then pcurfontstyle = FontStyle.Regular

        pcurfont = New Drawing.Font(pcurfontface, PcurfontSIZE, pcurfontstyle)

    End Sub
    ''' <summary>
    ''' Returns True for 0 and -1, the values prz_paintpicture reads as "argument not given".
    ''' </summary>
    Public Function elr(ByRef pr As Single) As Boolean
        If pr = 0 Or pr = -1 Then
            elr = True
        Else
            elr = False
        End If
    End Function
    ''' <summary>
    ''' Opens a debug log in append mode and marks it open in wdbgopened. "perf" uses file number 99
    ''' and a name ending "_traceperf.log"; "f3" uses 98 and "_debugf3.log". Both files go in the
    ''' folder director, named after the assembly.
    ''' </summary>
    Public Sub debugwritingopen(ByVal typ As String)
        On Error GoTo 554
        Dim erp As Short
        Dim flx As String
        Select Case typ

            Case "perf"

                wdbgnumer(0) = 99
                flx = director & "\" & My.Application.Info.AssemblyName & "_traceperf.log"
                FileOpen(wdbgnumer(0), flx, OpenMode.Append)
                wdbgopened(0) = 1
            Case "f3"
                wdbgnumer(1) = 98
                flx = director & "\" & My.Application.Info.AssemblyName & "_debugf3.log"
                FileOpen(wdbgnumer(1), flx, OpenMode.Append)
                wdbgopened(1) = 1
        End Select
        Exit Sub
554:


        ' Error 75, a path or file access error, marks the log as in use with 1, and any other
        ' error marks it 2; both then show message 1344.
        Select Case Err.Number

            Case 75


                Select Case typ
                    Case "perf"
                        wdbginuse(0) = 1
                    Case "f3"
                        wdbginuse(1) = 1
                End Select

                GoTo 555

            Case Else

                Select Case typ

                    Case "perf"

                        wdbginuse(0) = 2


                    Case "f3"
                        wdbginuse(1) = 2


                End Select
555:
                erp = showmess(0, mess(1344, 0), 64, mess(37, 0))
        End Select


    End Sub
    ''' <summary>
    ''' Closes the numbered log and clears its open flag, so debugwriting then writes nothing for
    ''' that type.
    ''' </summary>
    Public Sub debugwritingclose(ByVal typ As String)


        Select Case typ

            Case "perf"
                FileClose(wdbgnumer(0))
                wdbgopened(0) = 0
            Case "f3"
                FileClose(wdbgnumer(1))
                wdbgopened(1) = 0
        End Select

    End Sub
    ''' <summary>
    ''' Writes one line to the "perf" or "f3" log when its flag shows it open; other types write
    ''' nothing.
    ''' </summary>
    Public Sub debugwriting(ByVal debugstr As String, ByVal typ As String)

        On Error GoTo 2592
2600:

        Select Case typ
            Case "perf"
                If wdbgopened(0) = 1 Then PrintLine(wdbgnumer(0), debugstr)
            Case "f3"
                If wdbgopened(1) = 1 Then PrintLine(wdbgnumer(1), debugstr)
        End Select
2610:
        Exit Sub


2592:
        ' Error 52, a bad file number, opens the log through debugwritingopen and tries the write
        ' again from the top.
        If Err.Number = 52 Then
            debugwritingopen(typ)
            GoTo 2600
        End If

        Dim ero As Short
        ' Other errors ask the user. A reply of 6 continues after the failed statement; any other
        ' reply counts repet, sets varquit "O" and calls sortie.
        ero = showmess(1, ErrorToString() & msgplus & ". " & mess(698, 0), 20, mess(98, 0))
        If ero = 6 Then
            Resume Next
        Else
            GoTo 2630
        End If
2630:
        repet = repet + 1
        varquit = "O"
        sortie()

    End Sub
    ''' <summary>
    ''' Returns -1 only for tpfm 2 with prt 0, and 0 in every other case.
    ''' </summary>
    Public Function detcca(ByVal prt As Short) As Short
        '  function for determination of entry point for pset and line 
        ' default 0
        If tpfm = 2 And prt = 0 Then detcca = -1 Else detcca = 0
    End Function
    ''' <summary>
    ''' Applies the fill colors, then the fill style. The order matters because prz_fillstyle builds
    ''' its brush from the colors prz_fillcolor has just stored in dpjparp(3) and (4).
    ''' </summary>
    Public Sub prz_brushcolors(ByRef fcb As Trace313.gcolors, ByVal motiv As Short, ByVal p3 As Short)


        prz_fillcolor(fcb)
        prz_fillstyle(motiv, p3)

    End Sub
    ''' <summary>
    ''' A Graphics that measures for the printer ps, at its resolution: CreateMeasurementGraphics,
    ''' which Mono does not have.
    ''' </summary>
    Public Function printergraphics(ByVal ps As PrinterSettings) As Graphics
        ' Settings that do not name a valid printer raise InvalidPrinterException before any
        ' bitmap is made.
        If Not ps.IsValid Then Throw New InvalidPrinterException(ps)
        Dim b As New Bitmap(1, 1), r As PrinterResolution = ps.DefaultPageSettings.PrinterResolution
        ' A preset resolution carries non-positive X and Y, which leaves the 1 by 1 bitmap at its
        ' default resolution.
        If r.X > 0 And r.Y > 0 Then b.SetResolution(r.X, r.Y)
        printergraphics = Graphics.FromImage(b)
        printergraphics.PageUnit = GraphicsUnit.Display
    End Function
    ''' <summary>
    ''' The printable area of the page in hundredths of an inch. Mono leaves PrintableArea empty and
    ''' prints on the whole sheet, so the sheet is taken then, upright as PrintableArea is read here.
    ''' </summary>
    Public Function printarea(ByVal pg As PageSettings) As RectangleF
        printarea = pg.PrintableArea
        ' Example: an empty PrintableArea with a paper size of 827 by 1169 gives the rectangle (0,
        ' 0, 827, 1169); PaperSize, like PrintableArea, is in hundredths of an inch.
        If printarea.Width = 0 Then printarea = New RectangleF(0, 0, pg.PaperSize.Width, pg.PaperSize.Height)
    End Function
End Module
