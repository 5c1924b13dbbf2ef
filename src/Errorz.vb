' Turns the error held in Err.Number into a dialog and a small numeric answer for the caller, and
' counts substring hits. FileErrors handles file and disk codes and names the affected path in its
' text. objerrors and soaperrors share one table of object and property codes. Each of the three
' returns 3 for a code outside its table before any message is built. All three read the global
' Err object, so they must run while Err still holds the error being reported.
Option Strict Off
Option Explicit On

Module Errorz
	
	''' <summary>
	''' Dialog answers 1 OK, 2 Cancel, 3 Abort, 4 Retry and 5 Ignore, the same numbers as
	''' MsgBoxResult, so the Select Case blocks below compare dialog results with these directly.
	''' </summary>
	Const vbok As Short = 1
	Const vbcancel As Short = 2 'cancel
	Const vbabort As Short = 3 'abort
	Const vbretry As Short = 4
	Const vbignore As Short = 5 'ignore
	'''''''''''''''''''''''''''''''''''''''''''''''
	'voici les codes messages message box :
	Const vbOKOnly As Short = 0 'ok seulement
	''' <summary>
	''' Styles are summed from one button layout (0 to 5) and one icon (16, 32, 48 or 64), as
	''' MsgBoxStyle does; for example vbExclamation 48 + vbAbortRetryIgnore 2 = 50.
	''' </summary>
	Const vbOKCancel As Short = 1 'ok-cancel
	Const vbAbortRetryIgnore As Short = 2 'abort-retry ignore
	Const vbYesNoCancel As Short = 3 'yes-no cancel
	Const vbYesNo As Short = 4
	Const vbRetryCancel As Short = 5 'retry-cancel
	Const vbCritical As Short = 16
	Const vbQuestion As Short = 32
	Const vbExclamation As Short = 48
	Const vbInformation As Short = 64
	'''''''''''''''''''''''''
    Const mnErrAccesDeniedtoPath As Short = 5 '"File access : Permission denied"
    Const mnErrDeviceUnavailable As Short = 68 'device unavailable
    Const mnErrPermissionDenied As Short = 70
    Const mnErrDiskNotReady As Short = 71
    Const mnErrDeviceIO As Short = 57
    Const mnErrDiskFull As Short = 61
    Const mnErrBadFileName As Short = 64
    Const mnErrBadFileNameOrNumber As Short = 52
    Const mnerrorinpath As Short = 75
    Const mnErrPathDoesNotExist As Short = 76
    Const mnErrBadFileMode As Short = 54
    Const mnErrFileAlreadyOpen As Short = 55
    Const mnErrInputPastEndOfFile As Short = 62
    Const mnrecordlengthinvalid As Short = 59
    '''''''''''''''
    Const mnDivByZero As Short = 11
    Const mnOverCapacity As Short = 6
    Const mnUnexpectedResume As Short = 20
    Const mncancelselected As Short = 32755
    Const mninvalidcolumnnumbr As Short = 30010
    Const mninvalidcolumnwidth As Short = 30014 '2612 ou 383 si propriété readonly
    Const mnunansweredddecall As Short = 282
    Const mnnodllentrypoint As Short = 453
    ''' <summary>
    ''' Object and property codes; objerrors and soaperrors both test these same six.
    ''' </summary>
    Const mnVarObjUndef As Short = 91 '"Undefined object"
    Const mnPropSetInExec As Short = 382 '"Property unavailable in execution"
    Const mnPropSetReadOnly As Short = 383 '"Read only property"
    Const mnPropUnfound_vb3 As Short = 422 'Propriété inexistante - installation rep red
    Const mnPropUnmanaged_vb6 As Short = 438 'Propriété non gérée
    Const mnIncorrectProp As Short = 380 'Propriété incorrecte -
    Const mnObjRequired As Short = 424 'objet requis
    Const mngrpctrlelemnotexist As Short = 340 'ctrl element inexistant
    '''''''''''''''''''''''
    'SOAP ERROR
    Const mnsoaperror1 As Integer = 132755 'SOAP ERROR 132 755 obj insufisantes
    Const mnsoaperror2 As Integer = 132756 'SOAP ERROR 132 756 resources system dépassées
    Const mnsoaperror3 As Integer = 132757 'SOAP ERROR 132 757 stack fulll
    Const mnsoaperror4 As Integer = 80070057 'HR ----80070057 ----- TAILLE PAQUET trop petite
    Const mnsoaperror5 As Integer = 80070055
    Const mnsoaperror6 As Short = 5050
    '''''''''''''''''''''''
    '3/8/2003 - ajout erreurs standard libbiff (import excel)
    Const mnimporterror1 As Short = 175
    Const mnimporterror2 As Short = 3041
    Const mnimporterror3 As Short = 3049
    Const mnimporterror4 As Short = 3279
    Const mnimporterror5 As Short = 3426
    Const mnimporterror6 As Short = 10
    Const mnimporterror7 As Short = 890
    Const mnimporterror8 As Short = 3
    Const mnimporterror9 As Short = 4 'ex : when command is very flat
    '############################################################################################
	
	Public Function FileErrors(ByRef thispath As String, ByRef altername As String, ByVal silentmode As Short) As Short
		'---------------------------
		'retour numerique:
		'1:ok
		'5:annuler
		'2: abandonner
		'4: reessayer
		'3:continuer ignorer
		'---------------------------
		errorplus()
		' FileErrors names altername when it is non-empty and thispath otherwise. It asks the user
		' through PRINCIPZ.showmess only when silentmode is 0, and returns 1 to 5 as translated by
		' the last Select Case.
		Dim choix, scode, msgcode As Short
		Dim message, pathtoerror As String
		Dim btnClosing As Boolean
        Dim valr As Short
        scode = 0 : btnClosing = True
        If (altername <> "") Then pathtoerror = altername Else pathtoerror = thispath
		choix = vbExclamation
		Select Case Err.Number
			
			Case mnErrAccesDeniedtoPath '5
				message = "Acces denied to Path : Anti-Virus software may cause this error."
				scode = vbExclamation : msgcode = vbOKCancel
				
			Case mnErrDeviceUnavailable '68
				message = "That device appears unavailable."
				scode = vbExclamation : msgcode = vbOKCancel
				
			Case mnErrPermissionDenied '70
				message = "File access : Permission denied."
				scode = vbExclamation : msgcode = vbOKCancel
				
				
			Case mnErrDiskNotReady '71 par ex si type<>donnees matches et si 3,5 non insere en mode +
				message = "Insert a disk in the drive and close the door."
				scode = vbExclamation : msgcode = vbOKCancel
				
			Case mnErrDeviceIO '57
				message = "Internal disk error."
				scode = vbExclamation : msgcode = vbOKOnly
				
			Case mnErrDiskFull '61
				message = "Disk is full. Continue?"
				' Disk full and reading past end of file offer Abort/Retry/Ignore, so their
				' answers arrive as 3, 4 or 5 and leave as 2, 3 or 5.
				scode = vbExclamation : msgcode = vbAbortRetryIgnore
				
				
			Case mnErrBadFileName, mnErrBadFileNameOrNumber '64 et 52
				message = "That filename or file number is illegal : " & pathtoerror
				
				scode = vbExclamation : msgcode = vbOKCancel
				
			Case mnerrorinpath '75
				message = "An error is in this path : " & pathtoerror
				scode = vbExclamation : msgcode = vbOKOnly
				
			Case mnErrPathDoesNotExist '76
				message = "That path doesn't exist : " & pathtoerror
				scode = vbExclamation : msgcode = vbOKCancel
				
			Case mnErrBadFileMode '54 ---- cas de outfile avec path de sortie ou cmd * n'existe pas
				message = "Can't open your file for that type of access : " & pathtoerror
				scode = vbExclamation : msgcode = vbOKCancel
				
			Case mnErrFileAlreadyOpen ' 55 : tjs si tentative d'ecriture
				message = "This file is already open : " & pathtoerror
				scode = vbExclamation : msgcode = vbOKCancel
				
			Case mnErrInputPastEndOfFile '62
				message = "This file has a nonstandard end-of-file marker, "
				message = message & "or an attempt was made to read beyond "
				message = message & "the end-of-file marker : " & pathtoerror
				scode = vbExclamation : msgcode = vbAbortRetryIgnore
				
            ' Any unlisted code returns 3 here, before scode, msgcode or message are used.
            Case Else 'gerer erreur type
                Return 3
				
		End Select
		
        ' The style is icon plus buttons: a full disk gives 48 + 2 = 50, and a missing path (76)
        ' gives 48 + 1 = 49.
        choix = (scode + msgcode)
        'silentmode =0 ou =1
        If silentmode = 0 Then
            Dim logsw As Boolean = False 'used when printerrors mode on
            ' The title comes from MESSAGIZ.mess(98, 0), and the button value returned replaces
            ' choix for the translation below.
            choix = PRINCIPZ.showmess(1, message, choix, MESSAGIZ.mess(98, 0))  'mnerrtitle 98 'choix = valeur retournée sélection bouton
        Else
            ' Silent mode acts as if Ignore were chosen: 5 reaches Case 5 and the function returns
            ' 5.
            choix = 5
        End If
        'gestion retour version>1.0a
        Select Case choix
            Case vbok
                'cas d'erreur pour laquelle on retourne code non(ok;cancel) alors retour =vbok
                If msgcode = vbOKOnly Then
                    Return vbok
                Else
                    Return choix
                End If
            Case vbcancel
                Return vbok
            Case vbabort
                Return vbcancel
            Case 4
                Return 3
            Case 5
                Return vbignore
            Case Else
                Return vbretry
        End Select
		
	End Function
	
	Function objerrors() As Short
		'---------------------------
		'retour numerique:
		'1:ok
		'5:annuler
		'2: abandonner
		'4: reessayer
		'3:continuer ignorer
		'---------------------------
		Dim valr As Short
		' objerrors shows its own MsgBox titled "erreur objet" and answers on a 0 to 4 scale,
		' unlike the 1 to 5 of FileErrors, so callers must know which function they called.
		Dim msgerr As String
		Dim choix As Short
		Dim msgcode As Short
		
		msgcode = vbExclamation
		Select Case Err.Number
			' Codes 0 (no error set), 20 and 383 use the icon alone, so the box has a single OK
			' button and the function returns 0.
			Case 0
				msgerr = "appel de fonction comporte un paramêtre plus attribué"
				msgcode = vbExclamation
			Case 20
				msgerr = "erreur interne de gestion erreur"
				msgcode = vbExclamation
				
			Case mnVarObjUndef
				msgerr = "Undefined object." '91
				msgcode = vbExclamation + vbOKCancel
			Case mnPropSetInExec
				msgerr = "Property unavailable in execution." '382
				msgcode = vbExclamation + vbOKCancel
			Case mnPropSetReadOnly
				msgerr = "Read only property." '383
				msgcode = vbExclamation
			Case mnObjRequired
				msgerr = "An object required" '424
				' Object required offers Abort/Retry/Ignore, so it can return 2, 3 or 0.
				msgcode = vbExclamation + vbAbortRetryIgnore
			Case mnPropUnmanaged_vb6 'Propriété non gérée
				msgerr = "Unmanaged property." '438
				msgcode = vbExclamation + vbOKCancel
			Case mnIncorrectProp
				msgerr = "Incorrect property."
				msgcode = vbExclamation + vbOKCancel
			Case Else
				
				Return 3
				
		End Select
		
		' Option Strict Off lets the Short style and result convert to and from MsgBoxStyle and
		' MsgBoxResult here.
		choix = MsgBox(msgerr, msgcode, "erreur objet")
		
		' Mapping: OK or Ignore → 0, Cancel → 1, Abort → 2, Retry → 3, any other result → 4; for
		' example, Cancel on an undefined object (91, style 49) returns 1.
		Select Case choix
			Case vbok, vbignore
				valr = 0
			Case vbcancel
				valr = 1
			Case vbabort
				valr = 2
			Case vbretry
				valr = 3
			Case Else
				valr = 4
		End Select
		
		Return valr
	End Function
	Function soaperrors() As Short
		'---------------------------
		'retour numerique:
		'1:ok
		'5:annuler
		'2: abandonner
		'4: reessayer
		'3:continuer ignorer
		'---------------------------
		Dim valr As Short
		' soaperrors runs the same six checks and answer mapping as objerrors, without the cases
		' for 0 and 20, so those codes return 3 with no box; its title is "Disk Error".
		Dim msgerr As String
		Dim choix As Short
		Dim msgcode As Short
		
		msgcode = vbExclamation
		Select Case Err.Number
			Case mnVarObjUndef
				msgerr = "Undefined object." '91
				msgcode = vbExclamation + vbOKCancel
			Case mnPropSetInExec
				msgerr = "Property unavailable in execution." '382
				msgcode = vbExclamation + vbOKCancel
			Case mnPropSetReadOnly
				msgerr = "Read only property." '383
				msgcode = vbExclamation
			Case mnObjRequired
				msgerr = "An object required" '424
				msgcode = vbExclamation + vbAbortRetryIgnore
			Case mnPropUnmanaged_vb6 'Propriété non gérée
				msgerr = "Unmanaged property." '438
				msgcode = vbExclamation + vbOKCancel
			Case mnIncorrectProp
				msgerr = "Incorrect property."
				msgcode = vbExclamation + vbOKCancel
			Case Else
				
				Return 3
				
		End Select
		
		choix = MsgBox(msgerr, msgcode, "Disk Error")
		
		Select Case choix
			Case vbok, vbignore
				valr = 0
			Case vbcancel
				valr = 1
			Case vbabort
				valr = 2
			Case vbretry
				valr = 3
			Case Else
				valr = 4
		End Select
		Return valr
	End Function
	Function nbinstr(ByVal mainstr As String, ByVal substr As String) As Short
		
		' Counts overlapping occurrences, because each search restarts one character after the
		' previous hit: "aaa" with "aa" finds positions 1 and 2 and returns 2.
		Dim occur(10) As Short
		Dim countoccur As Short
		Dim trouve, newtrouve As Short
		
		' An empty mainstr makes InStr return 0, so the loop is skipped and 0 is returned.
		trouve = InStr(mainstr, substr)
		While trouve > 0
			countoccur = countoccur + 1
			' Positions of the first ten hits go to occur(1) to occur(10); later hits are still
			' counted but not stored.
			If countoccur <= UBound(occur) Then occur(countoccur) = trouve
			newtrouve = InStr(trouve + 1, mainstr, substr)
			If newtrouve > 0 Then
				trouve = newtrouve
			Else
				trouve = 0
			End If
		End While
		
		Return countoccur
		
	End Function


End Module
