Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports System.Math
Imports System.IO
Partial Module EQUAZ
	
	' ################## DECLARATIONS
	' ################## DEBUG
	Dim statinit1 As Short
	Dim c As Short
	Dim cpapb As Short
	' ################# PROGRESS BAR
	Dim dimnumcb As Short
	
	
	
	
	
	
	Dim parsertyp As String
	Dim pctcalq As String
	
	Dim curcol As String
	'************************************************************************
	' ################## CRITICAL PLANE
	' ################# l2COORDINATES
	Dim eqz1 As Double
	Dim eqx2 As Double
	Dim eqx1 As Double
	Dim eqy1 As Double
	Dim eqy2 As Double
	Dim eqz2 As Double
	' ############################################################
	
	' #################
	' ################# VECTOR UNIFORMATION
	Dim nbsec As Short
	Dim nbmain As Short
	Dim nbedge As Short
	
	' ############
	Dim colinks() As linkpt
	'*****************************
	'        defs of constants
	'*****************************
	Public Const nodif As Single = 0.0001 ' coordinate difference not significant - {mm}
	Public Const ovrmargin As Short = 5 ' overlap margin [mm]
	Public Const rad2 As Single = 2.0! 'diameter multiplier to determine tubes direction (radius = diam/2)
	''' <summary>
	''' Chooses the median over the average in generateline.
	''' </summary>
	Const vb6median As Boolean = True 'Use median instead of average by checking true in generateline
	Const modbordNS As Short = 0 'opened (design/scale cases), closed (design cases) border
	''' <summary>
	''' Takes the values of modbordNS (0) and modbordAT (1). modbordFL (2) is also declared.
	''' </summary>
	Dim modbord As Short 'border type: 0 = opened (design/scale), 1 = not opened (axbmore)
	Const modbordAT As Short = 1
	Dim frmcol As Short 'layer color for formers editing 6 for y cases, 5 for n cases
	Const modbordFL As Short = 2
	Const balgvalues As Short = 12
	Const cmntlins As Short = 18
	Const cmntpct As Short = 13
	Const ftdif As Short = 4
	Const frmbrd As Short = 0
	' ************************
	Const maxnbribs As Short = 36
	Const xyrep As String = "xy_files"
	Const bellowsroot As String = "bellows_app"
	Const automat As Short = 1
	' Suppress gen_scr scripts generation if = 0, otherwise generate such files (defined in CONSTANT.INI file)
	Const debogdir As Boolean = True
	Const formstg As Short = 1
	Const pctstg As Short = 2
	Const qcadver As Short = 5
	Const endsign As String = "}"
	Const minsecmatch As Short = 2
	'default/initial values for keywords/flags in Equaz.ini
	Const balgnumver As String = "vb6-312"
	Const balgvalcamera As String = "validcamera"
	Dim addDiagonals As Short
	'-----------------
	Dim optshapeline As String
	Dim strait As String
	Dim optshapepct As String
	Const tagonrib As Short = 0
	Dim balgmodo As String
	'******
	Dim nbanorb As Short
	Dim nbopnrb As Short 'number of open former
	Dim nbclsrb As Short 'number of closed former
	Dim empatx As Single 'empatement greater size
	Dim wrf As Single
	Dim wffxex As Single
	Dim extensio As Single 'extension of a rib - former center to point
	Dim wff As Single '1/2 side length
	Dim wffyex As Single
	Dim hrf As Single
	Dim empaty As Single 'empatement smaller size
	'************************************************
	Dim cornlentop As Double 'length of top line side of corner rib - rip value
	Dim censectlentop As Double 'length of top line of central rib - rip value
	Dim censectlensid As Double 'length of side line of central rib - rip value
	Dim cornlensid As Double 'length of side line of rib - rip value
	Dim extralensid As Double
	'################# Project values
	Dim cornlensidfrm As Double 'length of side line of corner rib - frm value
	Dim censectlensidfrm As Double 'length of top line of central rib - frm value
	Dim censectlentopfrm As Double 'length of top line of central rib - frm value
	Dim cornlentopfrm As Double 'length of top line side of corner rib - frm value
	Dim extralentop As Double
	Dim maxextralen As Double
	'##############################
	Dim extracornlentop As Double
	'################ values which recognize the type of the border !!!!!!!!!!!
	'                becauseeither the corners can be not paralleled
	Dim betax As Double 'angle between top line of corner rib - first side and red cordline
	Dim alphax As Double 'angle between top line of corner rib and datum
	Dim tgalphax As Double
	Dim tgalphay As Double
	Dim alphay As Double
	Dim betay As Double
	Dim extracornlensid As Double
	' ---------- conversion degrees <--> radiant
	Dim alphaxdeg As Single, alphaydeg As Single
	Dim ofile3 As String
	Dim ftitl As String
	Dim repinit As String
	Dim descrip As String
	Dim ntf2 As Short
	Dim ntf As Short 'nam test number of files
	Dim resof As Short 'result of the preliminary operations (successfull 0, unsuccessfull OFF-LSB)
	Dim cornlentopdif As Single 'conrer rib - difference between central and corner rib
	Dim deltadify As Single
	Dim empatyex As Single 'is the size of the smaller empatement overlap
	Dim overlap As Single 'overlap
	Dim empatxex As Single 'is the size of the greater empatement overlap
	Dim deltadifx As Single 'is the size of the smaller empatement overlap
	Dim deltadif As Single
	Dim wffdif As Single
	Dim wffdifx As Single
	Dim pcsinterib As Single
	Dim hrfdif As Single
	Dim deltahrf As Single
	Dim deltawrf As Single
	Dim wrfdif As Single 'width difference between main and corner ribs - rip
	Dim interib As Single
	Dim hypodiag As Single 'diagonal of the rectangle composed by corner cornelen and width
	Dim wffdify As Single 'width difference f corner rib - rip
	Dim nbribs As Short
	Dim pctinterib As String
	Dim pctmodel As String
	Dim typfile As String
	Dim opttype As String
	Dim optunit As String
	Dim optmodel As String
	Dim optcamera As String
	Dim empatdifx As Single 'empatement greater difference
	Dim optdiago As Single 'optimum diagonal corner-main rib
	Dim empatdify As Single 'empatement smaller difference
	Dim addeddiag As Short
	Dim wrfovr As Double
	Dim hrfovr As Double
	Dim comment() As String 'type of file
	Dim comlin() As String 'commentline
	Dim cordlin() As String 'cordline
	Dim deltempatx As Single
	Dim deltempaty As Single
	Dim preline() As String
	Dim wrpline() As String
	Dim topflds() As Single
	Dim sideflds() As Single
	'******* config block
	Const biso As Short = 10
	Const twinfrm As Short = 1
	' ####### DECLARATIONS FOR THE DEVELOPMENT OF LINEAR EQUAZIONS
	Dim numcb() As Short 'declare the number of chars
	Dim nm1() As String
	Dim diflincol() As String
	Dim equac() As String
	Dim dclarm() As String
	Dim dclarl() As String
	Dim dclarp() As String
	Dim dclare() As String
	Dim edgy() As Short
	'declaration for the determination of diagonal edges
	'*****main diagonals variables***************************************
	Dim dclarsl1() As String
	Dim dclarsp1() As String
	Dim dclarse1() As String
	Dim dclarsl2() As String
	Dim dclarsp2() As String
	Dim dclarse2() As String
	Dim dclarsl3() As String
	'**********minoring diagonals variables
	Dim dclarsm1() As String
	Dim dclarsm2() As String
	Dim dclarsm3() As String
	Dim dclarsp3() As String
	Dim dclarse3() As String
	' VARIABLES FOR mencuverx
	Dim copoints() As linec '[i,j]
	Dim topcopoints() As linec '[i,j]
	Dim sidcopoints() As linec '[i,j]
	' ########## variables for the construction of line between point i,l and j following edge direct
	' ############################ parallele formers algorythm
	Dim ecopoints() As linec '[i,j]
	Dim icopoints() As linec '[i,j]
	Dim jcopoints() As linec '[i,j]
	Dim fcopoints() As linec '[i,j]
	Dim gcopoints() As linec '[i,j]
	Dim hcopoints() As linec '[i,j]
	'declaration for the determination of the edge line compositive of edge curves
	' ######################
	Dim oline1() As String
	Dim mnline() As String
	' ##########################################################
	' VARIABLES FOR etr3m and etrarm modules
	Dim edclarl(,) As String 'edj is the edge jth
	Dim edclarp(,) As String
	Dim edclare(,) As String
	Dim edclarm(,) As String
	Dim poordx(,) As Single
	Dim poordy(,) As Single
	Dim doordx(,) As Single 'verous 1/2 side
	Dim doordy(,) As Single 'verous recogn of the edge lines
	' #######################################
	' VARIABLES FOR     pntsrecog & supnsrecg
	Dim ijdclarl(,) As String
	Dim ijdclarp(,) As String
	Dim ijdclare(,) As String
	Dim ijdclarm(,) As String
	' #######################################
	' ########## portions of length to utilize in order to obtain the average line
	' ########### values of the array obj properties
	Dim valnumtab(10) As Single
	Dim valoperat(2) As Short
	Dim namepfile(2) As String
	Dim titlecnd(100) As String
	Dim tabattr(100) As String
	Dim linkline(1000) As String
	' **********
	
	
	
	
	' ######################################
	
	' ################ constants for differenziation between creux and sommet parallel lines
	
	'declaration for the drawing of the appropriate rib profile
	'*****************************
	'        defs of constants      please control the met.empat.X (et.empat.Y) use !!!!!!!!!
	Function adsqt(ByVal vartxt As String) As String
		' Wraps the text in single quotes, e.g. abc becomes 'abc'. Quotes already inside vartxt
		' are kept as they are.
		adsqt = "'" & vartxt & "'"
	End Function
	
	'      =====================================================
	Function axb(ByVal n As Short, ByRef a As Single, ByRef b As Single) As Short
		On Error GoTo err_axb
		'       =====================================================
		' ################For cases with sides made by two subsequent lines
		' ################ we return the previous lines coords
		Dim c As Short
		Dim stat As String
		Dim dx As Single
		Dim b2 As Single
		Dim lng As Single
		Dim bdif As Single
		dx = copoints(n).pnt1x - copoints(n).pnt2x
		' Dividing by dx is only reached when dx is nonzero, so a vertical line never divides by
		' zero here. For (0,1) to (2,5): a = (1-5)/(0-2) = 2, b = 1, b2 = 5 - 2*2 = 1, length =
		' 4.47.
		If dx Then
			a = (copoints(n).pnt1y - copoints(n).pnt2y) / dx ' multiply for the slope .>0
			b = copoints(n).pnt1y - (a * copoints(n).pnt1x)
			b2 = copoints(n).pnt2y - (a * copoints(n).pnt2x)
			
			lng = (((copoints(n).pnt2x - copoints(n).pnt1x) ^ 2 + (copoints(n).pnt2y - copoints(n).pnt1y) ^ 2) ^ 0.5)
			copoints(n).Length = lng
		Else
			' A vertical line has no finite slope: a and b keep the caller's values, only Length
			' is set to |dy|, and the result is 0.
			axb = 0
			lng = Abs(copoints(n).pnt2y - copoints(n).pnt1y)
			copoints(n).Length = lng
			c = showmess(0, mess(1188), 64, mess(98))
			Exit Function
		End If
		
		' b and b2 are the same intercept taken from each endpoint, so they differ only by
		' rounding. Only a difference greater than nodif (not significant) shows the
		' message.
		bdif = Abs(b - b2)
		If bdif > nodif Then
			c = showmess(0, mess(1403) & bdif, 64, "information")
		End If
		axb = 1
exit_axb:
		Exit Function
		
err_axb:
		' Error 13 (type mismatch) skips the failing statement and carries on. Any other error,
		' such as an overflow, returns 0.
		If Err.Number = 13 Then
			stat = "resume"
			Resume Next
		End If
		axb = 0
		Resume exit_axb
	End Function
	
	'      =======================================================
	Function axbmore(ByVal n As Short, ByVal marg As Single) As Short
		'       ======================================================
		' #### determination of the line which the way follows (usually the next-before
		' #### orthogonal to the one next processed)
		' adding an orthogonal line parallel to the processed one calculated by axb to
		' obtain a function of a closed figure
		' ### allows to calculate backwards the point which is on a line in an unknown pos.
		Dim x8 As Single
		Dim alfa As Single
		Dim a As Single
		Dim b As Single
		Dim c As Single
		Dim d As Single
		Dim e As Single
		Dim f As Single
		x8 = copoints(n).pnt1x - copoints(n).pnt2x
		' ####### multiplied for the slope dy/dx portion >0
		If x8 Then
			' The midline with the previous line needs n of at least 2. For smaller n,
			' hcopoints(n) is left as it was.
			If (n - 1) > 0 Then
				' Averaging matching endpoints gives the line halfway between lines n-1 and n.
				' This only holds when both lines list their endpoints in the same order.
				hcopoints(n).pnt1x = (copoints(n).pnt1x + copoints(n - 1).pnt1x) / 2
				hcopoints(n).pnt1y = (copoints(n).pnt1y + copoints(n - 1).pnt1y) / 2
				hcopoints(n).pnt2x = (copoints(n).pnt2x + copoints(n - 1).pnt2x) / 2
				hcopoints(n).pnt2y = (copoints(n).pnt2y + copoints(n - 1).pnt2y) / 2
                hcopoints(n).Length = linlength(hcopoints(n).pnt1x, hcopoints(n).pnt1y, hcopoints(n).pnt2x, hcopoints(n).pnt2y) '
            End If

			d = ((copoints(n).pnt2x - copoints(n).pnt1x) ^ 2 + (copoints(n).pnt2y - copoints(n).pnt1y) ^ 2) ^ 0.5
			If ((copoints(n).pnt2y - copoints(n).pnt1y) <> 0) Then
				' ######## +90 degree
				a = (copoints(n).pnt2y - copoints(n).pnt1y)
				e = (copoints(n).pnt2x - copoints(n).pnt1x)
				' #### line without angle.. so the slope is not determined
				' #########
				alfa = Atan(a / e)
				f = (alfa / 3.1415927!) * 180
				'######### -90 degree
				c = (-1.5707963!) + alfa
				b = 1.5707963! + alfa
				' Both endpoints move by the same vector, so the offset lines keep the slope and
				' length of copoints(n).
				fcopoints(n).pnt1x = copoints(n).pnt1x + (marg * Cos(c))
				fcopoints(n).pnt1y = copoints(n).pnt1y + (marg * Sin(c))
				fcopoints(n).pnt2x = copoints(n).pnt2x + (marg * Cos(c))
				fcopoints(n).pnt2y = copoints(n).pnt2y + (marg * Sin(c))
                fcopoints(n).Length = linlength(fcopoints(n).pnt1x, fcopoints(n).pnt1y, fcopoints(n).pnt2x, fcopoints(n).pnt2y)
				' #######
				gcopoints(n).pnt1x = copoints(n).pnt1x + (marg * Cos(b))
				gcopoints(n).pnt1y = copoints(n).pnt1y + (marg * Sin(b))
				gcopoints(n).pnt2x = copoints(n).pnt2x + (marg * Cos(b))
				gcopoints(n).pnt2y = copoints(n).pnt2y + (marg * Sin(b))
                gcopoints(n).Length = linlength(gcopoints(n).pnt1x, gcopoints(n).pnt1y, gcopoints(n).pnt2x, gcopoints(n).pnt2y)
			Else
				' #### this code process an empatement where the slope is parallel to y axis
				b = PI / 2
				fcopoints(n).pnt1x = copoints(n).pnt1x + (marg * Cos(b))
				fcopoints(n).pnt1y = copoints(n).pnt1y - (marg * Sin(b))
				fcopoints(n).pnt2x = copoints(n).pnt2x + (marg * Cos(b))
				fcopoints(n).pnt2y = copoints(n).pnt2y - (marg * Sin(b))
                fcopoints(n).Length = linlength(fcopoints(n).pnt1x, fcopoints(n).pnt1y, fcopoints(n).pnt2x, fcopoints(n).pnt2y)
				' #######
				gcopoints(n).pnt1x = copoints(n).pnt1x + (marg * Cos(b))
				gcopoints(n).pnt1y = copoints(n).pnt1y + (marg * Sin(b))
				gcopoints(n).pnt2x = copoints(n).pnt2x + (marg * Cos(b))
				gcopoints(n).pnt2y = copoints(n).pnt2y + (marg * Sin(b))
                gcopoints(n).Length = linlength(gcopoints(n).pnt1x, gcopoints(n).pnt1y, gcopoints(n).pnt2x, gcopoints(n).pnt2y) '         .
			End If
		Else
			axbmore = 0
			Exit Function
		End If
		
		' 1 means fcopoints(n) and gcopoints(n) were filled. hcopoints(n) is filled only when n is
		' 2 or more.
		axbmore = 1
	End Function
	
End Module
