' Maps a numeric message index to the English text used by the program's prompts, warnings,
' captions and printed headings. The single function messa answers every index below 600 from one
' Select Case, and hands every index of 600 or more, together with its style argument, to messa1.
' Most entries are fixed literals. A few are built at call time: some append the result of mess
' for index 62 or 63, some pass a default-answer hint through infarb with a color constant and the
' caller's stil value, and some splice in numeric literals, q, Chr codes or statpath. Indices with
' no matching label, and labels whose body is empty, return an empty string.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System.io
Partial Module MESSAGIZ
	
	
	''' <summary>
	''' Returns the text for message index ind by assigning to the function name, so the last
	''' assignment made before the function ends is the result. stil is read only where infarb,
	''' messa1 or the one mess call in entry 393 receive it, so every plain literal is the same
	''' whatever style the caller passes. With Option Strict Off, an Integer argument narrows to
	''' Short without a cast, and a value above 32767 raises OverflowException before the body runs.
	''' For example, messa(105) and messa(105, 3) both return "enter a number from 1 to".
	''' </summary>
	Public Function messa(ByVal ind As Short, Optional ByVal stil As Short = 0) As String 'returns a string
		'stil : coherence with forms frames or menues ;
		
        messa = ""
        ' The 600 boundary splits the table. Index 599 ("Entry of criteria") is the last one
        ' answered here, and 600 is the first one passed on. Because ind is a Short, every value
        ' from -32768 up to 599 takes this branch, whether or not a label exists for it.
        If ind < 600 Then
            ' There is no Case Else, so an index with no label skips every branch and keeps the ""
            ' set above. The labels are unique and ascending, so the order of the cases never
            ' changes which text an index gets. Only the matched branch runs, so the mess and
            ' infarb calls inside other cases are not made for the current index.
            Select Case ind
                ' Index 1 has a label but no assignment, so it returns "" just like an index that
                ' is not listed. The same holds for 167, 168, 209 and 223. Removing any of these
                ' labels would leave the result unchanged.
                Case 1

                Case 2 'GRC1
                    messa = "this option only permits to add records at the end of the coordinates file"

                Case 4 'SAIS4
                    messa = "Please re-enter your answer or confirm your cancel"


                Case 5 'SAIS 6
                    ' The trailing space after "record" stops a record number joined on by
                    ' concatenation from touching the word. Entry 95 ends the same way for the
                    ' abscissa, so the two prompts produce matching layouts, for example "enter
                    ' the ordinate value : record 12".
                    messa = "enter the ordinate value : record "


                Case 6 'SAIS6
                    ' Worded as a yes/no question. Entry 14 states how such replies are read: only
                    ' a reply beginning with 'y', 'Y' or '1' counts as yes.
                    messa = "Is this a new curve ?"

                Case 7 'SAIS 7
                    ' Ends in " : " with a trailing space, so a number written after it stays
                    ' separate from the colon.
                    messa = "enter the number of remaining points to introduce : "


                Case 8 'SAIS8
                    ' Entries 8 and 9 both end by asking whether to go on. Entry 8 is limited to a
                    ' non-numerical value, while 9 covers any data error, so a caller that needs
                    ' the narrower wording should keep index 8.
                    messa = "non-numerical value, do you want to recommence ?"

                Case 9 'SAIS9
                    messa = "data error, do you want to continue ?"

                Case 10 'COORDIN
                    ' Entries 10 and 100 are a pair of short labels about the point count: this
                    ' one refers to the last curve, and 100 to a new curve.
                    messa = "number of points last curve"

                Case 11 'COORDIN

                    messa = "warning"

                Case 12 'NUMERI, COORDIN, NUMER2
                    ' A long warning about the decimal delimiter that ends with a yes/no question.
                    ' Entry 13 states the same requirement in one sentence with no question, so
                    ' the two cannot be swapped where a yes/no reply is expected.
                    messa = "the program doesn't understand decimal numbers, if you have to enter or modify data, you should firstly modify the system in order to set the point instead of comma as decimal delimiter. (system doesn't need to be restarted after this). Do you want to continue ?"

                Case 13 'SAIS3, SAIS9, GRC1, GRC5
                    ' Shorter form of entry 12: it states that a point is needed as decimal
                    ' delimiter and asks nothing, so it suits a plain notice rather than a
                    ' confirmation.
                    messa = "If you want to enter or modify data, the program needs a point as decimal delimiter."

                Case 14 '
                    ' Gives the rule for yes/no replies. A reply such as 'yes', 'Yes' or '1'
                    ' counts as positive, while 'no', 'ok', '0' or an empty reply counts as
                    ' negative, since none of them begins with y, Y or 1.
                    messa = "The program asks sometimes for answers yes or no, all answer not beginning with 'y' (yes), 'Y' (YES) or '1' (one) is considered as negative."

                Case 16 'CHOIXF
                    ' Lists three file extensions with what each is for. Entries 103, 297, 344 and
                    ' 594 repeat parts of this list, so a change to accepted extensions affects
                    ' the wording of all of them.
                    messa = "Files read by this module are of '*.xy' (modules associated to plotting), '*.tms' (module deseason.) or '*.lin' (2 quant. criteriae) type"

                Case 17 'CHOIXF
                    ' Offers two buttons, 'ok' to restart and 'cancel' to exit. Entry 499 has the
                    ' same structure with different wording, so either can stand where a file name
                    ' is missing.
                    messa = "You must select a valid file. Choose 'ok' to start again or 'cancel' to exit"

                Case 18 'CHOIXF, CHOIXF1
                    messa = "IIax-Tracer : incorrect answer"

                Case 19 'CLAVIAT
                    messa = "warning your reply is going to scrash the data of the curves file, whereas the error could be checked in the edition module, do you want to continue ?"

                Case 20 'DETECTE
                    messa = "you have canceled the detection module is going on "

                Case 21 'DETECTE
                    messa = "Leap to the next step by user choice"

                Case 22 'DETECTE
                    messa = "Your answer cannot be taken in account, enter it again"

                Case 23 'DETECTE
                    ' The quoted two-character prefix is part of the literal and is shown as
                    ' written, in single quotes, at the end of the sentence.
                    messa = "before going on your previous files will be saved, they will begin by '&#'"

                ' The text ends with a colon followed by two spaces, so a count or name appended
                ' to it stays visibly apart.
                Case 24 'DETECTE
                    'supprime 2 car
                    messa = "elimination anomalies :  "


                Case 25 'DETECTE
                    messa = "module proceeds after cancellation by user"

                Case 26 'DETECTE
                    messa = "Do you want to visualize file before rebuilding it ?"

                Case 27 'detecte
                    messa = "do you agree to delete"

                ' Entry 27 ends at "delete" and this one starts with "records", so the two read as
                ' one question across two indices. The answer hint comes from mess(62, 1), called
                ' with a fixed style of 1 whatever stil the caller passed. There is no space
                ' between "?" and that hint.
                Case 28 'detecte
                    'supprime un car
                    'reporte la suite de (67) au 1é octobre 1998 pour corriger
                    'un bug sur ce module
                    messa = "records ?" & mess(62, 1)

                Case 29 'DETECTE
                    messa = "return to a previous step by user's choice"

                Case 30 'EDITINT
                    messa = "non integer value, please enter another value "

                Case 31 'EDITPE1
                    messa = "enter the year"

                Case 32 'EDITPE1
                    ' The 1-to-12 range here matches the integer range required by entry 64, and
                    ' the 1-to-31 range in entry 33 matches entry 65. Editing one bound should be
                    ' mirrored in its partner so the prompt and the error text agree.
                    messa = "enter the month in the year (from 1 to 12)"

                Case 33 'EDITPE1
                    messa = "enter the day in the month (from 1 to 31)"

                Case 34 'EDITPE4
                    messa = "enter abscissa value"

                Case 35 'EDITPE4
                    messa = "enter ordinate value"

                Case 36 'EDITION EDITATT EDITATT1 FICHIERS
                    ' Entries 36, 85 and 228 all reject a file's format. Only 36 is a plain
                    ' statement; 85 and 228 end with a question about choosing another file, so
                    ' they expect a yes/no reply.
                    messa = "The selected file has not the expected format, please select another one"

                Case 37 'EDITPE2
                    messa = "information"

                Case 38 'EDITPE2 EDITPE4
                    messa = "add of data : "

                Case 39 'EDITPE2, EDITPE3 EDITCAR EDITPE4
                    messa = "Again please"

                Case 40 'EDITCAR
                    messa = "enter the curve number "

                Case 41 'editcar, EDITPE1, EDITPE2, EDITPE4
                    ' Entries 41 and 42 both end with a continue question. 41 is limited to range
                    ' errors, while 42 also covers non-numerical and non-integer values and has no
                    ' question mark.
                    messa = "value refused because outside the possible range, do you want to continue ?"

                Case 42 'EDITCAR, EDITPE1, EDITPE2, EDITPE4
                    messa = "incorrect value because non-numerical, non integer or outside the accepted range, do you want to continue"

                Case 43 'EDITPE2
                    messa = "data deletion : "

                ' The text sets out the deletion rule for the grid. With a range selected, only
                ' its last row is deleted, and with no selection the first row is. For example,
                ' selecting rows 3 to 5 deletes only row 5. It ends with a yes/no question and a
                ' trailing space.
                Case 44 'EDITPE2
                    '*corrige((67)) *corrige(retour ligne)
                    messa = "before to use this command you must have selected a cell defining the line to delete ; if a range of cells is selected, only the last line will be deleted. If you have not selected lines, it is the first that will be deleted ; do you want to continue ? "

                Case 45 'EDITPE2
                    messa = "important message"

                Case 46 'EDITPE2
                    messa = "cells deletion in grid : "


                Case 47 'EDITPE2
                    ' Matches the no-selection case described in entry 44, where the first line is
                    ' the one deleted. Here that line is named explicitly before asking whether to
                    ' go on.
                    messa = "the line that is going to be deleted is line 1, do you want to go on ?"

                Case 49 'EDITPE2
                    ' Ends with a colon and no trailing space, and the parenthesised 'yes'
                    ' attaches the positive answer to cancelling the deletion, not to keeping the
                    ' count.
                    messa = "canceling of deletion (yes) or keeping the number of the points of the curve :"

                Case 50 'edite2 edite
                    messa = "deletion confirmation refused"

                Case 51 'EDITE
                    messa = "the number of points of the curve"

                Case 52 'edita
                    messa = "deletion of the last curve"

                Case 53 'EDITE
                    messa = "cancel of deletion"

                Case 54 'EDITPE2
                    ' States the outcome when the record count reaches zero: the files remain and
                    ' the last point's coordinates are given as 0,0. The comma in "0,0" is part of
                    ' the text.
                    messa = "the number of records reaches 0, files are kept nevertheless ; coordinates of the last point are 0,0"

                ' Asks the user either to go on or to change the selection before lines are copied
                ' to the clipboard. The copy needs a prior range selection, as the deletion in
                ' entry 44 does.
                Case 55 'EDITPE2
                    '*version 1.0a(67) *version 1.0a retour ligne bug add intempestif
                    'rempli grille mémoire qui copie dans presse papier
                    messa = "before to use this command you must have selected a range of cells defining the lines that will be copied in the clipboard : do you want to go on or change the selection ?"

                Case 56 'EDITFI3, EDITPE4
                    messa = "the data of the displayed file will be modified after the linking, do you want to go on ?"

                Case 57 'EDITATT1
                    ' Warns that edits are saved only after a confirmation. Leaving before it
                    ' discards them.
                    messa = "A confirmation will be requested for all the editions that you are going to make, if you leave before this confirmation, editions will not be saved "

                Case 58 'EDITTUN, EDITPAR1, EDITATT1, EDITFI3, EDITPE2, EDITPE4
                    ' Entries 58, 60 and 61 have the same origin list in their comments. 60 asks
                    ' for a rank and 61 for a y/n choice, with the expected letters written into
                    ' the text.
                    messa = "File error"

                Case 60 'EDITTUN, EDITPAR1, EDITATT1, EDITFI3, EDITPE2, EDITPE4
                    messa = "Enter the rank of the datum to edit"

                Case 61 'EDITTUN, EDITPAR1, EDITATT1, EDITFI3, EDITPE2, EDITPE4
                    messa = "Do you want to edit the datum (answer 'y' or 'n') ?"

                ' Unlike the plain literals, the result depends on stil. infarb receives the "(No
                ' by default)" hint, the red color constant from Microsoft.VisualBasic and stil,
                ' and whatever it returns becomes the whole message. Entry 63 pairs green with the
                ' yes default in the same way.
                Case 62 'CHOIXF CLAVIAT DETECTE FINFILTR1 GRA4 GRA4CUR GRA1CUR1 domaine
                    'supprime un car. -(mess(62)*corrige avec frame au lieu de choix pour édition attribut)
                    'ajoute un ')'
                    'supprime un espace après le dernier texte
                    'reporte la suite de (67) au 1é octobre 1998 pour corriger
                    'un bug sur ce module
                    messa = infarb("(No by default)", vbRed, stil)

                Case 63 'CLAVIAT FINFILTR ANACAL ANACAL1 DETECTE
                    ' Counterpart of entry 62: same call shape with vbGreen and the yes-default
                    ' hint. Passing a different stil can change the result for the same index.
                    messa = infarb("(yes by default)", vbGreen, stil)

                Case 64 'EDITPE1 EDITPE4 nonusée
                    ' Its range of 1 to 12 repeats the month bound given in entry 32. Entry 65
                    ' follows with the day bound of 1 to 31.
                    messa = "You must enter an integer value between 1 and 12"

                Case 65 'EDITPE4
                    messa = "You must enter an integer value between 1 and 31"

                Case 66 'detecte edite2 editpe2 editpe4
                    ' Built from three pieces: the question, the text returned by mess(63, 1), and
                    ' a literal that opens with a comma and closes with a parenthesis. Entry 67 is
                    ' assembled the same way around a different question, so both depend on what
                    ' mess gives for index 63 with style 1.
                    messa = "Do you want to update record ?" & mess(63, 1) & ", otherwise n/N)"

                Case 67 'EDITPE2 EDITPE4
                    messa = "Is there other values to modify ?" & mess(63, 1) & ", otherwise n/N)"

                Case 68 'EDITATT1
                    ' Unlike entries 77 and 92, this one leaves a space after the question mark
                    ' before the mess(62, 1) text is appended.
                    messa = "Do you want to edit parameters ? " & mess(62, 1)

                Case 69 'EDITATT1 nonutilisé
                    messa = "Is there other parameters to edit "

                Case 70 'EDITCAR EDITPAR1, EDITFI3, EDITPE2
                    messa = "Is the datum to edit listed below ?"

                Case 71 'EDITATT1, EDITATT1, EDITPE2, EDITPE4
                    messa = "enter the new value"

                Case 72 'EDITION EDITATT EDITATT1
                    messa = "End of the edition program"

                Case 73 'EDITATT1
                    ' Entries 73, 74 and 75 form a sequence around a color list: a heading, the
                    ' marker for colors shown as unusable, then the request for the chosen number.
                    messa = "Available colors are :"

                Case 74 'EDITATT1
                    messa = "hardly readable : not available"

                Case 75 'EDITATT1
                    messa = "Enter the number of the desired color"

                Case 76 'EDITATT1, EDITFI3, EDITPE2, EDITPE4
                    messa = "Enter the number of the line to edit. Answer must be integer"

                Case 77 'EDITATT1, EDITPE2, EDITPE4
                    ' No space separates the question mark from the appended mess(62, 1) text.
                    ' Entries 84, 92, 199, 207 and 345 are joined the same way.
                    messa = "Is there other lines to edit ?" & mess(62, 1)

                Case 78 'EDITATT1
                    messa = "New text for the defined area"

                Case 79 'EDITATT1
                    messa = "Comment text"

                Case 80 'EDITATT1
                    messa = "Do you want to edit uniformly a lines area"

                Case 81 'EDITFI3
                    messa = "information request"

                Case 82 'EDITFI3
                    ' The two accepted letters are given in parentheses, p for parameters and c
                    ' for values. Entries 86 and 87 use the same style with capital letters.
                    messa = "Do you want to edit parameters (p) or values (c) ?"

                Case 83 'EDITFI3
                    messa = "Enter the n° of the value to edit"

                Case 84 'EDITFI3
                    messa = "Do you want to edit other values or parameters ?" & mess(62, 1)

                Case 85 'EDITION EDITATT  FICHIERS
                    messa = "File format not recognised by this module, do you want to select another one ?"

                Case 86 'EDITPAR1
                    ' Entries 86 and 87 read as one question split across two indices. This part
                    ' offers P and C and ends with a question mark, and 87 continues in lower case
                    ' with W, T and F. The § sign inside 87 is part of its literal.
                    messa = "Do you want to modify parameters (P), Coordinates (C) ?"

                Case 87 'EDITPAR1
                    messa = "weights (W)§, comments (T) or colors (F) ?"

                Case 88 'EDITPAR1
                    messa = "(in the whole set of points)"

                Case 89 'EDITPAR1
                    messa = "Your answer is beyond limits or invalid, do you want to continue ?"

                Case 90 'EDITPAR1
                    messa = "End of parameters edition"

                Case 91 'EDITPAR1
                    messa = "End of modification of periodic values"

                Case 92 'EDITPAR1
                    messa = "Is there other values to edit ?" & mess(62, 1)

                Case 93 'EDITPAR1
                    messa = "End of values edition"

                Case 94 'EDITPAR1
                    messa = "end of criteria edition"

                Case 95 'EDITPE4
                    ' Same ending as entry 5: a trailing space after "record" so that a record
                    ' number can follow directly. This one is the abscissa version.
                    messa = "enter the abscissa value : record "

                Case 96 'entrée de données
                    messa = "data entry"

                Case 97 'SAIS1
                    messa = "do you want to reenter the datum ?"

                Case 98 'SAIS1
                    ' Entries 97, 98 and 99 belong together: a retry question, a short label and
                    ' the single word "cancel".
                    messa = "error message"

                Case 99 'SAIS1
                    messa = "cancel"

                Case 100 'COORDIN
                    messa = "number of points, new curve"

                ' Opens with a space, so when it is joined after other text, such as a count, the
                ' words do not touch. The question mark is part of the literal.
                Case 101 'COORDIN
                    'supprime un espace
                    messa = " Do you want to continue ?"


                Case 102 'FINFILTR
                    messa = "confirmation necessary"

                Case 103 'FINFILTR
                    messa = "Do you want to use an existing file (files read by this module are of '*.xy' type) ?"

                Case 104 'GRA4
                    messa = "Anomaly concerning graph n° "


                ' Ends at "to" with no number, so the upper bound has to be appended after it.
                ' Entries 106 and 202 end in the same open way, while 290 and 291 build their
                ' bounds in.
                Case 105 'GRA4
                    'suppr 1 car
                    messa = "enter a number from 1 to"

                Case 106 'GRA4
                    ' Explains that the graph number was reset to the maximum after an anomaly,
                    ' and ends with the same open "from 1 to" as entry 105, so the maximum follows
                    ' the text.
                    messa = "following an anomaly, the number of graph has been set to the maximal value. Enter a number from 1 to"

                Case 107 'GRA4
                    messa = "graph number"


                Case 108 'GRA4 GRA4CUR
                    messa = "value outside the accepted range, do you want to continue ?"

                Case 109 'GRA4
                    messa = "No graph to display"


                Case 110 'GRA4
                    messa = "Other graph ?"

                Case 111 'GRA4
                    messa = "graph display"

                Case 112 'GRA4 GRA4CUR GRA1CUR2
                    ' Refers to a resolution module in the tools menu and to Windows settings.
                    ' Entries 112 and 113 share three origins, but only 113 says that the program
                    ' restarts.
                    messa = "The current resolution is not in conformity with Windows' parameters, please use the resolution module (tools menu) or modify Windows' parameters."


                Case 113 'GRA4 GRA4CUR GRA1CUR2 FINFILTR1
                    messa = "An error has occured, the program restart at the beginning"


                Case 114 'GRC1
                    messa = "line serial number :"

                Case 115 'GRC1
                    ' Joins four parts: the question, infarb's result for the blue "('r' by
                    ' default)" hint with stil, then q, then the cancel note. stil affects only
                    ' the infarb part, so the rest of the text is fixed.
                    messa = "Do yo want to read or enter data ('s', 'r')" & infarb("('r' by default)", vbBlue, stil) & q & "(click on 'cancel' if other option) ?"

                Case 116 'GRC1
                    messa = "If you do not choose 's', data will be lost ; please confirm that you do not save data or do not call an existing file"

                Case 117 'GRC1 GRC5
                    messa = "file option"

                Case 118 'GRC1 GRC5
                    messa = "invalid entry"

                Case 119 'GRA4 SELECT1 (SELECT)
                    ' Lists the anomalies in the main file as zero checks: no curves, zero
                    ' significant figures on the y axis (or on x when abscissae are not dates), or
                    ' zero lines or columns. It points to the detection module for others.
                    messa = "The main file has anomalies, please verify and fix it before to continue : cause may be one of the following : number of curves=0 or significant figures axis y =0 (or axis x if abscissae are not dates) or number of lines or columns =0. (Other anomalies can be found in the detection module)."

                Case 120 'GRA4 FINFILTR1
                    ':nbvcur * remplace maxcur(95/10/22 corrige bug)
                    messa = "New graph"

                Case 121 'GRA4CUR
                    messa = "data selection"

                Case 122 'GRA4CUR
                    messa = "invalid entry, do you accept the default value ('n') ?"


                Case 123 'GRA4CUR FINFILTR1
                    messa = "The necessary data is not found in this group of files"

                Case 124 'GRA1CUR1
                    ' The literal 15 is turned into text by the & operator, so the result is
                    ' "enter the number of curves (normally under 15)". Entry 126 uses the same
                    ' number as its threshold, so the two should change together.
                    messa = "enter the number of curves (normally under " & 15 & ")"


                Case 125 'GRA1CUR1
                    messa = "The number of curves must be 1 or more and an integer number"

                Case 126 'GRA1CUR1
                    ' Builds "You have entered a number of curve greater than 15, which seems..."
                    ' from the same literal 15 as entry 124. Raising the limit in one but not the
                    ' other would make the two texts disagree.
                    messa = "You have entered a number of curve greater than " & 15 & ", which seems to be a high number, do you confirm this number"

                Case 127 'GRA1CUR1
                    messa = "on how many columns do you want to plot the data ?"


                ' Names 80 columns as the full-screen maximum and ends with "current value = " so
                ' the present setting can follow. Entry 129 gives the 20-to-80 bounds of that
                ' setting.
                Case 128 'GRA1CUR1
                    'suppres 1 car
                    messa = "full screen=80 columns -maximum ; current value = "

                ' Both numbers are spliced in with &, giving "You must enter a number equal to or
                ' lesser than 80 and equal to or greater than 20, click on 'ok'". Entry 290 gives
                ' the same 20-to-80 column range.
                Case 129 'GRA1CUR1
                    '*corrige((67))
                    messa = "You must enter a number equal to or lesser than " & 80 & " and equal to or greater than " & 20 & ", click on 'ok'"

                Case 130 'GRA1CUR1
                    messa = "on how many lines do you want to plot the data"


                Case 131 'GRA1CUR1
                    ' Produces "(full screen 25 lines - maximum) ; current value =" with no
                    ' trailing space. Its 25-line maximum matches entry 132 and the 5-to-25 range
                    ' of entry 291.
                    messa = "(full screen " & 25 & " lines - maximum) ; current value ="

                Case 132 'GRA1CUR1
                    ' Yields "...lesser than 25, equal to or greater than 5, click on 'ok'". The
                    ' line limits 5 and 25 here are the same numbers as in entries 131 and 291.
                    messa = "You must enter a number equal to or lesser than " & 25 & ", equal to or greater than " & 5 & ", click on 'ok'"

                Case 133 'GRA1CUR1
                    messa = "enter the graph title"

                ' Opens a parenthesis it does not close, with the 50-character limit, and ends at
                ' "current value = " so the present length can follow.
                Case 134 'GRA1CUR1
                    'suppres un car.
                    messa = "(number of characters < 50, current value = "

                Case 135 'GRA1CUR1
                    'supres un car
                    messa = "enter the number of points, curve : "

                Case 136 'GRA1CUR1
                    ' The minimum of 2 points here is the lower bound for the count requested in
                    ' entry 135.
                    messa = "minimal number must be 2, click on 'ok'"

                Case 137 'GRA1CUR1
                    messa = "Is there a weight ?"

                Case 138 'GRA1CUR1
                    ' Ends at "the number of characters", and entry 139 continues with "must be
                    ' smaller or equal to :", so the two read as one sentence with the limit
                    ' written after the second.
                    messa = "enter the name of the curve, the number of characters"

                Case 139 'GRA1CUR1
                    messa = "must be smaller or equal to :"

                Case 140 'GRA1CUR1
                    messa = "enter the current weight for curve :"

                Case 141 'GRA1CUR1
                    messa = "Are the coordinates 'x' (abscissae) dates ?"

                Case 142 'GRA1CUR1
                    ' Entries 142 and 145 are the error texts for the month and day prompts of 144
                    ' and 143. Both ask for a new answer without asking whether to continue.
                    messa = "impossible month, please enter another answer"

                ' Entries 143, 144 and 146 ask for the day, month and year of a date one field at
                ' a time. Each ends in "point : " so that the point number follows.
                Case 143 'GRA1CUR1
                    'suppr 1 car.
                    'modif 02 10 98
                    messa = "day of the date, point : "


                Case 144 'GRA1CUR1
                    'suppr 1car
                    messa = "month of the date, point : "


                Case 145 'GRA1CUR1
                    messa = "impossible day, please enter another answer"

                Case 146 'GRA1CUR1
                    'suppr 1 car
                    'modif 02 10 98
                    messa = "Year of the date, point : "

                Case 147 'GRA1CUR1
                    'suppr 1 car
                    'modif 02 10 98
                    messa = "value 'x', point : "


                Case 148 'GRA1CUR1
                    'suppr 1 car
                    'modif 02 10 98
                    messa = "value 'y', point : "


                Case 149 'GRA1CUR2 gra5
                    ' Ends at "the minimal", and entry 150 continues with "value of 'x'", so the
                    ' pair reads as one sentence. Entry 156 is the 'y' version of 150 that goes
                    ' after the same opening.
                    messa = "To present adequatly the plot of data, it is recommended to take as origin the minimal"

                Case 150 'GRA1CUR2 GRA5
                    messa = "value of 'x' ; that will be done in case of option for a shift of variable."

                Case 151 'GRA1CUR2 GRA5
                    messa = "Click on 'ok'"

                Case 152 'GRA1CUR2 GRA5
                    ' "Do you want to shift" is completed by entry 155 for 'x' or 158 for 'y',
                    ' giving for example "Do you want to shift of variable for 'x'".
                    messa = "Do you want to shift"

                Case 153 'GRA1CUR2
                    'suppr 1 car
                    messa = "variable 'x', current value = "


                Case 154 'GRA1CUR2 GRA5
                    ' The confirm-not-to-shift question is finished by the same tails, 155 or 158,
                    ' as entry 152.
                    messa = "Please confirm that you don't want to shift"


                Case 155 'GRA1CUR2 GRA5
                    messa = "of variable for 'x'"

                Case 156 'GRA1CUR2 GRA5
                    messa = "value of 'y' ; that will be done in case of option for a shift of variable."

                Case 157 'GRA1CUR2
                    'suppr 1 car
                    messa = "variable 'y', current value = "


                Case 158 'GRA1CUR2 GRA5
                    messa = "of variable for 'y'"

                Case 159 'GRA1CUR2 GRA5
                    ' q separates the sentences of a long help text. It describes the a+b entry,
                    ' where b is the number of decimal figures and a+b must be from 2 to 7. For
                    ' example, 5+2 asks for seven figures with two decimals, while 6+2 would
                    ' exceed the limit. It ends with "current value =" so the present setting
                    ' follows.
                    messa = "number of significant figures on scale Y (from 2 to 7) ? " & q & "(The number of figures includes integer and decimal part," & q & "By default the later is with 2 figures." & q & "You can modify this value by entering a value with the format a+b" & q & "where b is the number of decimal figures and a+b between 2 and 7 ex.: 3+2,5+2,6+1,5+0...)," & q & "current value ="

                Case 160 'GRA1CUR2, gra5
                    ' The 2-to-7 range repeats the bound set out in entries 159 and 161.
                    messa = "the number of figures must be between 2 and 7 ; click on enter"

                Case 161 'GRA1CUR2, gra5
                    ' Same text as entry 159 except for the axis letter X. A change to the wording
                    ' of one should be copied to the other so that both axes explain the a+b
                    ' format the same way.
                    messa = "number of significant figures on scale X (from 2 to 7) ? " & q & "(The number of figures includes integer and decimal part," & q & "By default the later is with 2 figures." & q & "You can modify this value by entering a value with the format a+b" & q & "where b is the number of decimal figures and a+b between 2 and 7 ex.: 3+2,5+2,6+1,5+0...)," & q & "current value ="


                Case 162 'GRA1CUR3
                    messa = "enter weight of values, curve : "

                Case 163 'GRA1Cur3 GRA5
                    ' Ends with "current value = " and a trailing space so the present value can
                    ' follow it directly.
                    messa = "current value = "

                Case 164 'GRA3
                    messa = "Do you want to initialise the comment file"


                Case 165 'GRA3
                    messa = "(the normal and default answer is 'yes')"

                Case 166 'GRA3
                    messa = "Do you want to save the changes ?" & mess(62, 1)

                ' This label holds only a comment and index 168 follows it straight away, so both
                ' indices return "". They are not grouped: each label still matches its own single
                ' value.
                Case 167 'GRA3
                    '*autorise commas
                Case 168 'GRA4 gra1 gra4cur FINFILTR1

                Case 169 'GRA5
                    messa = "Shift of variable on axis 'x'"

                Case 170 'GRA5
                    messa = "Do you want to update the non-calculated shift of variable on axis 'x' ?"


                ' A long notice: when no tuning is saved for the current resolution and font size,
                ' it points to the tuning frame of the plotting options, reached by a right click
                ' on the displayed graph.
                Case 171 'GRA5
                    'supprime un espace   *corrige((67)) *corrige(retour ligne)(95/10/19)
                    messa = "There is no tuning saved for the current parameters : resolution and characters policy. If necessary you can remedy to position defects of the axis graduations by using the tuning frame in the plotting options form. This form is called by a right$ click on the screen when the graph is displayed."

                Case 172 'FINFILTR
                    messa = "on which variable do you want to define a filter : 'x' abscissae or 'y' ordinates ?"

                Case 173 'FINFILTR FINFILTR1
                    messa = "axis of selection"

                Case 174 'FINFILTR FINFILTR1
                    ' Offers three numbered filter modes: 1 from the maximum, 2 from the minimum,
                    ' 3 from a reference value. Entry 176 adds that a comparison sign can replace
                    ' the scope only in the reference-value case.
                    messa = "You may define a filter from maximal value (1), minimal value (2) or from a given reference value (3), enter your choice"

                Case 175 'FINFILTR FINFILTR1
                    messa = "selection mode"

                Case 176 'FINFILTR FINFILTR1
                    ' The scope is a number of days when data are dates. Entry 174's option 3, a
                    ' reference value, is the only case in which '>', '>=', '<' or '<=' may stand
                    ' in for the scope.
                    messa = "Please enter the scope of the filtered data area (if data are dates enter number of days). The scope can be replaced by '>', '>=', '<','<=' if a reference value is introduced."

                Case 177 'FINFILTR FINFILTR1
                    messa = "scope of selected data"

                Case 178 'FINFILTR FINFILTR1
                    messa = "Enter the value of origin"

                Case 179 'FINFILTR FINFILTR -1 gra4 gra15
                    messa = "Origin value"

                Case 180 'FINFILTR FINFILTR1
                    ' Three single-character answers set where the origin lies within the scope:
                    ' '+' for the beginning, '-' for the end and '*' for the centre.
                    messa = "Enter the position of the origin relatively to the scope : begin (+), end (-) or center (*)"

                Case 181 'FINFILTR FINFILTR1
                    messa = "selection direction"

                Case 182 'FINFILTR
                    ' Ends with ": " awaiting the axis name, and entry 183 opens with a space. An
                    ' axis x placed between them therefore reads "You have choosen axis : x as
                    ' selection axis, ...".
                    messa = "You have choosen axis : "

                Case 183 'FINFILTR
                    messa = " as selection axis, the shift of variable option for this axis will be set to 'yes', do you confirm ?"

                Case 184 'FINFILTR
                    messa = "Shift of variable"

                Case 185 'FINFILTR
                    ' Says that filtered records show the filter number in the last-but-one
                    ' position of each record, which is where the list module or the grid display
                    ' it.
                    messa = "The result of the filtering of data can now be seen thanks to the module 'list' or within the grid, the selected values display the filter number in the last but one position of each record"

                Case 186 'FINFILTR
                    messa = "End of filtering"

                Case 187 'FINFILTR
                    ' Used when no data meet the filter; it states that the plotting program then
                    ' ignores the filter parameters rather than drawing nothing.
                    messa = "The filtering program has found no data compatible with the filtering parameters entered, the plotting program will ignore this filtering parameters"

                Case 188 'CALENDR CALENDR2
                    ' Chr(179) and Chr(180) are placed on either side of "days/seconds". Entries
                    ' 489 and 513 use the same pair of codes around part of their text. For codes
                    ' above 127, Chr maps through the current ANSI code page, so the characters
                    ' shown depend on the system's settings.
                    messa = "This module enables to translate dates in numbers of " & Chr(179) & "days/seconds" & Chr(180) & "and conversely in order to check the reciprocity of results."

                Case 189 'CALENDR CALENDR2 CALENDZ
                    messa = "Calculation test on dates"

                Case 190 'CALENDR
                    messa = "Do you want to enter a number (instead of a date) ?"

                Case 191 '*corrige ce message n'existait pas pr erreur  CALENDR
                    messa = "Cancel or invalid entry"

                Case 192 'CALENDR2
                    messa = "Do you want to enter another date ?"

                Case 193 'CALENDR2
                    messa = "enter the number to translate (by default it is the previous result)"

                Case 194 'CALENDR2 CALENDZ
                    messa = "Do you want to enter a date ?"

                Case 195 'CALENDR2
                    messa = "date or number  ?"

                Case 196 'CALENDR2
                    messa = "Do yo  want to retry ?"

                Case 197 'CALENDR2
                    ' The date pattern in parentheses is part of the literal. The text ends with
                    ' ": " so the number being translated can follow.
                    messa = "here is the matching date (jj/mm/aa) to : "

                Case 198 'messagement calendri2 et calendrz
                    messa = "Do you want to enter another number ?"

                Case 199 'GRA3
                    messa = "do you want to enter/edit comments ?" & mess(62, 1)

                Case 200 'GRA3
                    messa = "in which place do you want to enter/edit a comment line ?"

                Case 201 'GRA3
                    messa = "margin (m) or bottom (b) ?"

                Case 202 'GRA3
                    messa = "enter a number from 1 to :"

                Case 203 'GRA3
                    messa = "enter your text"

                Case 204 'GRA3
                    ' Ends with ": " awaiting the limit, and entry 205 supplies the unit word, so
                    ' the pair with a number between them reads "too long text, must be under : 60
                    ' characters".
                    messa = "too long text, must be under : "

                Case 205 'GRA3 GRA5
                    messa = "characters"

                Case 206 'GRA3
                    messa = "reenter your answer"

                Case 207 'GRA3
                    messa = "Is there other comments to enter ?" & mess(62, 1)

                Case 208 'GRA4
                    ' States the limit of 3 curves for display, while the scale is still computed
                    ' from all data, so curves beyond the third can still change the axes.
                    messa = "this release is limited to 3 curves, nevertheless the scale is calculated with the whole set of data"

                Case 209 'GRA4 fgra3 FGRA3 FGRA2

                Case 210 'GRA4
                    messa = "all y values (ordinates axis) are null !"

                Case 211 'GRA4
                    ' Asks whether to quit after a division by zero, so a yes reply means leaving,
                    ' unlike the continue questions elsewhere in the table.
                    messa = "division by zero ; do you want to quit ?"

                Case 212 'FGRA3
                    messa = "Do you want to print the graph ?"

                Case 213 'FGRA3
                    messa = "printing on paper"

                Case 214 'FGRA3
                    messa = "Are you connected to a color printer ?"

                Case 215 'FGRA3
                    ' Tells the user to click 'cancel' when the page mode is unknown, giving three
                    ' possible replies. Entry 239 asks about the same mode but appends the
                    ' yes-default hint instead.
                    messa = "Have you choosen the 'portrait' mode ? If you don't know the current mode, click on 'cancel'"

                Case 216 'FGRA3 + coordn
                    messa = "printer configuration"

                Case 217 'fgra3+coordn
                    messa = "make sure that printer is ready"

                Case 218 'GRA4CUR
                    messa = "Do you want to go on with weighted values ?"

                Case 219 'FGRA4CUR
                    messa = "Please confirm you don't want to display weighted values"


                Case 220 'carrad 'carradz1 lesabsit fladsitu
                    messa = "interruption by user"

                Case 221 'carrad 'carradz1 lesabsit fladsitu
                    ' Gives the two keys accepted after an interruption, X to exit and P for new
                    ' parameters. Entry 222 explains that parameters are then asked again and that
                    ' unchanged ones need not be re-entered.
                    messa = "exit : X, new parameters : P"

                Case 222 'carrad 'carradz1 lesabsit fladsitu
                    messa = "parameters will be asked again, if there is no change there is no need to reenter a value"


                Case 223 'carrad 'carradz1

                Case 224
                    messa = "Do you want to save the tunings concerning position of graduation marks or of the window X,Y (only saved values are reloaded in case of repetition of a same kind of tuning) ?"

                Case 225
                    messa = "saving of tunings"

                Case 226
                    ' Offers replace or complement for an existing tuning, and entry 227 states
                    ' that two tunings cannot be saved for the same parameter.
                    messa = "a tuning has already been saved for the current parameters of resolution and policy size, do you want to replace or complement it ?"

                Case 227
                    messa = "two tunings cannot be saved for a same parameter"

                Case 228 'entréecro
                    messa = "type of file not recognised by this module, do you want to select another one ?"

                Case 229
                    messa = "Do you want to visualise only"

                Case 230
                    ' Entry 229 ends at "only" and this one continues with "general data ?", so
                    ' the pair reads as one question. The yes/no hint is appended from mess(62, 1)
                    ' with no space.
                    messa = "general data ?" & mess(62, 1)

                Case 231
                    messa = "general data file"

                Case 232
                    messa = "curve data file"

                Case 233
                    messa = "do you want to enter an (or several) area(s) of coordinates ?" & mess(62, 1)

                Case 234
                    ' The text is followed straight away by infarb's result for the blue "(1 by
                    ' default)" hint, with stil passed through, so only that hint can vary with
                    ' the style argument.
                    messa = "enter the beginning of the coordinates area " & infarb("(1 by default)", vbBlue, stil)


                Case 235
                    ' Ends inside an open parenthesis after "by default :", leaving room for the
                    ' default end value to be written after it.
                    messa = "enter the end of the coordinates area (by default :"

                Case 236
                    messa = "answer outside limits, please enter another one"

                Case 237
                    messa = "comments file"

                Case 238
                    messa = "end of data, you can send data to printer or come back to menu"

                Case 239
                    ' Appends mess(63, 1) where entry 215 offers 'cancel' instead, so the two
                    ' page-mode questions present different defaults.
                    messa = "do you have choosen the 'portrait' mode ?" & mess(63, 1)

                Case 240
                    messa = "you can go back by clicking on 'cancel'"

                Case 241
                    messa = "do you want to send to printer :"

                Case 242
                    ' q splits the six numbered choices over two parts, 1 to 4 and then 5 and 6.
                    ' The numbers in the text are the answers the user is told to type.
                    messa = "general data (1), curve data (2), coordinates (3), comments (4)," & q & "non-numerical variable (5) all (6)"

                Case 243 'entrelaconsole
                    messa = "CURVE DATA"

                Case 244 'entrelaconsole
                    messa = "POINTS COORDINATES"

                Case 245 'entrelaconsole
                    messa = "click on 'enter' or 'cancel' to list again"

                Case 246 'entrelaconsole
                    'supprime un espace
                    'supprime echap apres cancel
                    messa = "the program cannot go on because of data, please check validity of data files"

                Case 247 'histogram
                    messa = "Calculations seem to indicate that the sizes of classes are not constant."

                Case 248 'ANA
                    messa = "checkpoint"

                Case 249 'ANA
                    messa = "An anomaly has occured during computation whose cause may be a data anomaly such as for instance : datum placed in a wrong class. Difference =   :"

                Case 250 'ANA
                    messa = "Calculations do not detect anomalies concerning data coherence."

                Case 251 'regpoly anap
                    ' Entries 251 and 253 both state that 5% is the only error level accepted.
                    ' Entry 252 is the short label that goes with them.
                    messa = "accepted percentage of error : sole percentage taken in account : 5%"

                Case 252 'regpoly anap
                    messa = "level of confidence"

                Case 253 'regpoly anap
                    messa = "sole error level available : 5%"

                Case 254 '   ANACAL1
                    ' Entries 254 and 255 form one upper-case heading across two indices: this
                    ' part ends with " ;" and the next continues with "AND ON ADJUSTMENT".
                    messa = "RESULTS ON ADJUSTMENT OF INTRA-CLASSES MEANS RELATED TO X ;"


                Case 255 'anacal1
                    'revu 15/12/98
                    messa = "AND ON ADJUSTMENT OF BRUTTO DATA "

                Case 256 'regpoly anaprepa
                    messa = "an overflow has occured coming perhaps from statistic tables, you may settle the matter by remaking these tables with greater limits thanks to the programs provided for this."

                Case 257 'regpoly anaprepa ligne 5310 si correction
                    messa = "unexpected error, do you want the program to continue ?"

                Case 258
                    messa = "Do you want to make hypothesis outside the sample of analysed data ? :"

                Case 259 'analyse
                    messa = "tests and inference"

                Case 260 'analyse
                    ' Three numbered choices, with 1 named as the default. Entry 261 offers that
                    ' same default when the entry is invalid, so both texts should name the same
                    ' option.
                    messa = "ponctual forecast (default value) : enter 1, mean forecast : enter 2, fitness of a datum with the sample : enter 3"

                Case 261 'analyse
                    messa = "invalid entry, do you want to continue with the default option (ponctual forecast) ?"

                Case 262 'analyse anaprepa
                    messa = "Enter the number of data to analyse"

                Case 263 'analyse
                    messa = "other tests or forecasts to make ?"

                Case 264 'analyse anaprepa
                    '*corrige((67)) corrigé le 15/12/98
                    messa = "this finishes the analyse of the serie : the data from it are not taken in account any more"

                Case 265 'regress : termes regression appear
                    ' Describes a least-squares fit giving a and b in y=ax+b. Entries 336 and 534
                    ' name the same function form.
                    messa = "this module permits to determine the best estimation of the underlying linear relation binding 2 variables according to the method of the least squares : that is to say provides the coefficients a and b in the relation y=ax+b"

                Case 266 'regress : termes regression appear
                    messa = "data"

                Case 267
                    messa = "to save the data of this program use the plotting module, do you want to continue ?"

                Case 268 'regpoly anaprepa
                    ' Entries 268 and 269 state minimums of 2 classes and 1 datum per class. These
                    ' are the lower bounds the prompts announce to the user.
                    messa = "How many data classes (minimum=2) ?"

                Case 269 'regpoly anaprepa
                    messa = "How many data in each class (minimum=1) ?"

                Case 270 'regpoly anap
                    messa = "Do you want to continue without using statistical tables ?"

                Case 271 'regpoly anap
                    messa = "continuation of program"

                Case 272 'regpoly anaprepa
                    messa = "A data error has occured concerning one or several classes having not a constant criterium x"

                Case 273 'regpoly anaprepaf
                    messa = "This is a data entering program where data are bound by a function"

                Case 274 'regpoly
                    messa = "You must enter a numeric value"

                Case 275 'regpoly
                    messa = "you must enter a positive value and greater than :"

                Case 276 'REGPOLY
                    ' States two limits in one sentence, 20000 points or 2000 in the evaluation
                    ' release. Entry 277 opens "(number limited to " so the applicable limit can
                    ' follow.
                    messa = "enter the number of points (x,y) per curve (number limited to 20000 or 2000 in evaluation release)."

                Case 277 'REGPOLY
                    messa = "(number limited to "

                Case 278 'REGPOLY
                    'demande de fournir les n° de longueur et d'arrondi de la variable complémentaire
                    messa = "non accepted answer, please give another one"

                Case 279 'REGPOLY
                    ' Gives -16383 as the lowest starting x and notes that the semi-logarithmic
                    ' display applies only where y>=1.
                    messa = "enter the starting point of the x data (minimal value=-16383)(please notice that the possibilities to display a chart with a semi-logarithmic scale concerns only cases where y>=1)."

                Case 280 'REGPOLY
                    messa = "enter the step between two successive values"

                Case 281 'REGPOLY
                    messa = "too large abscissae scope, please enter another interval of values"

                Case 282 'REGPolyfiz1
                    messa = "enter the degree for a(x), curve :"

                Case 283 'REGPolyfiz1
                    messa = "enter the degree for b(x), curve"

                Case 284 'REGPolyfiz4
                    ' Offers re-entering coefficients or going back with 'cancel' when the
                    ' denominator is a zero constant.
                    messa = "the denominator cannot be a constant =0, you can reenter coefficients or go to the beginning by clicking on 'cancel'"


                Case 285 'REGPolyfiz5
                    messa = "data error"

                Case 286 'REGPolyfiz6
                    messa = "Here is the text of the function that you have entered :"

                Case 287 ' REGPolyfiz6
                    messa = "  do you confirm ?"

                Case 288 'REGPolyfiz7
                    messa = "enter the name of the curve :"

                Case 289 'Regpoly
                    messa = "parameters"

                Case 290 'REGPolyfiz
                    ' The two literals produce "enter the number of columns of the graph (between
                    ' 20 and 80)", the same range as entry 129. Entry 291 below gives "(between 5
                    ' and 25)" for lines, matching entries 131 and 132.
                    messa = "enter the number of columns of the graph (between " & 20 & " and " & 80 & ")"


                Case 291 'REGPolyfiz
                    messa = "enter the number of lines of the graph (between " & 5 & " and " & 25 & ")"


                Case 292 'REGPolyfiz
                    messa = "data calculated by the module : "

                Case 293 'REGPolyfiz
                    messa = "invalid entry, do you want to continue (if no the data already entered will be saved) ?"


                Case 294 'REGPolyfiz
                    ' Assigns yes to skipping to the next point and no to modifying the function,
                    ' so the meaning of the reply is fixed by this text.
                    messa = "Division by zero ; click on yes to pass to the following point ; on no to modify the function"

                Case 295 'REGPolyfiz
                    messa = "Equation"

                Case 296 'FTEND
                    messa = "This module is of use to determine the tendancy of periodical data after elimination of the seasonnal factor and to make tests or forecasts based on this tendancy. It uses the method of mobil means on an annual basis."

                Case 297 'FTEND FTENDFI
                    messa = "Do you want to use an existing file (files read by this module are of '*.tms' or '*.xy' type) ?"

                Case 298 'FTEND
                    messa = "Some files are missing or are not recognised, please check the selected file and go back to the file selection"

                Case 299 'FTEND
                    ' Ends with an open parenthesis after "à", so the highest curve number has to
                    ' be written after it to close the range.
                    messa = "enter the n° of the curve concerned (de 1 à"


                Case 300 'FTENDA FTENDC
                    messa = "series selection"

                Case 301 'FTENDA FTENDC
                    ' The three letters t, m and s are the periodicities this text allows. Entry
                    ' 313 lists the same three, so adding a periodicity means editing both.
                    messa = "enter periodicity ('t'=term, 'm'=month, 's'=week)"

                Case 302 'FTENDA FTENDC
                    messa = "series periodicity"

                Case 303 'FTENDA FTENDC
                    messa = "periodicity not recognised, check that the file used is valid"

                Case 304 'FTENDA FTENDC
                    ' Entries 304 and 305 wrap a number. With 3 between them the text reads "the
                    ' program finds data covering : 3 years, do you confirm ?", since 305 begins
                    ' with a space.
                    messa = "the program finds data covering : "

                Case 305 'FTENDA FTENDC
                    messa = " years, do you confirm ?"


                Case 306 'FTENDA FTENDC
                    messa = "probable periodicity error"

                Case 307 'FTENDB FTENDC
                    messa = "Do you want to save the data ? "

                Case 308 'FTENDB FTENDC
                    messa = "saving of data"

                Case 309 'FTENDB FTENDC
                    ' States a name length under 8 characters. Entry 310 is the matching
                    ' rejection, covering names that are too long or invalid.
                    messa = "enter a name for your master file of less than 8 characters"

                Case 310 'FTENDB FTENDC
                    messa = "too long or invalid name, do you want to continue ?"

                Case 311 'FTENDD FTENDC
                    messa = "Do you want to create files in the standard format (permetting plotting and add of new data) ?"

                Case 312 'FTENDD FTENDC
                    messa = "creation of standard files"

                Case 313 'FTENDFI
                    messa = "you must enter a value ('t', 'm' or 's'), do you want to recommence ?"

                Case 314 'FTENDC
                    messa = "number of data available ?"

                Case 315 'FTENDFI
                    messa = "datum of the period"

                Case 316 'FTENDD FTENDC
                    ' Names both extensions, '*.tms' for the deseason data and '*.xy' for the
                    ' standard file. Entry 297 lists the same pair as readable by this module.
                    messa = "Your data are saved in a specific file of the deseason program identified by the extension '*.tms' and in a standard file identified by the extension '*.xy', the latter can be ef_update by the modules of the 'update' menu and will be readable by the deseason module"

                Case 317 'FTENDE FTENDC
                    messa = "data anomaly : maximal value null"

                Case 318 'FTENDE FTENDC
                    ' Explains choosing between the adding and multiplicating methods by whether
                    ' the displayed lines are parallel or converging. Entry 320 maps these to the
                    ' answers '+' and '*'.
                    messa = "there are two calculation methods : adding  and multiplicating, whose choice depends on the straight lines that are going to be displayed, if the lines are parallel or nearly you should select the adding method if the lines are rather converging, you should select the multiplicating method"

                Case 319 'FTENDE FTENDC
                    messa = "calculation method"

                Case 320 'FTENDE FTENDC
                    messa = "type of method (adding : + (sign +) or multiplicating : * (star)"

                Case 321 'FTENDFIN
                    messa = "results from the deseason module"

                Case 322 'FTENDFIN
                    messa = "seasonnal component"

                Case 323 'FTENDFIN
                    messa = "logarithmic seasonnal component"

                Case 324 'FTENDFIN
                    messa = "DESAISONNED VALUES :"

                Case 325 'FTENDFIN
                    messa = "Method of mobil mean on :"

                Case 326 'FTENDFIN
                    messa = " periods unless otherwise mentionned"

                Case 327 'FTENDFIN
                    messa = " mobil mean on :"

                Case 328 'FTENDFIN
                    messa = "périod"

                Case 329 'FTENDFIN
                    messa = "periods"

                Case 330 'FTENDFIN
                    messa = "datum"

                ' Explains that results can be selected and copied or printed through the print
                ' dialog. Entry 404 has near-identical wording for the assistance form.
                Case 331 'entacrandern
                    '*revu 16/11/98  *corrige((67))
                    messa = "This module has a printing functionnality, although it might be better to paste the selected text in a word processor. Once the results form is displayed, you may select the text to send to printer (with the keys Maj + arrows) or to place it in the clipboard by using the command 'print'. You may also request to print all the text or a selection of pages thanks to the 'print' dialog box."

                Case 332 'entacrandern
                    messa = "BRUTTO VALUES"

                Case 333 'entacrandern
                    messa = "DESEASONNED VALUES"

                Case 334 'entacrandern
                    messa = "LOGARITHM. BRUTTO VALUES"

                Case 335 'entacrandern
                    messa = "LOGARITHM. DESEASONNED VALUES"

                Case 336 'entacrandern
                    messa = "function y=ax +b, correlation coefficient"

                Case 337 'deseason
                    ' Same wording as entry 42 except for "proceed" in place of "continue", and a
                    ' question mark with a trailing space.
                    messa = "incorrect value because non-numerical, non integer or outside the accepted range, do you want to proceed ? "

                Case 338 'deseason
                    messa = "enter the period number relatively to the data from the series"

                Case 339 'deseason
                    messa = "index"

                Case 340 'deseason
                    ' Ends with an open parenthesis after "periodicity=", so the period number has
                    ' to be written after it.
                    messa = "enter the unevened value corresponding to the n° of period (n° in the periodicity="

                Case 341 'deseason
                    messa = "datum to evaluate"

                Case 342 'Fassfic
                    'horiz12 a été corrigé
                    messa = "This module is of use to plot on a same graph curves whose data is saved in different group of files."

                Case 343 'fass fic
                    ' q separates the introduction from the upper-case note that files created or
                    ' modified in the current session cannot be merged.
                    messa = "You will select files :" & q & "NOTE THAT YOU CANNOT MERGE A FILE CREATED OR MODIFIED IN THE PRESENT SESSION."

                Case 344 'fass fic fassfic,ctx.dirsl(1),"*.xy")
                    messa = "(files read by this module are of '*.xy' type)"

                Case 345 'fass fic
                    messa = "Is there other files to merge ?" & mess(62, 1)

                Case 346 'fass fic
                    ' Entries 346 and 347 wrap an ordinal number: 347 opens with a space, so 2
                    ' placed between them gives "enter the name of the 2 th file to merge".
                    messa = "enter the name of the"

                Case 347 'fass fic
                    messa = " th file to merge"

                Case 348 'fass fic
                    ' Entries 348 and 349 read as one sentence, and 349 starts with a space so the
                    ' joined text keeps the break between words.
                    messa = "enter the name of the resulting file thanks to"

                Case 349 'fass fic
                    messa = " the following dialog box, click on 'ok'"

                ' Same text as entry 583, "the file " with a trailing space. Entry 351 opens with
                ' two spaces, so a file name between them reads "the file data.xy  has not a
                ' recognised format, ...".
                Case 350 'fassfic
                    'correction bug (le 17/07/1998 type message fichiers)
                    messa = "the file "

                Case 351 'fass fic
                    messa = "  has not a recognised format, the merge will perhaps fail, do you want to go back to the begin of the file selection ?"

                Case 352 'fass fic
                    messa = "files are not compatible because abscissae are dates and numbers or because one of the files is corrupted"

                Case 353 'fass fic
                    messa = "merge failure"

                Case 354 'Fass Abs
                    messa = "Here is the text of the database sorting request"

                Case 355 'fassabs
                    messa = "if your request is more complex, you can edit it"

                Case 356 'gestisub
                    ' The y/n question is followed by infarb's result for the red "(by default
                    ' 'n')" hint with stil. The red default-no pairing matches entry 62.
                    messa = "do you want to edit the selection request (enter 'y' ou 'n')" & infarb(" (by default 'n')", vbRed, stil)

                Case 357 'Gestisub
                    messa = "enter in the area beneath the text of your request"

                Case 358 'Gestisub
                    '*version 1.0.a.(67) *retour ligne corrige
                    messa = "under the form : 'select ... from' "

                Case 359 'gestisub
                    '*version 1.0.a.(67)
                    messa = " SQL keyword, related to a field of the table"

                Case 360 'gestisub verifoption
                    messa = "enter the serveur's name"

                Case 361 'gestisub
                    'retour ligni
                    messa = "The SQL clause of table definition is erroneous, please recommence "

                Case 362 'gestisub
                    messa = "do you wish to restart selection of data from beginning"


                Case 363 'gestisub chka1
                    messa = "system format not recognised"

                Case 364 'gestisub chka3
                    messa = "you have provided a date but it might not match with the format requested by the program and cause errors, you are advised to recommence after having changed the date configuration in Windows"

                Case 365 'gestisub chka3
                    ' Same text as entry 438. Either index yields "record n°", so a caller may use
                    ' whichever fits its numbering range.
                    messa = "record n°"

                Case 366 'gestisub chka3
                    messa = "End of file"

                Case 367 'gestisub
                    messa = "program in course, please be patient"

                Case 368 'gestisub 'gestison1 x-y
                    messa = "Abscissae are lacking for the curve :"

                Case 369 'gestisub 'gestison1 x-y
                    messa = "Ordinates are lacking for the curve :"

                ' Explains the date formats for SQL criteria: the 'ansi' form is not recognised
                ' for <, >, >= and <=, and only the 'us' form works with 'between' and 'not
                ' between'.
                Case 370 'gestisub
                    'supprime deux car.
                    messa = "The date format has caused an error, methods used in this module permetting access to data thanks to SQL request need sometimes particular formats when dates are concerned : for criteria <, >, >=, <=,   'ansi' format (aaaa-mm-jj) is not recognised, for the criteria 'between' and 'not between' only 'us' format (mm-jj-aaaa) seems to be recognised. It is up to you to make changes in Windows date format as well as in your database software ; both must be in conformity."


                Case 371 'gestisub
                    messa = "recommence data selection from beginning"

                Case 372 'gestiselectfield
                    messa = "No previous field"

                Case 373 'gestiselectfield
                    messa = "No following field"

                Case 374 'gestiselectfield
                    messa = "selection :"

                Case 375 'gestiselectfield
                    messa = "Do you want to recommence the selection"

                Case 376 'gestiselectfield, jetonclicontinue, jetonclicdernier, jetonclicfres, jetonclicsql
                    messa = "cancel has been selected, recommence the selection"

                Case 377 'gestiselectfield
                    messa = "criterium :"

                Case 378 'gestiselectfield
                    messa = "an abscissa field has been already selected for this curve"

                Case 379 'gestiselectfield
                    messa = "an ordinate field has been already selected for this curve"

                Case 380 'gestiselectfield
                    messa = "you must enter x or y, please recommence"


                Case 381 'gestiselectfield, jetonclic (02/95)
                    ' Entries 381 to 384 read as one sentence around a count. With 3 after 381 it
                    ' reads "you have made 3 selections, you may continue selection of data and
                    ' criteria ; or click on 'finselect'.".
                    messa = "you have made"

                Case 382 'gestiselectfield jetonclic
                    messa = "selections, "

                Case 383 'gestiselectfield jetonclic
                    messa = "you may continue selection of data and criteria ; "

                Case 384 'gestiselectfield  -corrige ((67))
                    '*corrige((67)) *corrige(retour ligne)
                    messa = "or click on 'finselect'."

                Case 385 'gestiselectfield
                    messa = "you may define a criterium or continue the selection,"

                Case 386 'gestiselectfield
                    messa = "following selection must be absscissae of the curve :"

                Case 387 'gestiselectfield
                    messa = "following selection must be ordinates of the curve :"

                Case 388 'gestiselectfield
                    messa = "if necessary select a field as search criterium,"

                Case 389 'gestiselectfield
                    messa = "continue data selection or click on 'finselect'"

                Case 390 'jetonclicfinselect
                    messa = "continue data selection"

                Case 391 'jetonclicsql
                    messa = "the selected field can be the search criterium"

                Case 392 'jetonclicsql
                    messa = "use the key 'criteria' or continue the selection"

                Case 393 'jetonclicsql
                    ' The only entry that passes the caller's stil to mess; every other mess call
                    ' uses a fixed style of 1, so only here does the hint follow the style
                    ' argument.
                    messa = "Is there another criterium to add ?" & mess(62, stil)


                Case 394 'jetonclicsql  déplacé en ligne 5500 (06/09/2004)
                    ' Gives in one text what entries 382 and 383 give in two, so a caller needing
                    ' the count joined to the continuation can use this single index.
                    messa = "selections, you may continue selection of data"

                Case 395 'jetonclicsql, jetonclicontinue, jetonclicdernier, jetonclicfres
                    messa = "(this limit applies to the eventually sorted table)"

                Case 396 'jetonclicontinue, jetonclicdernier
                    ' The whole message is infarb's result for the blue "(last record by default)"
                    ' hint. Entry 399 does the same for the first record, so both depend entirely
                    ' on infarb and stil.
                    messa = infarb("(last record by default)", vbBlue, stil)

                Case 397 'jetonclicontinue, jetonclicdernier
                    messa = "enter the end :"

                Case 398 'jetonclicontinue
                    ' Ends with an open parenthesis after "1 to", leaving room for the highest
                    ' record number. Entry 399 supplies the first-record default hint.
                    messa = "enter the beginning (1 to"


                Case 399 'jetonclicontinue
                    messa = infarb("(first record by default)", vbBlue, stil)

                Case 400 'jetonclicontinue
                    messa = "Is the selected field the 'ox' or 'oy' axis (enter x or y) ?"

                Case 401 'jetonclicdernier
                    messa = "The text selected is now in the clipboard, you can continue in the program 'tracer' but you will not be able to define many printing parameters so you can copy the clipboard content in a word processing program of your choice. Do you continue printing with the program 'tracer' ?"

                Case 402 'jetonclicdernier
                    messa = "information on the clipboard"

                Case 403 'jetonclicdernier
                    messa = "The text selected is always in the clipboard ; check that it can now be cleared out."

                Case 404 'alorsaidez
                    messa = "Once the assistance form displayed, you can select the text to print (with the keys Maj + arrows) and copy it in the clipboard with the command 'print'. You can also print totality or a selection of pages thanks to the 'print' dialog box."

                Case 405 'fermfic
                    messa = "Do you want to leave the program ?"

                Case 406 'fermfic
                    messa = "option taken in account"

                Case 407 'fermfic
                    messa = "you must enter a value in the dropping down list"

                Case 408 'chokgrafstyle
                    messa = "your tuning selections seem unfinished, do you want to recommence ?"

                Case 409 'chokgrafstyle
                    messa = "defective selection"

                Case 410 'chokgrafstyle
                    messa = "you have not selected a value in the dropping down list, do you want to recommence (otherwise the selected tuning will not be changed) ?"

                Case 411 'chokgrafstyle
                    ' Lists the accepted horizontal resolutions 640, 800, 1024, 1152 and 1280.
                    ' Entry 413 gives 8 to 12 as the accepted font size range.
                    messa = "there is presently no resolution choosen, please enter 640, 800, 1024, 1152 or 1280"

                Case 412 'chokgrafstyle, editrésolutnollemen
                    messa = "tuning information"

                Case 413 'chokgrafstyle
                    messa = "there is presently no policy choosen, please enter a value between 8 and 12"

                Case 414 'choixgrafstylsave
                    ' q separates the main paragraph from the closing note that tunings do not
                    ' move the axes. The text states that a value of 2 is about 1 mm vertically
                    ' and 1/2 mm horizontally on screen.
                    messa = "You are in the plotting module, you can only define one tuning in the same time than the plotting options. Positive values mean lower and righter for the position of graduation marks on axes. A value of 2 equals about 1 mm vertically and 1/2 mm horizontally in screen format and reversely in 'portrait' mode. " & q & "NB : the tunings do not move the axes."

                Case 415 'choixgrafstyle
                    messa = "You are in the tuning module, you can define one tuning and call again the module to make another tuning or correct a tuning already defined. Positive values mean lower and righter for the position of graduation marks on axes. A value of 2 equals about 1 mm vertically and 1/2 mm horizontally in screen format and reversely in 'portrait' mode. Tunings can be saved in leaving the software or after plotting."


                Case 416 'choixgrafstylsave
                    ' Entries 416 to 419 are meant to be shown in order, each followed by the
                    ' current value: 416 ends at "file = ", and 417 and 418 begin with a space and
                    ' end with " = ". Entry 419 closes the list.
                    messa = "Tunings will affect the display of following data : file = "

                Case 417 'choixgrafstylsave
                    messa = " resolution = "

                Case 418 'choixgrafstylsave
                    messa = " policy size = "

                Case 419 'choixgrafstylsave
                    messa = " (this message is only aimed to inform you about current parameters ; if they are not defined, you will be able to enter them, but if they don't match with what you want you must leave by clicking on 'cancel')."

                Case 420 'editrésolutnollemen
                    messa = "The horizontal screen resolution is not conform to standard resolutions, a restart of system may be necessary"

                Case 421 'editrésolutnollemen
                    messa = "The vertical screen resolution is not conform to standard resolutions, a restart of system may be necessary"


                Case 422 'editattrib, choixtraittype, motifcontrole
                    ' Gives 6 as the minimum thickness for the motif, the bound the text presents
                    ' to the user.
                    messa = "For this motif the thickness must be 6 or more"

                Case 423 'listefich
                    messa = "Do you want to continue with this empty file ?"

                Case 424 'edtfich
                    messa = "No general parameter has been set for this file, the necessary parameters will have to be entered in the 'édition' module. Standard values will be automatically entered in the general file. If no row has been created when clicking on 'close' or 'ok', the files are automatically deleted."

                Case 425 'verifrang
                    messa = "Are abscissae values dates ?"

                Case 426
                    messa = "parameters entry"

                Case 427
                    ' Entries 427 to 436 give one English label for each data type name, from
                    ' boolean to memo. Entry 437 ends with three spaces so a size figure stays
                    ' apart from the label.
                    messa = "boolean"

                Case 428
                    messa = "byte"

                Case 429
                    messa = "integer"

                Case 430
                    messa = "long integer"

                Case 431
                    messa = "monetary"

                Case 432
                    messa = "simple real"

                Case 433
                    messa = "double real"

                Case 434
                    messa = "date/time"

                Case 435
                    messa = "text"

                Case 436
                    messa = "memo"

                Case 437
                    messa = "size in bytes   "

                Case 438
                    messa = "record n°"

                Case 439
                    messa = "You are advised to make some preliminatory tests in order to check that there is no incompatibility between system's configuration and the database. If you use dates, the 'ansi' format is recommended (year, month, day)."

                Case 440
                    messa = "warning : data access"

                Case 441
                    messa = "choose a file type (select the matching number in the area beneath)"

                Case 442
                    messa = "(not available)"


                Case 443
                    messa = "enter your answers in the area beneath"


                Case 444
                    messa = "You will have to select a table among those listed beneath, click on 'ok' to go on"


                Case 445
                    messa = "no following tables"


                Case 446
                    messa = "number of tables"


                Case 447
                    messa = "enter the name of the table in the area beneath according to the previous list,"


                Case 448
                    messa = "(if need be click on 'cancel' to go back)."


                Case 449
                    messa = "the names of the data files will begin with :"

                Case 450
                    ' Entries 449 to 451 describe file names built from a radical plus an index
                    ' from 1 to 5, then ask to confirm or to change the radical.
                    messa = "and will finish by an index from 1 to 5"

                Case 451
                    messa = "click on 'ok' if you confirm or on 'cancel' to modify the radical of the files' names "

                Case 452
                    messa = "enter another radical for the files' names"

                Case 453
                    messa = " check the presence and the content of the '.ini' file of the software in the repertory where is Windows.ini."

                Case 454
                    messa = "data access error"

                Case 455
                    messa = "Number of records :"

                Case 456
                    'supprime un car
                    messa = "if need be, make a preliminatory sorting of the table by choosing 'sort',"

                Case 457
                    messa = "after having achieved the table sorting on an adequat field,"

                Case 458
                    messa = "begin selection of data"

                Case 459
                    messa = "continue selection of data and criteria or click on 'finselect'"


                Case 460
                    messa = "continue selection of data and criteria"

                Case 461
                    messa = "the following step may last a bit long, please wait the next request from the program"

                Case 462
                    'lundi 23/04/2001
                    messa = "date format not recognised"

                Case 463
                    'lundi 23/04/2001
                    'supprime un car
                    messa = "the program cannot convert data in dates"


                Case 464
                    'lundi 23/04/2001
                    messa = "incompatibility of dates formats"

                Case 465
                    'lundi 23/04/2001
                    messa = "Is there a shift of variable on axis 'x' ?"

                Case 466
                    'lundi 23/04/2001
                    messa = "Is there a shift of variable on axis 'y' ?"

                Case 467
                    'lundi 23/04/2001
                    messa = "this finishes the import program"

                Case 468
                    messa = "If the error is due to an incompatible release of the database software, try a previous release of your database software."

                Case 469
                    messa = "Error occured line :"


                Case 470  'saisi 3,
                    ' q separates the button's purpose from the note that x or y values are
                    ' processed by a formula the user enters.
                    messa = "This button applies the command 'retreat->intra-curve'." & q & "It is of use to process values 'x' or 'y' according to a formula that you have to enter."


                Case 471 'saisi 3 , saisi9
                    messa = "processing : "

                Case 472 'saisi3
                    messa = "available operators and functions :"

                Case 473 'saisi 3 , saisi 9
                    messa = "The 'x' or 'y' value will be transformed by successive changes of variable"


                Case 474 'saisi3 ,saisi11
                    messa = "enter 1 for operator, 2 for function"


                Case 475 'saisi3
                    messa = "formula entry"

                Case 476 'saisi3
                    ' The numbers the user types map to operators: 1 +, 2 -, 3 *, 4 /, 5 ^, 6 =.
                    ' Entry 481 numbers the functions in the same way, from 1 to 8.
                    messa = "enter 1 for +, 2 for -, 3 for *, 4 for /, 5 for ^, 6 pour ="

                Case 477 'Saisi3
                    messa = "Is the operation with a constant ?"

                Case 478 'saisi3,
                    messa = "Enter the constant of the operation"

                Case 479 'saisi3
                    messa = "The value zero cannot serve as divisor, please recommence"

                Case 480 'saisi3
                    messa = "formula error"

                Case 481 'saisi3
                    ' Eight numbered choices. For example, typing 5 selects Log() and 8 selects
                    ' id().
                    messa = "enter 1 for sin(), 2 for cos(), 3 for tan(), 4 for abs(), 5 for Log(), 6 for Exp(), 7 for atn(), 8 for id()"


                Case 482 'Saisi3
                    messa = "Is there other transformations to make ?"


                Case 483 ' saisi3
                    messa = "Do you confirm the following transformation formula : "

                Case 484 ' saisi3
                    messa = "formula"

                Case 485 'Saisi3
                    messa = "an undefined value is replaced by, number : "


                Case 486 'Saisi 3
                    messa = "operation interrupted by user at number : "

                Case 487 'saisi3
                    messa = "Processing of ordinates completed"


                Case 488 'source'excel
                    ' The padding spaces around the first sentence are part of the literal, and q
                    ' splits it from the hint about the drive, directory and file lists.
                    messa = "            enter the name of the source file         " & q & "You can either use the lists : drives, directories, files either the file window"

                Case 489 'source excel lotus excel2 lotus1 ctxt sourcelotus1
                    ' Sets out the column order a source sheet must have: record number,
                    ' abscissae, ordinates, curve number, point number. Chr(179) and Chr(180)
                    ' bracket the middle part of the text.
                    messa = "Double entries tables aren't compatible with this program," & Chr(179) & "the format of the source file must be : n° record; abscissae; ordinates; n° curve ; n° point. Dates must be converted in values. There must not be empty columns neither before the 1° nor between the columns," & Chr(180) & "empty cells must receive a zero, decimal delimiter in your source application must be compatible with the format recognised by the program (according to system's parameters)."


                Case 490 'Source excel etc
                    messa = "You have not selected the source application"

                Case 491 'ctxresol LNC
                    messa = "lack of data"

                Case 492 'ctxresol LNC
                    messa = "enter the prefix of your source application's executable file : 'ex. : excel'"

                Case 493 'ctxresol LNC
                    messa = "source application"

                Case 494 'ctxresol LNC
                    ' Tells the user to end the path with a backslash. Entry 492 asks for the
                    ' executable's prefix.
                    messa = "enter the 'path' of the executable file of the source application (finish by '\')"

                Case 495 'ctxresol LNC
                    messa = "path"


                Case 496 'read a file
                    messa = "the data number of curves, number of points by curve have been entered, do you want to keep these data ?"

                Case 497 'read a file
                    messa = "entry of curve parameters"

                Case 498 'read a file
                    ' Names the fallback format used when the application is not recognised, and
                    ' says it is used with reservations.
                    messa = "application not recognised, 'excel' format will be used with reservations"


                Case 499 'read a file
                    messa = "You must select a file name. Choose 'OK' to recommence or 'cancel' to go back to beginning"

                Case 500 'read a file
                    messa = "Do you really want to invoque an empty file ?"


                Case 501 'read a file
                    messa = "Do you want to go to source application for checking or modifying"

                Case 502 'informespéprodeb
                    messa = "source application is opened"

                Case 503 'inform
                    messa = "Operate manually source application after having activated it"

                Case 504 'inform
                    messa = "Is source application ready ? "

                Case 505 'Lecturespf6 pdialk lecturespfb lecturespfd pdcxsq1fn
                    ' Names three spreadsheet file extensions: a form number is asked for two of
                    ' them and a form name for the third.
                    messa = "enter the form number of the .wk3 or .123 file or the form name of the .sxc file "

                Case 506 'lecturespf6
                    messa = "source data"

                Case 507 'lecturespf6
                    messa = "invalid entry, the value must be a letter of the latin alphabet"

                Case 508 'lecturespf6
                    messa = "enter the line number of the beginning of the linked area (line number in worksheet)"


                Case 509 'lecturespf6
                    messa = "enter the line number of the end of the linked area (line number in worksheet)"


                Case 510 'lecturespf6
                    ' Rejects an end not greater than the beginning, so for example a beginning of
                    ' 10 with an end of 5, or of 10 with 10, leads to this text.
                    messa = "end value must be greater than beginning value, please recommence"

                Case 511 'lecturespfd, leturespfa
                    messa = "following processings may lead to loss of data, a saving of the files is going to be done "


                Case 512 'lecturespfb
                    messa = "original file saving"

                ' Asks whether the linked areas in source and target sit at the same position.
                ' Chr(179) and Chr(180) bracket the warning that a wrong answer corrupts the data
                ' file.
                Case 513 'lecturespfd
                    'modif.2.1.a(67)
                    messa = "position of the linked area in source file and in target file are they identical ? (previous data in target are substituted)." & Chr(179) & "If data in the spreadsheet table don't begin at first line the answer is probably no. The data file will be certainly corrupted in case of false answer." & Chr(180)


                Case 514 'lecturespfd1
                    messa = "source file's data"

                Case 515 'lecturespfd1
                    messa = "target file's data"

                Case 516 'lecturespfd1
                    messa = "target data"

                Case 517 'lecturespfe
                    ' Entries 517 and 518 wrap a field name. 517 ends with a space and 518 opens
                    ' with one, so the name stands apart on both sides, for example "source field
                    ' B cannot be read by the program, ...".
                    messa = "source field "


                Case 518 'lecturespfe
                    messa = " cannot be read by the program, do you want to operate on source ('ok'), or exit ('cancel') ?"


                Case 519 'lecturespfe
                    messa = "Is the source corrected ?"

                Case 520 'lecturespf6
                    messa = "source application checking"

                Case 521 'lecturefilf
                    messa = "enter the number of curves of the new file "


                ' States no as the default answer in plain text, without the infarb coloring used
                ' by entries 62 and 63.
                Case 522 'lecturefilf
                    'modif le 09/10/2002 *modif.1.3.0b
                    messa = "(default answer is no)"


                Case 523 'lecturefilf
                    'modif le 09/10/2002 *modif.1.3.0b
                    messa = "Necessary parameters to get a graph are entered automatically by the program and it will be possible to edit them with the 'édition' module"

                Case 524 'lecturefilf
                    messa = "SOURCE APLLICATION CLOSED OR REDUCED ; the program will attempt to load the source file once the source application launched, (in case of failure open the source file manually)."

                Case 525 'lecturefilf
                    messa = "source not ready"

                Case 526 'lecturea
                    messa = "Do you want to recommence ('ok') or go back to start ('cancel')"

                Case 527 'lecturesource
                    'supprime un car.
                    messa = "link impossible, if you use a non-recognised application, the error is probably due to the cells addresses. Contact your supllier. Return to beginning."


                Case 528 'lecturesource
                    messa = "File name error, new attempt ('ok') or return to beginning ('cancel')"

                Case 529 'lecturesource
                    messa = "source application s' path error, new attempt ('ok') or return to beginning ('cancel')"


                Case 530 'lecturefilg
                    messa = "unexpected error of the program : "

                Case 531 'lecturefilg
                    messa = "source application is going to be closed, proceed to saving if necessary"

                Case 532 'lecturefilg
                    messa = "Has saving be made (answer yes if you don't want to keep changes in source application) ?"

                Case 533 'anasigni
                    messa = "admitted error rate"

                Case 534 'anasigni
                    messa = "at the error level of : 5 % in the function y=ax+b"

                Case 535 'anasigni
                    messa = "minimal value of 'a':"

                Case 536 'anasigni
                    messa = "central value of 'a' :"

                Case 537 'anasigni
                    messa = "maximal value of 'a' :"

                Case 538 'anasigni
                    messa = "signification of coefficient 'a' : 'T='  :"

                Case 539 'anasigni
                    messa = "T must be compared to 't' :"

                Case 540 'anasigni
                    ' Entries 538 to 544 describe the test for 'a': the sample value T is compared
                    ' with the table value t, and 'a' is significant when T > t. For example,
                    ' T=3.1 against t=2.0 gives significant and T=1.5 does not. Entry 542 covers
                    ' the case where the test cannot be made.
                    messa = "If the sample value 'T' is > 't' :"

                Case 541 'anasigni
                    messa = "coefficient 'a' can be considered significative"

                Case 542 'anasigni
                    messa = "signification test for 'a' impossible"

                Case 543 'anasigni
                    messa = "The value of coefficient 'a' printed above can be considered significant"

                Case 544 'anasigni
                    messa = "The value of coefficient 'a' cannot be considered significant"


                Case 545 'anasigni
                    messa = "minimal value of 'b' :"

                Case 546 'anasigni
                    messa = "central value of 'b' :"

                Case 547 'anasigni
                    messa = "maximal value of 'b' :"

                Case 548 'anasigni
                    messa = "constant term 'b' signification :"

                Case 549 'anasigni
                    ' The 'undefined' version of entry 548's heading for 'b'. Entries 550 to 555
                    ' follow the same T against t comparison as for 'a'.
                    messa = "constant term 'b' signification : undefined"


                Case 550 'anasigni
                    messa = "must be compared to 't' :"

                Case 551 'anasigni
                    messa = "if sample value 'T' > 't' "

                Case 552 'anasigni
                    messa = "constant 'b' is significant otherwise it can be considered as null"


                Case 553 'anasigni
                    messa = "Signification test of constant 'b' impossible"

                Case 554 'anasigni
                    messa = "The value of coefficient 'b' printed above can be considered significant"

                Case 555 'anasigni
                    messa = "The value of coefficient 'b' cannot be considered significant"

                Case 556 'anasigni proan
                    messa = "minimal variance of incertitude factor :"

                Case 557 'anasigni proan
                    messa = "maximal variance of incertitude factor :"


                Case 558 'anasigni proan proanfin
                    messa = "value ;"

                Case 559 'proan proanfin
                    messa = "datum x for forecast : ?"

                Case 560 'anasigni proan
                    messa = "evaluated value :"

                Case 561 'anasigni proan
                    messa = "ponctual forecast :"

                Case 562 'anasigni proan
                    messa = "minimal value :"

                Case 563 'anasigni proan
                    messa = "maximal value :"

                Case 564 'anasigni proan
                    messa = "amplitude :"

                Case 565 'anasigni proan PRASFIN et 5000
                    messa = "interval of statistical expectancy :"


                Case 566 'prasted proted
                    messa = "datum x tested : ?"

                Case 567 'prasted proted
                    messa = "datum y tested : ?"


                Case 568 'prasted proted
                    ' Entry 568 ends with a space and 569 or 570 opens with two, so the tested
                    ' pair sits between them. The two endings differ only in "doesn't match"
                    ' versus "matches".
                    messa = "The couple "

                Case 569 'prasted proted
                    messa = "  at an error level of 5 % doesn't match with the studied series"

                Case 570 'prasted proted
                    messa = "  at an error level of 5 % matches with the studied series"


                Case 571 'prasted proted
                    messa = "number of points too small for this curve"

                Case 572 'ftenddd
                    messa = "do you want to select another file ?"


                Case 573 'ftenddd
                    messa = "file selection"

                Case 574 'ftenddd
                    ' Gives 3 as the minimum number of values. Entry 571 is the text for curves
                    ' with too few points.
                    messa = "Number of values (minimum :3):"


                Case 575 'ftenddd
                    messa = "value index"


                Case 576 'ftendfi1
                    messa = "SCATTER OF POINTS"

                Case 577 'ftendfi1
                    messa = "curve"

                Case 578 'ftendfi1
                    ' Entries 578 and 579 label the two coefficients of ax+b. Entry 580 labels the
                    ' correlation coefficient, and 581 is shown when it is 0 or undefined.
                    messa = "a: (in ax+b) "


                Case 579 'ftendfi1
                    messa = "b: (in ax+b) "

                Case 580 'ftendfi1
                    messa = "correlation coefficient :"


                Case 581 'ftendfi1
                    messa = "0 or undefined"

                Case 582 'ftendff
                    messa = "there are still other curves, do you confirm the end of the module ?"

                ' Same text as entry 350. With entry 584 after a file name, the current value of
                ' statpath is placed inside the sentence when this function runs, so a later
                ' change of statpath shows only in later calls.
                Case 583 'chargtestabl lecsessigi
                    'modif leséssion 08/10/02
                    messa = "the file "


                Case 584 'chargtestabl
                    ' statpath is joined in with &, so its value at call time appears between
                    ' "repertory : " and " , do you want". Under Option Strict Off a non-string
                    ' value would be converted to text.
                    messa = " is not present in repertory : " & statpath & " , do you want to give up ('cancel') or search in another place (ok)?"

                Case 585 'photomod
                    messa = "statistical tables of Student, Fisher and ki2 depends on the size of series analysed and have a fixed limit set at their creation. You may limit the size of the tables to load by fixing dimension in accordance with the number of data, but if the size of these tables is too small an overflow will happen. In that case you would have to recreate the tables with greater sizes by using the utilitaries supplied for that purpose."


                Case 586 'photomod
                    ' Entries 586 and 590 both end with ": " for a size to follow. The first
                    ' covers Student, ki2 and the Fisher denominator for fewer than 100 data, and
                    ' the second the Fisher numerator for fewer than 100 classes.
                    messa = "size for Student, ki2 and denominator of Fisher (accept standard value if the number of analysed data < 100) (if the maximum size, hereafter, according to selected files is too small select 'cancel' : "


                Case 587 'photomod
                    messa = "liberty degrees"

                Case 588 'photomod
                    messa = "you must reenter the datum ('ok') or confirm your cancel ('annul') ?"


                Case 589 'photomod
                    ' The accepted range is 0 to 1000. For example, 1500 or -1 would lead to this
                    ' text, while 100 would not.
                    messa = "invalid entry, must be between 0 and 1000, please recommence"

                Case 590 'photomod
                    messa = "size for numerator of Fisher (accept standard value if number of classes <100 ) (if the maximum size, hereafter, according to selected files is too small select 'cancel' : "


                Case 591 'photomod
                    messa = "An unpredicted error has happened :"


                Case 592 'photomod
                    messa = ". The error above has occured during reading the statistical tables, this may affect some results provided by the statistical modules, do you want to continue ?"


                Case 593 'regpoly
                    'corrige en oct2002
                    messa = "This module is of use to determine a linear relation between two discrete variables (or qualitative variables) taking into account the associated quantities  : example criteria pound and size of the pupils in a classroom, these criteria being identified by intervals ; you will have firstly to enter the number of intervals, mean values of these intervals and the quantities observed in the sample"

                Case 594 'regpoly
                    messa = "Do you want to use an existing data file (files read by this module are of 'root.lin' or 'root.xy' type) ?"


                Case 595 'regpoly
                    messa = "the selected file is empty, do you want to delete it ?"

                Case 596 'regpoly
                    messa = "empty file"

                Case 597 'regpoly 'anaprepa
                    messa = "This file doesn't contain the seeked values, please select another file"

                Case 598 'regpoly 'regyzed
                    messa = "Number of values x :"

                Case 599 'regpoly 'regyzed'anaprepa
                    ' This is the highest index answered here. The next index, 600, goes to
                    ' messa1.
                    messa = "Entry of criteria"


            End Select
        Else
            ' Every index of 600 or more is handed to messa1 with the same stil, and its result is
            ' returned unchanged. For example, messa(600) and messa(600, 2) both take their text
            ' from messa1, and nothing in this function adds to or trims it.
            messa = messa1(ind, stil)
        End If

    End Function
End Module
