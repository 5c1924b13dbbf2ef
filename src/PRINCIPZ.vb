' Holds the tracer's program-wide state as public module members: constants for limits, colours
' and build settings, scalar globals shared by every form and routine, and fixed or resizable
' arrays of per-window and per-curve data. Start-up runs Mainpoint. It calls initmain to set the
' paths, copy shipped files into the user's folder and run the init routines in a fixed order. It
' then keeps showing Feuille2 modally. Each menu choice leaves a job code in modlaunch, and
' Mainpoint passes that code to launchmod, which dispatches it to the matching routine. Everything
' here is public and module-level, so any routine can read or change it, and the order of the init
' calls decides what later code sees.
Partial Module PRINCIPZ

    '*********Variables and constants for third version of TRACER:
    '
    '*** 1. PROJECT MANAGEMENT/ LINKS AND ADMINISTRATIVE VARIABLES
    '***

    Public Const pii As Single = 3.1415!
    ''' <summary>
    ''' dpii is twice pii: 2 × 3.1415 = 6.283 exactly, not twice the more precise pi.
    ''' </summary>
    Public Const dpii As Single = 6.283!
    ''' <summary>
    ''' alfa is a quarter of pii: 3.1415 / 4 = 0.785375, the four-decimal value of a 45-degree angle
    ''' in radians.
    ''' </summary>
    Public Const alfa As Single = 0.785375!
    Public Const lengst As Short = 10
    ''' <summary>
    ''' The tx colour values, like the vb_ ones further down, are packed integers. vb_red = 255 and
    ''' vb_blue = 16711680 show that red sits in the low byte and blue in the third byte. txwhite,
    ''' 16777215, is the top of the 0 to 16777215 range the others use, and txneutralwhite is
    ''' negative, so it falls outside that range.
    ''' </summary>
    Public Const txneutralwhite As Integer = -2147483643
    Public Const txlila As Integer = 12615935
    Public Const txgreyp As Integer = 12632256
    Public Const txgrey3m As Integer = 15724527
    Public Const txgrey2m As Integer = 15132390
    Public Const txgrey3p As Integer = 8421504
    Public Const txemeraud As Integer = 11782754
    Public Const txorange As Integer = 4227327
    Public Const txyellow As Integer = 65535
    Public Const txlgreen As Integer = 65280
    Public Const txgreen As Integer = 32768
    Public Const txmarblue As Integer = 8388613
    Public Const txorangep As Integer = 3438015
    Public Const txpink As Integer = 12632319
    Public Const txcyan As Integer = 16777164
    Public Const txyellowm As Integer = 13434879
    Public Const txviolet As Integer = 16761024
    Public Const txgreyblu As Integer = 15193794
    Public Const txgreybla As Integer = 14548991
    Public Const txbkcolor As Integer = 8438015
    Public Const txwhite As Integer = 16777215
    Public Const txchocol As Integer = 1993170
    Public Const txblack As Integer = 0

    ''' <summary>
    ''' Each name in a list like this takes the type of the As that ends it, so t3d and axe are both
    ''' String. The same holds for every multi-name declaration in this module.
    ''' </summary>
    Public t3d, axe As String
    ''' <summary>
    ''' Until assigned, numeric globals read 0, Boolean ones False and String ones Nothing. VB's =
    ''' operator treats Nothing and "" alike, but a method called on a Nothing string throws.
    ''' </summary>
    Public color2p, color2, couleur2, couleur, color1, color1p, lncol As Integer
    Public px3, cy3, cx3, gry3, py3 As Single
    Public ax, bx2 As Short

    Public Const vb_green As Integer = 65280
    Public Const vb_black As Integer = 0
    Public Const vb_white As Integer = 16777215
    Public Const vb_red As Integer = 255
    Public Const vb_blue As Integer = 16711680

    ' program version and year

    Public Const versus As String = "eval"  'disactivation directories +links
    Public Const sysop As String = "win32"   'new links with active directories

    Public Const supimag As String = "oui"
    ''' <summary>
    ''' The "313" here, the "313" folder name and the "IIax-Tracer_3.1.3" folder in initmain are
    ''' separate literals, so a version change must edit each of them along with fullvernum.
    ''' </summary>
    Public Const nversus As String = "313"
    Public Const bmptobmc As String = "oui"

    Public Const msg367 As Integer = 10000
    Public Const nelma As Short = 99
    Public Const wdbg As Short = 99
    '***


    Public Const head As Short = 5
    Public Const post3 As Short = 104         'seuil Tracer version 3
    Public Const si2s As Short = 62
    Public Const spg As Short = 2
    Public Const si7s As Short = 14
    Public Const si5s As Short = 44
    '********Globale constants and strings (application specific)
    Public Const applicat As String = "IIax-Tracer"     'group name (application)
    Public Const extdll As String = "center6b.dll"
    'full program version number:
    Public Const fullvernum As String = "3.1.3"
    Public Const appmanufac As String = "Solsavex"
    Public Const numling As Short = 2
    Public Const sprach1 As String = "français" 'sécurité
    Public Const sprach2 As String = "anglais"
    '

    '
    '*****************Previous constants (from TRACER versions 1 and 2)  (TO BE REVIEWED)
    Public Const ctimer0 As Short = 600
    '
    '
    Public Const surfax As Short = 10000   ' cost limited algorithm
    Public Const maxtun As Short = 20
    Public Const coresx As Short = 1

    Public Const seppnt As String = "&"
    Public Const sepcord As String = ":"
    Public Const pi As Single = 3.1415927
    Public Const ry As Single = 3 'ry* scale read on env

    '***** following constants large, to absorb resolution reduction:
    Public Const sb2 As Short = 10000   'limite basse axes origine

    Public Const nbefup As Short = 15
    Public Const displo As Short = 16

    Public Const f8slider As Short = 10
    '******
    Public Const limrowgrid As Short = 2000

    '***************************************************************************
    '****************Constantes (for memory units allocations)
    Public Const cumcst As Short = 1000000 / 1000
    Public Const limcyfit As Short = 100
    Public Const maxfhdl As Short = 30
    Public Const mdln As Short = 100
    Public Const datac As String = "data"       'constantes des types globaux
    Public Const datatec As String = "ado"      'type data ou ado (or also DAO)
    Public Const produit As String = "datastat" 'produit 1=datastat
    Public Const cdot As Short = 100        'milli secondes!
    Public Const cpueval As Short = 500
    Public Const ddelinktime As Short = 1500

    ' filter method (copy/paste or use ddeclient adapted from vdb6:
    Public vddemethod As eddemethod

    Public Const filtermod As String = "union" 'method where filter also given in CurXy tables
    '********Debug constants

    Public Const debog As String = "n",
              suitdebog As String = "n",
              grdebog As String = "n",
              grpdebog As String = "n",
              debogmdl As String = "n",
              memdebog As String = "n",
              printdebog As String = "n",
              pondebog As String = "n",
              balgdebog As String = "n",
              prnclassdebog As String = "N",
              graddebog As String = "n",
              d3debog As String = "n",
              debogbrush As String = "n",
              debogperf As String = "n",
              debogxyw As String = "n"
    ''' <summary>
    ''' These switches are constants: the Short ones are all 0 and the String ones above are "n",
    ''' with prnclassdebog as "N". Turning one on means editing its value and rebuilding.
    ''' </summary>
    Public Const mjd As Short = 0,
                         wbs As Short = 0,
                         dbucurxy As Short = 0,
                         filedebog As Short = 0,
                         histodeb As Short = 0,
                         xcurxy As Short = 0,
                         debogdde As Short = 0
    Public Const debugcad As Short = 0,
                    debogretreat As Short = 0,
                    debogxylaunch As Short = 0
    Public Const debogdll As Short = 0
    Public Const debogrestor As String = "n"
    Public Const debogf3 As Boolean = False,
                debogf1 As Boolean = False

    ''' <summary>
    ''' This is the only debug switch in the module that is set on.
    ''' </summary>
    Public Const debogextuser As Boolean = True

    'threaded execution corework
    '********************************************************
    Public Const corecpp As Short = 5 'désormais 5 corecpp threads for menustrip fonk

    '********************************************************
    Public dbgfileopen2 As Short
    Public dbgfileopen1 As Short
    Public dbgfileopen3 As Short

    Public debogwr As String    'out debug.prn file
    Public Const parlim As Single = 4.99
    ''' <summary>
    ''' These are the extreme Single values: ±3.402823E+38 is near the largest finite magnitude, and
    ''' ±1E-45 is the smallest nonzero magnitude, a denormal. valmap equals valma and valmim equals
    ''' valmi.
    ''' </summary>
    Public Const valmap As Single = 3.402823E+38!,
                         valma As Single = 3.402823E+38!,
                         valmip As Single = 0.000000000000000000000000000000000000000000001!,
                         valmam As Single = -0.000000000000000000000000000000000000000000001!,
                         valmim As Single = -3.402823E+38!,
                         valmi As Single = -3.402823E+38!
    ''' <summary>
    ''' These are the exact Integer limits. Adding 1 to valla in Integer arithmetic raises an
    ''' overflow error, because VB checks integer overflow by default.
    ''' </summary>
    Public Const valla As Integer = 2147483647,
                        valli As Integer = -2147483648
    ''' <summary>
    ''' These are the exact Short limits, with the same overflow rule as the Integer pair above.
    ''' </summary>
    Public Const valsa As Short = 32767,
                        valsi As Short = -32768
    Public Const cchr As Short = 32
    '********Printing contants
    Public Const vbportrait As Short = 1    ' Use portrait orientation.
    Public Const vblandscape As Short = 2    ' Use landscape orientation.
    '********Grid constant
    Public Const pfm As Short = 9            'police de caracteres  form global
    '********Constants formerly in TRACER2.LOG (section used by TRACER2)
    Public Const maxnbc As Short = 15         'matrix sizes for class I
    ''' <summary>
    ''' 32766 is one below valsa, so this value still fits in a Short.
    ''' </summary>
    Public Const maxeqcl As Short = 32766    'maximal eqlines in units of 50
    Public Const maxeqc As Short = 100  'basic parameter unit
    Public Const maxeqce As Short = 1000        'actual eqlines used (thousands)

    Public Const maxptvnn As Short = 25
    Public Const maxlin As Short = 25
    Public Const minlin As Short = 5
    Public Const maxcln As Short = 80
    Public Const mincln As Short = 20

    Public Const numcom As Short = 25    'limite parametrique nombre de commandes     'nombre operations maximal <=25
    Public Const ncrtime As Short = 20  '******limited number of critical events
    Public Const lstcrd As Short = 175 '175 items flexgrid card columns =126
    Public Const econop As Short = 1        'scale factor image
    Public Const cardlist As Short = 150
    ''' <summary>
    ''' With twipspercm at 567, 9650 twips is about 17.0 cm wide and 7200 twips about 12.7 cm high.
    ''' </summary>
    Public Const scr_width As Short = 9650, 'largeur ecran en twips pour predimensionnement GR.
            scr_height As Short = 7200  'hauteur  "       " pour predimensionnement GR.

    '******
    '******
    Public nomorpncurxy, f8autosize, sidat, nomorovrcap As String
    Public ncurxyinc, optifor, ncurxy, nlin7 As Integer
    Public ctemp, dimdoc, axedll1, fixsiz As Short
    Public nbtun As Short
    Public si4s As Short
    Public axedll As Short
    Public f3htbg As Short

    Public fempty, modulo, resfsa, progril, support, varopen, fichiers, filopsuc As String
    Public fileopen_Renamed, sysdir, msghead, mmodulo, prog3 As String
    Public nopi2 As Integer

    ''' <summary>
    ''' idok, idcancel and idyes hold 1, 2 and 6, the values MsgBox returns for OK, Cancel and Yes,
    ''' so a MsgBox result can be compared with them directly.
    ''' </summary>
    Public Const idok As Short = 1  'Yes any button="ok", no for only (MsgBox)
    Public Const idyes As Short = 6  'Yes button="yes"
    Public Const idcancel As Short = 2
    Public Const regroup As String = "O"
    Public Const crea As Short = 1
    Public Const message As String = "internal"
    Public Const includfiles As String = ""
    Public Const adhocdat As String = "Tracer.dat"
    Public Const vb6printing As Short = 0
    Public Const vb6maskerading As Short = 1
    Public Const vb6flexgrid As Boolean = True
    ''' <summary>
    ''' 16 is the value of the Directory flag in the file attribute enumeration.
    ''' </summary>
    Public Const attr_Directory As Short = 16

    '***********************Constantes servant a definir les class files
    Public Const ibc1 As Short = 13
    Public Const ibc2 As Short = 16
    Public Const infl As Short = 13
    Public Const nbouts As Short = 14

    ''' <summary>
    ''' There are 1440 twips per inch, and 1440 / 2.54 ≈ 566.9, rounded here to 567.
    ''' </summary>
    Public Const twipspercm As Short = 567
    ''' <summary>
    ''' A constant may refer to one declared later, so this reads logscale below and evaluates 1 /
    ''' 1000 as the Double 0.001.
    ''' </summary>
    Public Const logscaleinv As Double = 1 / logscale
    Public Const logscale As Short = 1000
    '**********new memory management (SDI unified format):
    Public Const drawingroot As String = "drawing_app"
    Public Const workingroot As String = "xy_files"
    Public Const imageroot As String = "img_files"
    '************************************************************************
    '************************************************************************

    '*****************Novel algorithm efficiency criteria Error management
    Public Const txsilence As Integer = 1       'no message box on error
    Public Const txspeak As Integer = 0

    Public datfile, fuldatfile As String

    Public logscalvinv As Single
    Public glofontsz As Single
    '************************************************************************
    Public logscalv, glofontdefsz As Short
    Public glofont, glofontdef As String
    '*****Window 3- 1104 Input parameters for image resolution experiments
    '****ADD
    Public modsilent, rptr As Short
    Public limop2 As Short
    Public limlin As Short
    Public park, tpfm, spfm, nbusr As Short
    Public limop1, rscr, lcheck As Short

    Public use_escap, msg1126, msg987, msg902 As String
    Public nl, msg748, msg1060, msg931 As String
    Public exitraz, enchainp, modio, aproxor, echelle As String
    Public failaces As String
    Public enchain, exwindir As String

    Public signy2, signy1 As Short
    Public limi As Short
    '****ADD
    Public maxi As Double

    Public stgrad1, ngrad As Short
    Public lco, lcou, lpt, bi, sigy, fac, fax, sigx, nbc, hpt, hliu, hli, igrad1, loin As Short
    Public sgrad2, delta, hecr1, hecr, nhpt2, nhpt, co, ecx, ech, li, nlpt, nlpt2, lecr, lecr1, epsilon, sgrad1, coin As Single
    Public grx2, grx, gry As Double
    Public tppx, enapers, imod, margeyo, avpt, lcou2, reponse, indregl, tppy As Short
    Public ph1, margey2, pve, margey, h2, lecr2, ph2 As Single
    Public titre, fic As String
    Public bkhcol0, bkcol0, bkcol As Integer
    Public pas02, pas1, y1, x1, x2, y2, pas2, sigxy As Single
    Public ex1, ex2, ex, ey, ey1 As Double

    Public chvary, t50, cmajpds, varnomo, pro3 As String

    Public cmajpnt, maj, r, imprim, preview, qdat, chvarx As String

    Public ynomu, repocx As String

    Public colon1, lblanc, cblanc, ynumi As Short
    Public ligne1 As Short  'numbering of degrees on screen

    Public filtery2, filtery1, filterx2, filterx1, minord, maxord, maxdat, mindat As Double
    Public filterx2d As Integer, maxxpt As Integer, filterx1d As Integer
    Public eps As Single, seuil As Single
    Public filtercof As String
    Public optfil, filterco, filterxy1, capzone, filterxy2 As String

    '***************End TRACER.LOG variables
    Public newopt As String
    Public regctl0 As String

    '*******Window 3- 1104 Input parameters for image resolution experiments
    Public numfile As String
    Public century As String

    '**********************high resolution graphics
    Public usetab As String

    Public emptyl As String
    '**********************flow charts variables
    '***Window 4-x0xy Wire frame coordinates implementation
    Public shoseen, newapt As String
    Public newabs, newordo As Double     '***window 9-9/***Window 4-x0xy Wire frame coordinates implementation
    Public inum, selwnd, newordpnt, hd2, empla2 As Integer
    Public f2 As Short

    Public maxfil As Integer, lev As Short
    Public maxpt, anm2 As Integer
    '********Dialog windows

    Public moism2, jourm2 As Short
    Public cdatp1, cdat1, cdat2, cdatp2 As vbcompat.ddat

    Public titlefile, imacli, ponduw, vufinal, vupond, visu, pondu, final2, intermed, final, vuhisto As String
    Public namefile, introduc As String

    Public numcop, vu, numcop1, regress, varlim, critsel As Short
    Public repet2, selectz As Short
    Public maxpnd, ponsup, ns1, numpnd As Integer  'OK 1056'+++
    Public modif, regres, minhori As String
    Public orix2, orix1, oriy1, oriy2 As Single
    Public refix, refiy As Double

    Public langue1, langue, languep, nbcolor, dialoc, sns, multilin As String
    Public Texte1, request, usefil, axefil, q, Texte2 As String

    Public identity, direct, echfix, shosel4 As String

    Public frmwnd, retval, f7roco, intreturn As Integer

    Public ptmark, newop As Short
    Public drsexit, gridval, windir, drzexit As String
    'OK 1056 '+++
    '************Definitions of model files data structures

    Public indmdl, pndcb As Short
    Public fiche As vbcompat.shema
    Public rdmdl As vbcompat.mdlrecord
    Public dzcase As Short
    '************Standard input from model file windows
    Public soapid1 As vbcompat.sopara1
    Public quserid As vbcompat.sopuid_quote
    Public cuserid As vbcompat.sopuid_currency

    Public debtime As vbcompat.serialsoap 'TIME AND COUNTERS SERIALIZATION

    Public soapid2 As vbcompat.sopara2

    Public fiche2 As vbcompat.shema2    'title data record, window 4 and II

    Public tm As DECLIZ.TEXTMETRIC

    Public fiche3 As vbcompat.shema3
    Public fiche5 As vbcompat.shema5
    Public fiche4 As vbcompat.shema4
    Public fiche6 As vbcompat.shema6
    Public fiche7 As vbcompat.shema7
    '************************************************************************
    '*************Definitions of screen and printer parameters
    Public printerv1, mportrait As String
    Public printerv2 As Single
    Public screen2 As Short

    Public printerv5, printerv3, printerv4 As Short
    Public adj0yp, showing As Short

    Public screenv1 As String
    Public esp2, cores1, screenv2, cores, esp As Single

    Public cores1p As Single
    Public screenv4, screenv3 As Short
    Public pocom As Short
    Public inst2, inst As Short
    Public kinst, see As Short

    Public msgmm, maxinst, echxy3, extmdl As String

    Public noprogri As String
    Public surface, linhisto, permmsg, msub, showax, tracklin, nomreg As String
    Public printcol As String
    Public sqlind, visuvar, infolin, progdisp, prevmsg, lignop, emphisto, resel, nof3 As String
    Public echxy2, surdelim As String


    Public ady As Single, migry As Double
    Public speed As Integer, f3v2, f3v2do As Short
    Public raz, varqitx, varquit_dialog, varquit2, varquit As String
    Public varquit_opn, varcont, abortpdf, keyp As String
    ' toolbar specified  variables:

    Public repet3, repet As Short
    Public taille As Short
    Public repet4 As Short, r3 As Integer
    Public bpicname, hstori, motif, intermin, nuage As String
    Public nodick, histo As String
    Public bacpic, picext As String
    Public monat, motiv As Short
    Public Const pd_pagenums As Integer = 2
    Public directorun, program, impress, director, mydocuments As String
    Public numligne As Short
    Public nopsum, rajou, npoint As Integer

    Public antwort, fich3 As String

    Public fich, fichier5, fichier3, Fichier1, fichier, fichier0, fichier2, fichier4, fichier7, fich2 As String

    Public filfus As String
    '<<<<<<<<<<<<<<<<<<<<<
    Public curdir1 As String

    '*****************Screen and printer characteristics declaration variables
    Public detec As Short, resov As Short, resoh As Short, ky As Short

    Public repaj As Short
    Public resohs, resovs As Single
    Public infoprogresa, closmes, liaison, origin, stattab, infoprogresf, infoprogres As String
    ' maj033104---vars defined in registry

    Public ursize, urreso, reglage As Short
    Public prevreso, prevsize As Short
    Public prevfil, newload, urfich, regla, valad, modlaunch As String

    '************************************************************************

    Public quada, size2, coreg, tuncur, quadi As Short
    Public tunax As Single, dimtabpnt As String
    Public dc2p, dcsrc2b, limi2, limi1, dcsrc2a, hdlb2, appel As Short
    Public hdlb1, prevhdl1, dcsrc1a, ijl2, ijl, dc1p, dcsrc1b As Integer
    Public prevhdl2, ctimer1 As Integer

    '*****************************************************************************
    '****************Definitions of command and data strings in model files
    Public src3b, src1b, lgc As Short
    Public opfres1, src2b, src4b As Short

    Public strechres As String

    Public left2, haut2, uleftf3, leftf3, topf3, utopf3, widthf3 As Single
    '************************************************************************
    Public bas2, right2 As Single


    Public src3a, src1a, src2a, src4a As Integer

    Public cd5wd1, cd3wd1, cd1wd1, cd2wd1, cd4wd1, cd6wd1 As Single
    Public inipol, modcol, surfaca, barpic, picnom, stdcol, inipolp As String
    Public cof91, cof9, fino, starto, cof8, cof81, nesp2 As Single

    Public nlcou, opfres2, nresoh As Short
    Public kaption, xcom, xfab, chvarx0 As String
    Public casn2, f1clscnt As Short

    Public delma As Single
    Public hd1, numpo As Integer
    Public f, posit As Short

    Public prefix, f3cd3, f3cd4, f3cd2, f3txt2, datfor, msg1159, display As String
    Public n1159 As Integer
    Public g As Short

    Public scale_ratio_x, scale_factor, scale_ratio_y As Single

    '***************************************************************************

    Public grcalls, grpcalls As Short
    Public deboglistn As Integer
    '****fully relative primary mode:

    ' real coordinate  and height table (unit height passed):
    Public lhb() As Single  'largeur colonne  (caracteres)
    ''' <summary>
    ''' lhh, like lhb above, holds Nothing until a ReDim sizes it, so indexing either one before
    ''' that throws.
    ''' </summary>
    Public lhh() As Single  'hauteur ligne (caracteres)
    '************************************************************************
    Public lv1, lv2, lv3 As Single

    Public Const fspc As Single = 2 'f8 s image grid spacing


    ' Filter Temp vars

    Public colono, opcolo, sigyo, nbcou, opdato, sigxo, ligno, ynumo As Short
    Public yaxo, chmano, filtro, qdato, chvaryo, chvarxo, pondero, titro, filposo, axefilo As String


    '***Window 3- 1104 variables for semantic of parameters
    Public xcomento As String, delto As Single, filpnto As Double
    Public filscopo As Integer


    '***************************************************************************

    Public factorx, pc2p, pc2, pc1, pc1p, lax, factory As Single, eyp As Double
    Public dicvali, naxmax, motivi, fixop As Short
    Public fixopti As String
    '*****maj033104
    Public calch, chek3, polar, chek2, opt6, fromz, application1 As String
    '*****nmaj 260804
    Public msgplus As String
    '*****

    Public sigxinto As String
    Public srfile, coulinit, relance, kille2, stagelist, ddeindsrc, sigyinto, selfil As String
    Public rintero As Integer
    Public ltimer1, ltimer2 As Short
    Public oribmp As String
    '*****************************************************************************
    Public timodmsg, nodick0, nuage0, histo0, dick0, dick, paradick As String

    Public errorstr As String
    Public oribp As String

    Public cardcol, witnes As Short
    Public dicval As Short
    Public dimdone As Short

    Public timint As Short

    Public mdlt As Short
    '******************************************
    '******************************************
    Public fabnom, t3d0, linhisto0, hstori0, emphisto0 As String
    Public supdelf8, gesabs, polar0, surdelim0, surface0, progdisp0 As String
    Public sel2000 As String
    Public dicval0, strok As Short
    Public critabs2, critabs1, critord1, critord2 As Single
    Public jv0, jv2 As Integer
    Public interspc1 As Short
    Public nbcp1, appel0 As Short
    Public opfres10 As Short
    Public filternbc As Short

    Public perfprofile As Short
    Public interspc2 As Short
    Public valmod5a As String
    Public perfprod, perfnoprod As Integer

    Public startfaba, imprim0 As String
    Public echfix0 As String
    Public printfile As String
    Public falsantwort As String
    Public ptmark0 As Short
    Public permx, permy As Single

    Public converted, suite, mline, mdlprn As String
    Public sessifi As String
    Public pixwycur, dpixtab, pixtab, pixel1j, way, mdlfile2, inmemdl, fonktion, varfile As String
    Public condensed As String
    Public mdlfree As Short

    Public dcor As String, lenmdl As Short

    ' real coordinate  and length table (unit height passed):

    Public mandely, enbc, mandelx, pran, pixpv, nobcol As Short

    Public mandely1, mandelx1, mandelx2, mandely2 As Double
    '************************************************************************
    Public extra_hei, extra_wid, marcof, stepx, stepy As Single

    Public indx, onfx, onfy, indy As Short

    Public dirfigur, maxpnt, maxcabs As Short
    Public maxordo, maxcrb As Short
    Public nurmdl As Short

    Public sepcol As Integer
    Public f3t1p As Integer
    Public limg, limd1, limg1, limg2, limd2, limd As Single
    Public autocolor, typgraf, typmtiv, lnkstage, filstdses As String
    Public resultq, pondens, pribmp, ptdcol, regext, kilfus, cumul_y As String

    Public enumrec, numrec2 As Integer
    Public f1wasld As Short

    Public numoperations, numservices, majf12on, itisok, notvalid As Short
    Public f12majab, numports, numparts, wpt, wld As Short

    Public wsr, wop As Short
    Public WSMLFile, soapdataf, soapfile, uidfile, WSDLFile, soapaktion, majsoapar, xtag, wuid, WEPU, wpwd, iserver, sevreqtyp As String
    Public nsent As Short
    Public resordinal As Short
    Public opan As Short

    Public parid2, datfor2, datfor1, parid1, usrfiltrmod As String
    Public chklencaps As Short

    Public f2savemnu, f8alter As Short
    Public slowcpu, snglimited As Short
    Public norepaintimg As Boolean

    Public printing_done As Boolean
    Public dde_item, dde_app, dde_topic, dde_data As String
    Public dde_ready As Boolean
    Public logdde As Boolean
    Public imode As Short
    Public subprogopnb_due As Boolean
    Public govar As Short
    Public globalresult As Short 'exit code
    'OK 1056 '+++

    Public applic_hwnd As IntPtr

    '***************************************************************************
    '************************************************************************

    Public numrec As Integer, short2 As String, short1 As String, short3 As String
    Public limita As Integer, valeura As Integer
    Public dpj As Short
    '***************************************************************************

    Public nfus As Short
    '
    Public npndimx As Short

    Public program1 As String, msg743 As String
    Public number As Short, pri As Short  'call number instance
    Public mode As String, dpf1 As Short
    Public calling_pntimg As Short

    Public altaccesop As Short
    Public shareop As Short
    Public accesop As Short

    Public ioaxess As Short, altioaxess As Short

    Public gopdisposed As Boolean
    Public godisposed As Boolean
    Public Total As Double

    ''' <summary>
    ''' Arrays declared with empty bounds from here down to pointfs fix only their rank, two, three
    ''' or four dimensions. Each must be ReDim'd before use, and a ReDim without Preserve throws
    ''' away the earlier contents.
    ''' </summary>
    Public fwidth(,) As Single
    Public fheight(,) As Single
    Public resoaptab(,) As String
    Public taba(,) As Short
    Public tabb(,) As Short
    Public newfn(,) As Short
    Public mylenames(,) As Short
    Public mynames(,) As Short
    Public mycols(,) As Integer
    Public col3(,) As Integer
    Public partnames(,) As String
    Public partsval(,) As String
    Public pa(,) As Double
    Public pb(,) As Double
    Public conum(,) As Single
    Public codenom(,) As Single
    Public numfield(,) As Short
    Public stuapx(,) As Single
    Public kieapx(,) As Single
    Public fisapx(,) As Single
    Public tableau(,) As Double
    Public tabl1(,) As Double
    Public f3sicht(,) As Short
    Public mypoints(,) As PointF
    Public jour(,,) As Short
    Public mois(,,) As Short
    Public coordc(,,) As Single
    Public syc(,,) As Single
    Public sy3(,,) As Single
    Public sx(,,) As Single
    Public sy(,,) As Single
    Public sx2(,,) As Single
    Public sy2(,,) As Single
    Public an(,,) As Integer
    Public pixel1(,,) As Integer
    Public dr(,,) As Double
    Public filterz(,,) As Short
    Public sign(,,) As Short
    Public tableau2(,,) As Double
    Public tabl2(,,) As Double
    Public tablexy(,,) As Integer
    Public coord2(,,) As Single
    Public pndcoords(,,) As Single
    Public tabpntp(,,) As Short
    Public coord(,,,) As Single
    Public socoord(,,,) As Single
    Public pndcoordl(,,,) As Single
    Public tabpnt(,,,) As Short
    Public koord(,,,) As Single
    Public écrand() As String
    Public ecom() As String
    Public kilfil() As String
    Public nopcum() As Integer
    Public ponder() As Single
    Public pond() As Single
    Public col() As Short
    Public champx() As String
    Public nop() As Integer
    Public npnd() As Integer
    Public npndc() As Integer
    Public fil() As Integer
    Public écran() As String
    Public yy1() As Single
    Public yy2() As Single
    Public tg() As Short
    Public tf() As Short
    Public filterc() As Short
    Public calfaba() As Single
    Public cumy() As Short
    Public cumyf() As Short
    Public tabc() As Short
    Public tunval() As Single
    Public rgnop() As Integer
    Public angle() As Single
    Public nom() As String
    Public col2() As Short
    Public nop2() As Integer
    Public decalx() As Integer
    Public cmylen() As Short
    Public newfm() As String
    Public progres() As String
    Public ynoma() As String
    Public partsmal() As String
    Public numera() As Short
    Public denom() As Short
    Public nopsumaj() As Integer
    Public cumuly() As Double
    Public champ3() As String
    Public pointfs() As PointF

    ''' <summary>
    ''' A bound of 16 gives 17 elements, numbered 0 to 16. Every array below declared with a single
    ''' bound n therefore has n + 1 slots, so the ones sized 13 have 14.
    ''' </summary>
    Public doc(16) As Feuille1
    ''' <summary>
    ''' Each of these four tables has 14 × 201 = 2814 Singles. The first index runs 0 to 13 and the
    ''' second 0 to 200, and the four share those bounds, so one pair of indices addresses the same
    ''' entry in all of them.
    ''' </summary>
    Public feuille_control_w(13, 200) As Single
    Public feuille_control_h(13, 200) As Single
    Public feuille_control_l(13, 200) As Single
    Public feuille_control_t(13, 200) As Single
    Public intern_f(13) As Short
    Public disposed_f(13) As Short
    Public file(20) As String
    Public file2(20) As String
    ''' <summary>
    ''' colfix has 151 slots (0 to 150), while fewcolfix below has 17.
    ''' </summary>
    Public colfix(150) As Integer
    Public draps(5) As Short
    Public codec(4) As Short
    Public blanc(5) As String
    Public fewcolfix(16) As Integer
    ''' <summary>
    ''' wdbgopened, wdbginuse and wdbgnumer share the bound 5, so a single index from 0 to 5 walks
    ''' all three in step.
    ''' </summary>
    Public wdbgopened(5) As Short
    Public wdbginuse(5) As Short
    Public wdbgnumer(5) As Short
    Public filn(3) As Short
    Public updated(15) As Short
    Public compatclose(13) As String
    Public pixel1i(16) As String
    Public haut1(16) As Short
    Public bas1(16) As Short
    Public left1(16) As Short
    Public right1(16) As Short
    ''' <summary>
    ''' tune has 6 × 3 = 18 Singles.
    ''' </summary>
    Public tune(5, 2) As Single
    Public gotab(13, 16) As String
    Public goflod(13, 16) As String
    ''' <summary>
    ''' dpjarp has 14 × 17 × 10 = 2380 Integers. Its first two bounds match gotab, goflod, xdpjcur
    ''' and gotaj, so the same index pair fits every one of them.
    ''' </summary>
    Public dpjarp(13, 16, 9) As Integer
    Public dpjparp(10) As Integer
    Public xdpjcur(13, 16) As Short
    ''' <summary>
    ''' The elements are typed Object, so each starts as Nothing and calls made through them are
    ''' late-bound.
    ''' </summary>
    Public gotaj(13, 16) As Object
    Public floaded(13) As Boolean
    Public mdlfile1(16) As String
    Public picnom1(16) As String
    Public x1i(16) As Single
    Public x2i(16) As Single
    Public y1i(16) As Single
    Public y2i(16) As Single
    Public nbcpi(16) As Short
    Public opgraf(16, 2) As String
    Public spelh3d(16) As String
    Public dc2(16) As Short
    Public dc1(16) As Integer
    Public starof(16) As String
    Public nax(16) As Short
    Public limnbc(16) As Short
    Public popeni(30) As Short
    Public exx(16) As Double
    Public st2exx(16) As Double
    Public eyy(16) As Double
    Public ryy(16) As Double
    Public rxx(16) As Double
    Public st2ryy(16) As Double
    Public ecxx(16) As Double
    Public echh(16) As Double
    Public epslon(16) As Single
    Public deltaa(16) As Single
    Public qdatt(16) As String
    Public echel(16) As String
    Public pvee(16) As Single
    Public phii(16) As Single
    Public init(16) As String
    Public aproxar(16) As String
    Public motivl(16) As Short
    Public scale_factors(16) As Single
    Public y22a(16) As Single
    Public x22a(16) As Single
    Public ynomaa(16) As String
    Public yaxa(16) As String
    Public hecra(16) As Single
    Public lecra(16) As Single
    Public margeya(16) As Single
    Public chvrx(16) As String
    Public chvry(16) As String
    ''' <summary>
    ''' curtb1 has 21 × 4 × 5 = 420 Singles and dbcurtb1 has 21 × 4 × 3 = 252. The first bound, 20,
    ''' matches file and file2 rather than the 16 of curtb2.
    ''' </summary>
    Public curtb1(20, 3, 4) As Single
    Public curtb2(16, 2, 4) As Single
    Public dbcurtb1(20, 3, 2) As Single
    Public dbcurtb2(16, 2, 2) As Single
    Public pc16(16, 2) As Single
    Public varnoma(16, 25) As String
    Public curptb2(2) As Single
    Public dbcurptb1(2) As Single
    Public dbcurptb2(2) As Single
    ''' <summary>
    ''' parsoap and f12maj share the first bound 17, so rows 0 to 17 of parsoap line up with the
    ''' entries of f12maj.
    ''' </summary>
    Public parsoap(17, 3) As String
    Public f12maj(17) As Short
    Public dpj3SM(16) As Short
    Public dpj1SM(13) As Short
    ' Scale modes of the drawing areas, by their codes (41 to 43 of Feuille4, 101 to 103 of Feuille10).
    Public dpj2SM(103, 2) As Short
    ''' <summary>
    ''' dpj3scal and dpj1scal carry the same first bounds as dpj3SM (16) and dpj1SM (13), so an
    ''' index valid for the scale-mode array is valid here too.
    ''' </summary>
    Public dpj3scal(16, 2) As Short
    Public dpj1scal(13, 2) As Short
    Public dpj2scal(13, 2, 2) As Short
    ''' <summary>
    ''' f13partab holds 6 strings and restab holds 11.
    ''' </summary>
    Public f13partab(5) As String
    Public restab(10) As String

    '===================================================================================
    ' The start: sets what the modules read and nothing else sets, runs the start-up
    ' routines and the registration check, then shows Feuille2 until proxbye sets
    ' modlaunch to "progdied", running the job that each menu leaves in modlaunch.
    '===================================================================================
    Public Sub Mainpoint()
        ' fil holds first the command-line argument and then, on each pass, the job code read from
        ' modlaunch.
        Dim fil As String
        ' initmain runs first so that paths, language and settings exist before the command-line
        ' plot or the form uses them.
        initmain()
        ' A .xy file given on the command line is plotted at once.
        fil = vb6commandbug(Command())
        ' Right takes the last three characters and LCase makes the test ignore case, so "DATA.XY"
        ' passes. A shorter argument, including an empty one, comes back whole and fails unless it
        ' is exactly ".xy".
        If LCase(Right(fil, 3)) = ".xy" Then
            progentry(fil)
            ' Clearing modlaunch after the plot means the loop below starts with no job pending.
            modlaunch = ""
        End If
        ' The test runs before each pass, so if modlaunch already reads "progdied" at this point
        ' the form is never shown.
        Do Until modlaunch = "progdied"
            drz_showmodal(2, 0, 0)
            ' The code is copied out before it is cleared, so the job still runs. After launchmod
            ' returns, modlaunch is empty unless the job stored a new code.
            fil = modlaunch
            ' Quit from the menu or the close box runs proxbye itself: "progdied" is kept to end the loop.
            If fil <> "progdied" Then modlaunch = ""
            ' "progdied" matches no case in launchmod, so nothing runs and the loop then ends. An
            ' empty code also matches nothing and just brings the form back.
            launchmod(fil)
        Loop
    End Sub

    ' What the modules read and nothing else sets, the start-up routines and the registration check.
    Public Sub initmain()
        ' fil walks the files of the installation's shared folder in the copy loop below.
        Dim fil As String
        spfm = 1
        tpfm = 2
        pzcase = 1
        ' q and nl each hold a carriage return followed by a line feed, two characters.
        q = vbCrLf
        nl = vbCrLf
        mydocuments = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        ' c:\temp\313 of the Windows edition: the working folder is now the user's own.
        director = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\313"
        ' On the first run the folder is created; later runs find it and skip make_dir.
        If Not direxists(director) Then make_dir(director)
        ' The shared folder of the installation is the program's own; its files are put in the
        ' user's folder (windir) as the installer did, and the statistical tables in statpath.
        If Environ("allusersprofile") = "" Then Environment.SetEnvironmentVariable("allusersprofile", My.Application.Info.DirectoryPath)
        ' On Windows the separator is already a backslash, so Replace changes nothing; on other
        ' systems each backslash becomes the local separator. Paths below are built as windir &
        ' name with nothing in between, so windir must end with a separator.
        windir = Replace(getwindowsdirex(), "\", IO.Path.DirectorySeparatorChar)
        If Not direxists(windir) Then make_dir(windir)
        ' GetFiles lists only the top level of the folder and throws if the folder is absent, so
        ' the installation has to provide that folder.
        For Each fil In IO.Directory.GetFiles(Environ("allusersprofile") & "\IIax-Tracer_3.1.3")
            ' A file already in windir is left alone, so a copy the user has changed survives
            ' restarts; only missing files are filled in.
            If Not fileexists(windir & IO.Path.GetFileName(fil)) Then FileCopy(fil, windir & IO.Path.GetFileName(fil))
            ' Only files without an extension also go to statpath. And evaluates both tests every
            ' time, and statpath, like windir, is joined straight to the file name.
            If Not fileexists(statpath & IO.Path.GetFileName(fil)) And IO.Path.GetExtension(fil) = "" Then FileCopy(fil, statpath & IO.Path.GetFileName(fil))
        Next
        datfile = "tracer.dat"
        ' fuldatfile is windir followed directly by "tracer.dat". With windir ending in a
        ' separator, the result is that folder's tracer.dat.
        fuldatfile = windir & datfile
        ' director has no trailing separator, so these paths add their own backslash, unlike the
        ' windir ones above.
        soapfile = director & "\soap.par"
        uidfile = director & "\uid.par"
        sysdir = GetwindowsSysDir()
        ' The DDE method and all the paths above are set before the init routines below run, so
        ' those values are in place when the routines start.
        vddemethod = eddemethod.ddeml
        ' The init routines run in this fixed order, and the registration check regctl(0) comes
        ' last, after the settings and documents are prepared.
        setlang()
        readreg()
        initfont()
        initperm()
        initdoc()
        initdrz()
        initnewfn()
        initgotab()
        initres()
        evalcpu()
        regctl(0)
    End Sub

    ' Runs the job whose code a menu of Feuille2 left in modlaunch.
    Public Sub launchmod(ByVal code As String)
        ' Each code is matched against the text of a case, with accents and spaces counting. A
        ' code that matches no case, such as "" or "progdied", runs nothing and returns.
        Select Case code
            ' An empty name is passed here, whereas Mainpoint passes the command-line .xy file to
            ' the same routine.
            Case "progentry" : progentry("")
            Case "progopen" : progopen()
            Case "pictur" : pictur()
            Case "monaperçu" : prog2apers()
            Case "progequa" : progequa()
            ' Two different menu codes lead to the same routine.
            Case "progcad", "tracbellows" : progcad()
            Case "progbalg" : progbalg()
            Case "suites logistic 1" : progsuitc()
            Case "suites logistic 2" : progsuitd()
            Case "suites chrono param" : progsuitcp()
            Case "suites bernouilli" : progsuitf()
            Case "suites complex jo" : progsuite()
            ' This routine alone among the sequence jobs takes arguments, and it is called with
            ' five zeros.
            Case "suites complex ju" : progsuiteg(0, 0, 0, 0, 0)
            Case "fractales" : environdivt()
            Case "dbmdl" : progdbmdl()
            ' Like progentry above, this is called with an empty string.
            Case "proggrille" : proggrille("")
            Case "proglink" : proglink()
            Case "progajout" : progajout()
            Case "suppression" : suppression()
            Case "programme" : programme()
            Case "progintero" : progintero()
            Case "détection" : détection()
            Case "progimport" : progimport()
            Case "fusion" : fusion()
            Case "sauvegarder" : CENTERZ.save()
            Case "unlock" : progunlok()
            Case "paramfile" : paramfiles()
            Case "symxy" : symyx()
            Case "traitement-mono" : traitementmono()
            Case "traitement-multi" : traitementmulti()
            Case "filter" : progFilter()
            Case "regression" : regression()
            Case "regclass" : regclass()
            Case "critere" : linrelati()
            Case "deseason" : désaison()
            Case "test" : test()
            Case "progsoap" : callfig()
            Case "progrealtime" : progrealtime()
            Case "progcurrencies" : progcurrencies()
            Case "dispmod_screen" : dispcaps1()
            Case "dispmod_printer" : dispcaps2()
            Case "dispscr_other" : dispcaps3()
            Case "dispptr_other" : dispcaps4()
            Case "resolution" : progresol()
            Case "reglage" : progreglo()
            Case "assist" : progassist()
            Case "àpropos" : progabout()
            Case "register" : register()
            ' proxbye sets modlaunch to "progdied", and Mainpoint keeps that value, so the check
            ' at the top of its loop then ends the program.
            Case "progend" : proxbye()
        End Select
    End Sub

End Module
