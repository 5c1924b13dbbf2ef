Imports VB = Microsoft.VisualBasic

Imports System.IO
Imports System.Collections.Generic
Imports VB2 = Microsoft.VisualBasic.Compatibility.VB6


Partial Module MESSAGIZ
    ''' <summary>
    ''' Returns the message text for a code. Defined codes are 1300 to 1396, 1400 to 1484, 1501 and
    ''' 1502; any other code gives an empty string. stil is used only by codes 1305 and 1320, which
    ''' pass it on to mess.
    ''' </summary>
    Function messa2(ByVal ind As Short, Optional ByVal stil As Short = 0) As String
        ' Starting from "" is what makes an unknown code return an empty string rather than
        ' Nothing.
        Dim mess3 As String = ""
        ' Matching is on the exact Short value of ind, and each case does nothing but assign
        ' mess3. The only other work happens in the calls that codes 1305 and 1320 make. There is
        ' no Case Else, so a code that matches no case keeps the starting "". That covers negative
        ' values, zero and the gaps between ranges. Because ind is a Short, a caller converting a
        ' value above 32,767 into it fails at that conversion, before this Select runs.
        Select Case ind
            Case 1300
                ' Codes 1300 and 1301 end with " : ", so any text a caller appends reads as the
                ' detail of the message, for example "Some data in the file are not used  : "
                ' followed by a name. The double space before the colon is part of the literal and
                ' comes back unchanged.
                mess3 = "Some data in the file are not used  : "
            Case 1301
                mess3 = "There are not enough data in the file : "
            Case 1302
                ' This long text is one literal with no q joins, so it always comes back as a
                ' single piece, however long it is.
                mess3 = "One/several line(s) from the link data file is/are invalid  : in case of a file with sections, it may be inconsistency in data (line information has priority but invalidates subsequent section information, this can lead to deny the next lines without line information)"
            Case 1303
                ' The trailing space after the full stop stays in the result, so anything
                ' concatenated after it is already separated by one space.
                mess3 = "The selection of the file has failed. "
            Case 1304
                ' Like the other texts ending in " : ", this one is only a prefix, and on its own
                ' it names no form.
                mess3 = "Form does not exist : "
            Case 1305
                ' This text starts with a space because it is meant to follow a count. q is placed
                ' between the two sentences, and the tail comes from mess(62, stil).
                mess3 = " link lines found." & q & "Youcan define layers based on percentage values : (yes/no)" & mess(62, stil)
            Case 1306
                mess3 = "Enter the relation with these following operators '>,<,=,<=,>=' and the optional keywords 'and','or'"
            Case 1307
                ' The text ends with a space after "value", and nothing here trims it.
                mess3 = "Failed to parse the relation : a equal/inequal sign must be associated with a value "
            Case 1308
                mess3 = "Separation in layers of the set featuring : "
            Case 1309
                mess3 = "The data file sparks an error 'out of memory'  : it might have been written with an upgraded version of the software."
            Case 1310
                ' This prompt names three answers (yes, no, abandon), while 1315 asks a plain
                ' question. The function only supplies wording and neither reads nor checks any
                ' answer.
                mess3 = "Do you confirm ? (yes/no/abandon)"
            Case 1311
                mess3 = "Changes in the data file have been made but cannot be saved due to an access error : please solve this problem before launching saving again"
            Case 1312
                mess3 = "Write access to the data file being refused no corrective action is available"
            Case 1313
                ' The "from USD to EUR" example is part of the text. No currency code is checked
                ' or parsed here.
                mess3 = "Please input the currencies' codes after the areas from and to : eg : from USD to EUR"
            Case 1314
                mess3 = "Your currencies to be converted are not recognised : please input the codes again"
            Case 1315
                mess3 = "Do you want to get the list of available currencies ?"
            Case 1316
                mess3 = "The maximum number of currencies is overstepped"
            Case 1317
                mess3 = "Request parameter(s) is/are lacking, do you want to input it/them again ?"
            Case 1318
                mess3 = "At least one of the currencies' codes is no more in use, please input the codes again"
            Case 1319
                mess3 = "At least one of the currencies' codes is unknown, please input the codes again"
            Case 1320
                ' The closing note comes from mess(1322, stil), with stil passed through
                ' unchanged. Code 1322 in this function also returns that note on its own.
                mess3 = "link lines found." & q & "You can define layers in accordance to percentage values (1), or to line attributes (2), (no layers =0) : (1/2/0)" & mess(1322, stil)
            Case 1321
                mess3 = "There are too many attributes in link data, they cannot be used as layers for the CAD script"
            Case 1322
                mess3 = "'0' by default"
            Case 1323
                mess3 = "Please start the program again"
            Case 1324
                mess3 = "The installed files for IIax-Tracer are not of compatible updates, please check this problem"
            Case 1325
                mess3 = "Installation issue"
            Case 1326
                mess3 = "This module can be used to define a set of points (curve) from 2 existing sets of points (curves). The file must have 2 curves with identical abscissae."
            Case 1327
                mess3 = "This file has 2 curves but the condition on abscissae is not met."
            Case 1328
                mess3 = "The file does not meet the condition on the number of curves"
            Case 1329
                mess3 = "A new curve will be added having same abscissae and as  ordonninates the résult of the operation on the ordinates of the 2 previous curves"
            Case 1330
                mess3 = "The curves do not meet the condition on same number of points within the curves"
            Case 1331
                ' The five operators are numbered in the text in the order +, -, *, /, ^ as
                ' choices 1 to 5. The numbering exists only as wording in this string.
                mess3 = "entrez 1 pour +, 2 pour -, 3 pour *, 4 pour /, 5 pour ^"
            Case 1332
                mess3 = "The file was not locked"
            Case 1333
                mess3 = "One or more other users may be using this file : temporary files are let in the working directory "
            Case 1334
                ' The 20-character maximum and the timestamp default are only wording. This
                ' function enforces neither.
                mess3 = "Please input a name (20 char. maximum) to the list of parameters, (by default : timestamp)"
            Case 1335
                mess3 = "Maximum number of digits : "
            Case 1336
                ' The parentheses around the literal only group the expression, so the returned
                ' text is exactly the literal.
                mess3 = ("Would you please input the Excel version : before 95 (95-),95,97,2000,2002, after 2002 (2002+)")
            Case 1337
                mess3 = "Is the first row the name of the columns ? "
            Case 1338
                mess3 = "Further elements for Excel"
            Case 1339
                mess3 = "Please select fields or close"
            Case 1340
                mess3 = "Evaluation of criteriae : unexpected error"
            Case 1341
                mess3 = "Your printer does not allow bitmaps of size above 64Kb"
            Case 1342
                mess3 = "File currently in process of data insertion : "
            Case 1343
                mess3 = "Ultimate point (abscissae) : "
            Case 1344
                mess3 = "Acces to performance recording is unavailable"
            Case 1345
                mess3 = "Some maximum or minimum limits have been exceeded ; number of points for abscissae & ordinates respectively : "
            Case 1346
                ' The text stops after "(overcrossing factor :  " with two trailing spaces and no
                ' closing parenthesis, so a value appended by the caller lands right after the
                ' spaces.
                mess3 = "Following a prior estimate the maximum range limits of numbers will be overcrossed. You should either lower the number of points or the constant module (overcrossing factor :  "
            Case 1347
                ' The result is built at call time as the first sentence, then q, then "Do you
                ' want to continue ?". The answer letters o/y, annul and n are only part of the
                ' wording.
                mess3 = "You may either go on in spite of this warning (o/y), or go back to beginning (annul), or define another constant (n)." & q & "Do you want to continue ?"
            Case 1348
                mess3 = "Two bounds have already be recorded; choose (1) for redefining the lower bound or (2) for the upper bound"
            Case 1349
                mess3 = "Curve filtering"
            Case 1350
                mess3 = "We are looking for a linear relation between 2 variables (explicated : y and explicative : x) so that  y=ax+b"
            Case 1351
                mess3 = "Values of criteriae : "
            Case 1352
                mess3 = "Quantities according to criteriae (double entries data) : "
            Case 1353
                ' Here q is placed before "indexes", so the prompt comes back in two pieces. The
                ' 'x-y' pattern it describes is not parsed by this function.
                mess3 = "enter : x + (dim x* y) or " & q & "indexes (base 1) x,y in this pattern : 'x-y'"
            Case 1354
                mess3 = "After your filtering selections there is quasi no data to plot any more. Do you want to make anothe selection ?"
            Case 1355
                mess3 = "The bmp/bmc file could not be translated into bmc/bmp file"
            Case 1356
                mess3 = "Only one 'and/or' is accepted in the condition line"
            Case 1357
                mess3 = "Cancellation process"
            Case 1358
                mess3 = "Parameters of the bellows program"
            Case 1359
                mess3 = "Focale :"
            Case 1360
                mess3 = "Extension coefficient :"
            Case 1361
                mess3 = "Number of folds (summits):"
            Case 1362
                mess3 = "Width of front body :"
            Case 1363
                mess3 = "Width of rear body :"
            Case 1364
                mess3 = "Height of rear body :"
            Case 1365
                mess3 = "Inter-sides spacing"
            Case 1366
                mess3 = "Inter-ribs width"
            Case 1367
                mess3 = "Do you want to restart at the previous stage ?"
            Case 1368
                mess3 = "Which curves will have their data used as operands : "
            Case 1369
                mess3 = "according to this format : "
            Case 1370
                mess3 = "Inter-curves processing"
            Case 1371
                mess3 = "no other processing (0), on the same curve (1), on another curve (2)"
            Case 1372
                mess3 = "Do you want to create a new curve (1) or apply the processing on the second curve(2) ?"
            Case 1373
                mess3 = "the operation :  operande1 operator operande2 will be applied"
            Case 1374
                mess3 = "Which curve will be replaced with the new ordinates values ?"
            Case 1375
                mess3 = "an error in the printing properties has occured, do you want to proceed ?"
            Case 1376
                mess3 = "The file seems to have a gcode format and can be parsed as such, yes/no ? "
            Case 1377
                mess3 = "No useful data have been found."
            Case 1378
                ' The mapping of choices 1 to 5 onto 1000, 500, 250, 100 and 50 exists only inside
                ' this text. No value is derived from it here.
                mess3 = "scale ratio for the logarithm option : (1 =1000; 2 =500; 3 =250; 4=100; 5=50)"
            Case 1379
                mess3 = "Environment : logarithm scale ratio"
            Case 1380
                mess3 = "What is the locale country : France (f), England (a), USA (u) ?"
            Case 1381
                mess3 = "Environment : language"
            Case 1382
                mess3 = "Operation canceled by user"
            Case 1383
                mess3 = "The curve and point numbers in the updated data file are apparently false : please run the detection module to remedy to that."
            Case 1384
                mess3 = "Some values are not valid due to too long time ellapsed while linking the data"
            Case 1385
                mess3 = "impossible to initialize the DDE link"
            Case 1386
                mess3 = "Connection error. The source application may be closed. Do you want the program to launch the source application ?"
            Case 1387
                ' The two sentences are joined by q, so the result is "end of listing upon the
                ' files parameters.", then q, then the sentence about the text file.
                mess3 = "end of listing upon the files parameters." & q & "A text file listing all the files was created/updated in the listed directory."
            Case 1388
                mess3 = "listing of : "
            Case 1389
                mess3 = "Please select the target directory." & q & "You must possibly select a file in this directory, all 'xy' files in the directory will be not recursively listed."
            Case 1390
                mess3 = "listing of x,y values according to criteriae"
            Case 1391
                mess3 = "listing of values and parameters"
            Case 1392
                mess3 = "listing of coordinates"
            Case 1393
                mess3 = "Folder selection"
            Case 1394
                ' q is used three times, so the result has four pieces in order: "Error in",
                ' "defining printing settings or", "printing to file or printer not accessible
                ' or", "call to graphical methods".
                mess3 = "Error in" & q & "defining printing settings or" & q & "printing to file or printer not accessible or" & q & "call to graphical methods"
            Case 1395
                ' The path is read at call time from the current user's local application data
                ' folder, so the text differs between users.
                mess3 = "Personal Data Folder : " & System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData)
            Case 1396
                mess3 = "one or several files were not found/copied"


            ' Codes 1397 to 1399 have no case and come back as an empty string.
            Case 1400
                ' The default of 0 meaning no edges is only stated in the text. The value itself
                ' is applied wherever the answer is read.
                mess3 = "You may add an edge by input of a width (by default 0 = no edges)"
            Case 1401
                mess3 = "The number of curves seems odd : please check the xy file."
            Case 1402
                ' The tolerance is appended as a Single and turned into text on each call, so its
                ' decimal separator follows the current culture (for example 0.0001 or 0,0001).
                mess3 = "Some main curves are found in wrong position : they must be before all secondary curves or be identified by tags (see integrated help)." & q & "Please check that there are no identical points with coordinates differing by more than : " & 0.0001F
            Case 1403
                mess3 = "Precision limit (this value should be very samll) : "
            Case 1404
                mess3 = "width half extra width on x : "
            Case 1405
                mess3 = "width half extra width on y : "
            Case 1406
                mess3 = "length center section top/bottom : "
            Case 1407
                mess3 = "length center section side L/R : "
            Case 1408
                mess3 = "uniform corner length : "
            Case 1409
                mess3 = "End of program for calculating bellows"
            Case 1410
                mess3 = "alpha angle (radians) side L/R"
            Case 1411
                mess3 = "alpha angle (radians) top/bottom"
            Case 1412
                mess3 = "End of program points->equation general case"
            Case 1413
                mess3 = "The coordinates text file has been created and its path is : "
            Case 1414
                mess3 = "Please use the program 'points->equation bellows case' to get the qcad script and the xy file. Click on  'ok'"
            Case 1415
                mess3 = "Open the coordinates output file, please, of extension 'txt'. Click on 'ok'."
            Case 1416
                mess3 = "BELLOWS' FIGURES : "
            Case 1417
                mess3 = "LINES' DETAILS : "
            Case 1418
                mess3 = "length of line minus corner length : "
            Case 1419
                mess3 = "Please enter a description text for these  "
            Case 1420
                mess3 = "coordinates of points in line : "
            Case 1421
                mess3 = "length of line vs width of front/rear frame : "
            Case 1422
                mess3 = "Section length at center top/bottom"
            Case 1423
                mess3 = "Section length at center  left/right"
            Case 1424
                mess3 = "extra length on top/botton section"
            Case 1425
                mess3 = "extra length on left/right section"
            Case 1426
                mess3 = "discrepency in corner lengths : "
            Case 1427
                mess3 = "Frame 1 : lens level"
            Case 1428
                mess3 = "Frame 2 : total length"
            Case 1429
                mess3 = "at frame position : "
            Case 1430
                mess3 = "upon total length : "
            Case 1431
                mess3 = "Discrepency in the number of lines in layers : "
            Case 1432
                ' The unit limits mm=20, cm=2 and inch=1 are plain text here, and no conversion is
                ' done by this function.
                mess3 = "Limits according to units : mm=20 ; cm=2 ; inch/pouce=1"
            Case 1433
                mess3 = "The form model is not a match with the link model : choose another link file"
            Case 1434
                mess3 = "It seems that the file is not of expected pct type."
            Case 1435
                mess3 = "It seems that the file is not of expected lines type."
            Case 1436
                mess3 = "The form model is not a match with the link model : the parameter 'shape' must be identical "
            Case 1437
                ' The text ends with an opening single quote, so option names appended by a caller
                ' follow it directly with no space.
                mess3 = "You  must decide for a shape of ribs : the options are : '"
            Case 1438
                mess3 = "Nota : in cut-off modus the first two values are null, in shaped modus the second value is null, the two others are not null and identical."
            Case 1439
                mess3 = "Shape of ribs not yet defined"
            Case 1440
                mess3 = "Error in pct file header"
            Case 1441
                mess3 = "Error in lines file header"
            Case 1442
                ' This text starts with " : " and has no subject, so it reads as a tail. For
                ' example, 1440 followed by 1442 gives "Error in pct file header : default values
                ' can be tried or parsing will stop."
                mess3 = " : default values can be tried or parsing will stop."
            Case 1443
                mess3 = "Several folders hold contents about drawings"
            Case 1444
                mess3 = "This operation wil reset some of the stored working directories"
            Case 1445
                ' The "_v3" suffix is only described here. No file name is changed by this
                ' function.
                mess3 = "_v3 is added as suffix the file name is modified automatically "
            Case 1446
                mess3 = "A xy file with the wanted name already exists, please give in another target directory."
            Case 1447
                mess3 = "The curve number is above the number of curves ; you may review the data sheet and cancel the operation or else the maximum number will be used as curve number. In any case the xy file can be made consistent with the commands of the update menu."
            Case 1448
                mess3 = "The point number is above the number of points for the curve ; you may review the data sheet and cancel or else launch the detection module afterward to check the point numbers in the xy file"
            Case 1449
                mess3 = "Error while setting the DDE linking, close the  source App and/or the calling programm and try again."
            Case 1450
                mess3 = "Printer error : select another default printer"
            Case 1451
                mess3 = "The statistical data are summoned in the file : "
            Case 1452
                ' This text ends with "and ", and 1453 starts with a space, so a number between
                ' them reads cleanly. For example, 1452, then "6", then 1453 gives "Input the
                ' value of the Student table for 95 % and 6 liberty degrees".
                mess3 = "Input the value of the Student table for 95 % and "
            Case 1453
                mess3 = " liberty degrees"
            Case 1454
                mess3 = "Signification test at 95%"
            Case 1455
                ' This pairs with 1456 in the same way. 1455, then "30", then 1456 gives "Input
                ' the value of the Fisher table for 95 % and 30 at denominator and 1 at
                ' numerator".
                mess3 = "Input the value of the Fisher table for 95 % and "
            Case 1456
                mess3 = " at denominator and 1 at numerator"
            Case 1457
                mess3 = "Input the following values of the Fisher table at 95% : "
            Case 1458
                mess3 = "Numerator : "
            Case 1459
                mess3 = "Denominator : "
            Case 1460
                mess3 = "Input S for Student, K for kie2, F for fisher followed by the liberty degree(s) between brakets"
            Case 1461
                mess3 = "Example F(6,30) for Fisher 95% 6 ld at numerator and 30 ld at denominator, S(6) for Student 95% 6 ld, K(5) for Kie2 95% 5 ld."
            Case 1462
                mess3 = "Statistic table not recognised"
            Case 1463
                mess3 = "Liberty degrees not found (they must be between brackets and separated for Fisher by a comma without spaces)"
            Case 1464
                mess3 = "Value found for the following request "
            Case 1465
                mess3 = "Do you want to search for another value ?"
            Case 1466
                ' The text ends with ": " so that a file number appended by the caller follows
                ' after one space.
                mess3 = "Write access impossible for the file number : "
            Case 1467
                mess3 = "Do you want to retry ?"
            Case 1468
                ' Codes 1468 and 1469 start with a space and are the singular and plural forms of
                ' one question, so they read only after preceding text such as a value or a list.
                mess3 = " is it big enough ?"
            Case 1469
                mess3 = " are they big enough ?"
            Case 1470
                mess3 = "The class repartition is also visible in : "
            Case 1471
                mess3 = "Error : all classes are empty"
            Case 1472
                mess3 = "The server application ientified by the data file is as follows :"
            Case 1473
                mess3 = "DDE  server Application"
            Case 1474
                mess3 = "The form option of the ribs is undefined : the default option 'cut-off' is taken." & q & "Please note that if the model of bellows is 'overlap'  there are no ribs."
            Case 1475
                mess3 = "You have not read access on the source directory"
            Case 1476
                ' Both folder paths are resolved on each call. The shared one is machine-wide, and
                ' the local one belongs to the current user.
                mess3 = "The content of the application directory in : " & System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData) & "must be copied in your local application data : " & System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData)
            Case 1477
                mess3 = "Some user files are lacking, please use the command that make up for this (tool menu>environment>personal data restoring"
            Case 1478
                mess3 = "Some files are lacking, you should reinstall the program"
            Case 1479
                ' The leading space lets a count be put in front of it. For example, "3" followed
                ' by this text reads "3 files were restored".
                mess3 = " files were restored"
            Case 1480
                mess3 = "standart user files are not available"
            Case 1481
                mess3 = "demonstation files are not available"
            Case 1482
                mess3 = "statistic tables are not available"
            Case 1483
                mess3 = "incorrect file name in : "
            Case 1484
                mess3 = "An overflow has occured : a user input is incorrect"
            Case 1501, 1502
                ' Both codes share one text and append the code itself, for example "an error
                ' condition was met : 1502".
                mess3 = "an error condition was met : " & ind
        End Select
        ' mess3 is returned without trimming, so the leading and trailing spaces of fragment texts
        ' such as 1305, 1442, 1453 and 1479 reach the caller unchanged.
        Return mess3
    End Function

    ''' <summary>
    ''' Returns a copy of the text holding only the characters for which ascp gives a non-zero
    ''' value, then trimmed. stori is passed ByRef but never assigned here, so the caller's string
    ''' is left as it was.
    ''' </summary>
    Function fillchar(ByRef stori As String) As String
        ' The function name serves as the accumulator. Starting it at "" means an empty stori, or
        ' a Nothing one (for which Len gives 0 and the loop never runs), returns "" rather than
        ' Nothing.
        fillchar = ""
        ' carak holds the current character as a one-character String, which is the form in which
        ' it is passed to ascp and appended below.
        Dim carak As String

        ' The loop counter is a Short, so a text longer than 32,767 characters overflows when the
        ' limit is converted. Mid counts from 1, hence the range 1 to Len.
        For j As Short = 1 To Len(stori)
            ' Mid with length 1 takes the character at 1-based position j. Since j never exceeds
            ' Len(stori), it always gets exactly one character. For "ab", j=1 gives "a" and j=2
            ' gives "b".
            carak = Mid(stori, j, 1)
            ' Only whether the value is zero matters below. For example, if ascp returned 0 for
            ' the middle character of "a#b" alone, the loop would build "ab".
            Dim ascii1 As Integer = ascp(carak)
            ' A character is dropped only when ascp returns exactly 0. Every other value keeps it,
            ' and kept characters stay in their original order.
            If ascii1 <> 0 Then
                ' Each kept character is appended with &, which forms a new string each time, so
                ' the result grows one character per kept input character in input order.
                fillchar = fillchar & carak
            End If
        Next

        ' Trim runs after the filtering, so a space that ends up at either end once its
        ' neighbouring characters were dropped is removed too. An empty input, or one where every
        ' character is dropped, returns "".
        fillchar = Trim(fillchar)

    End Function
    ''' <summary>
    ''' Closes Feuille3 first and only then calls displayz.drz_load(3, 0). The arguments are passed
    ''' as they stand.
    ''' </summary>
    Sub udrzload()

        ' Both calls run on every call with no condition. If Close throws, the exception leaves
        ' the Sub and drz_load is not reached.
        Feuille3.Close()
        ' The arguments 3 and 0 are fixed, so every call of udrzload makes the same request, and
        ' it runs only after Close has returned normally.
        displayz.drz_load(3, 0)
    End Sub
End Module
