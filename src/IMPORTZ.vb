#Const conditionError = 1
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports ADODB
Partial Module IMPORTZ
    Public début() As Integer
    Public fin() As Integer
    Public champ2() As String
    Public requete() As String
    Public sele As Short 'Affichage des élements sélectionnés ou non
    Public progre As String 'mode progressif ou retrograde
    Public finsel, isinsel As String 'compteurs de fin de sélection et de fichier
    Public champ() As String 'valeurs en cours et d'essaie pour sélection progressive
    Public champ5 As String 'valeur en cours une fois la progression prouvée
    Public jimp As Short
    Public typ As Short
    Public debsel As String
    Public table As String
    Public calform As String
    Public prefixdb As String
    Public term2a As String
    Public term2 As String
    Public term2b As String
    Public k1 As Short
    Public source As String
    Public dsn As String
    Public champd As String
    Public connexion As String
    Public model As String
    Public table2 As String 'table des gammes ou prix répertoriés
    Public numrecd, numrecip, numrecip1 As Integer 'nombres d'enregistrements de la table des prix et des gammes
    Public crit As String 'critere de recherche des gammes par jointure dans la vue
    Public nomtab As String 'nom de la table en cours
    Public numcorb As Short 'repere de l'alignement des tables linkées et processing
    Public rsopenx As String 'mode de rs.open pour la selection  d'une ligne de la vue
    Public cnopenx As String 'mode de cn.open pour la selection  d'une ligne de la vue
    Public dbopenx As String 'mode de d2.open pour la selection  d'une ligne de la vue (dao)
    ''' <summary>
    ''' cn, rs and mfind are shared by all functions here. recordsrc and dbrefresh replace them, and
    ''' dbclose closes and releases them.
    ''' </summary>
    Public cn As Connection
    Public rs As Recordset
    Public db As DAO.Database
    Public d As DAO.TableDef
    Public mfind As multifind
    'nouvelles variables
    Public dao_dbname As String
    Public dao_connect As String
    Public dao_recordsource As String
    Public ado_dbname As String
    Public ado_connect As String
    Public ado_recordsource As String
    Public dao_rs As DAO.Recordset
    Public dao_db As DAO.Database
    Public daodbengine_definst As DAO.DBEngine
    Public crit2 As String
    Public excelversus, excelhdr As String

    Function ifnomatch() As Boolean 'test d'etat de recherche dbase, excel ,access
        If testpfm("data") = 0 Then 'access
            If ifnomatch Then Feuille4.donnee_validate(8, 0)
        Else
            ' The selector is the literal "ado", so whenever testpfm("data") is non-zero the ADO
            ' case is the one taken. The same holds in every function below that switches on
            ' "ado".
            Select Case "ado"
                Case "dao" 'dbase
                    ifnomatch = dao_rs.NoMatch 'test d'etat
                Case "ado" 'excel
                    ifnomatch = rs.EOF 'test d'etat
            End Select
        End If
    End Function
    Function incount() As Integer 'nombre d'enregistrements selon les bases
        If testpfm("data") = 0 Then 'access
        Else
            Select Case "ado"
                Case "dao" 'dBase
                    incount = dao_rs.RecordCount
                Case "ado" 'excel
                    incount = rs.RecordCount
            End Select
        End If
    End Function
    Function intabcount() As Integer 'nombre de champs de la table selectionnee ou du recordset courant
        If testpfm("data") = 0 Then 'access
        Else
            Select Case "ado"
                Case "dao" 'dbase
                    intabcount = dao_db.TableDefs.Count
                Case "ado" 'excel
                    ' On the ADO path these are the tables of db, the file that the engine opened
                    ' for the listing, which intabname then names by position.
                    intabcount = db.TableDefs.Count
            End Select
        End If
    End Function
    'nommage des tables selon les bases
    Function intabname(ByVal i As Short) As String
        If testpfm("data") = 0 Then 'access
        Else
            Select Case "ado"
                Case "dao" 'dbase
                    ' i is 1-based, so i = 1 names the first entry.
                    intabname = dao_db.TableDefs(i - 1).Name
                Case "ado" 'excel
                    intabname = db.TableDefs(i - 1).Name
            End Select
        End If
    End Function
    'navigation sur les records selon les bases
    Function imnext() As Short
        ' Each move returns 1 on success and 0 if any step raises, such as MoveNext when rs is
        ' already at EOF. When the move raises, the completion call to Feuille4 is skipped.
        On Error GoTo erreur
        If testpfm("data") = 0 Then 'access
        Else
            Select Case "ado"
                Case "dao" 'dbase
                    Feuille4.donnee_validate(3, 0)
                    dao_rs.MoveNext()
                    Feuille4.donnee_reposition()
                Case "ado" 'excel
                    ' Feuille4 is called before and after the move. The codes 12 to 15 passed by
                    ' first, next, previous and last tell the moves apart.
                    Feuille4.donnee_willmove(13, 0)
                    rs.MoveNext()
                    Feuille4.donnee_movecomplete()
            End Select
        End If
        imnext = 1
fin:    Exit Function
erreur: imnext = 0
        Resume fin
    End Function
    Function imprevious() As Short
        On Error GoTo erreur
        If testpfm("data") = 0 Then 'access
        Else
            Select Case "ado"
                Case "dao" 'dbase
                    Feuille4.donnee_validate(2, 0)
                    dao_rs.MovePrevious()
                    Feuille4.donnee_reposition()
                Case "ado" 'excel
                    Feuille4.donnee_willmove(14, 0)
                    rs.MovePrevious()
                    Feuille4.donnee_movecomplete()
            End Select
        End If
        imprevious = 1
fin:    Exit Function
erreur: imprevious = 0
        Resume fin
    End Function
    Function imfirst() As Short
        On Error GoTo erreur
        If testpfm("data") = 0 Then 'access
        Else
            Select Case "ado"
                Case "dao" 'dbase
                    Feuille4.donnee_validate(1, 0)
                    dao_rs.MoveFirst()
                    Feuille4.donnee_reposition()
                Case "ado" 'excel
                    Feuille4.donnee_willmove(12, 0)
                    rs.MoveFirst()
                    Feuille4.donnee_movecomplete()
            End Select
        End If
        imfirst = 1
fin:    Exit Function
erreur: imfirst = 0
        Resume fin
    End Function
    Function imLast() As Short
        On Error GoTo erreur
        If testpfm("data") = 0 Then 'access
        Else
            Select Case "ado"
                Case "dao" 'dbase
                    Feuille4.donnee_validate(4, 0)
                    dao_rs.MoveLast(0)
                    Feuille4.donnee_reposition()
                Case "ado" 'excel
                    Feuille4.donnee_willmove(15, 0)
                    rs.MoveLast()
                    Feuille4.donnee_movecomplete()
            End Select
        End If
        imLast = 1
fin:    Exit Function
erreur: imLast = 0
        Resume fin
    End Function
    'extraction des index de champs selon les bases
    Function inordposition(ByVal fn As Short) As Short
        If testpfm("data") = 0 Then 'Acces
        Else
            Select Case "ado"
                Case "dao" 'DBase
                    ' The result is 1-based: field index 0 gives 1.
                    inordposition = dao_rs.Fields(fn).OrdinalPosition + 1
                Case "ado" 'Excel
                    ' Field index 0 gives 1, the same base as the DAO path.
                    inordposition = CShort(fn) + 1
            End Select
        End If
    End Function
    Function inordpositionef(ByVal fn As String) As Short
        Dim h As Short
        If testpfm("data") = 0 Then 'Acces
        Else
            Select Case "ado"
                Case "dao" 'DBase
                    inordpositionef = dao_rs.Fields(fn).OrdinalPosition + 1
                Case "ado" 'Excel
                    For h = 0 To rs.Fields.Count - 1
                        ' The loop stops at the first field whose name matches exactly, so with
                        ' duplicate names the earliest wins. If none matches, the result stays 0.
                        ' The comparison is case-sensitive under the default Option Compare
                        ' Binary.
                        If rs.Fields.Item(h).Name = fn Then inordpositionef = h + 1 : GoTo Fin
                    Next
Fin:
            End Select
        End If
    End Function
    'état effectif du record selon les bases
    Function ifeof() As Boolean
        If testpfm("data") = 0 Then 'Acces
        Else
            Select Case "ado"
                Case "dao" 'DBase
                    ifeof = dao_rs.EOF 'test d'etat
                Case "ado" 'Excel
                    ifeof = rs.EOF 'test d'etat
            End Select
        End If
    End Function
    'lecture du record selon les bases
    Function inname(ByVal po As Short) As String 'nom du champs par son n°
        ' An out-of-range index makes the name "" instead of raising.
        On Error GoTo Fin
        If testpfm("data") = 0 Then 'Acces
        Else
            Select Case "ado"
                Case "dao" 'DBase
                    inname = dao_rs.Fields(po).Name
                Case "ado" 'Excel
                    inname = rs.Fields(po).Name
            End Select
        End If
sortie: Exit Function
Fin:    inname = ""
        Resume sortie
    End Function
    Function invalue(ByVal po As Short) As Double 'valeur numerique du champs par son n°
        ' Any read or conversion error, including a value that is not numeric, returns 0, which
        ' callers cannot tell from a stored 0.
        On Error GoTo Fin
        If testpfm("data") = 0 Then 'Acces
        Else
            Select Case "ado"
                Case "dao" 'DBase
                    invalue = dao_rs.Fields(po).Value
                Case "ado" 'Excel
                    ' The name is empty and the index is given; invaluf passes the name with index
                    ' -1.
                    invalue = convertfieldval("", po) 'valeur numerique
            End Select
        End If
sortie: Exit Function
Fin:    invalue = 0#
        Resume sortie
    End Function
    Function innamef(ByVal pof As String) As String 'nom du champs par son nom
        ' An unknown field name makes the result "" instead of raising.
        On Error GoTo Fin
        If testpfm("data") = 0 Then 'Acces
        Else
            Select Case "ado"
                Case "dao" 'DBase
                    innamef = dao_rs.Fields(pof).Name
                Case "ado" 'Excel
                    innamef = rs.Fields(pof).Name
            End Select
        End If
sortie: Exit Function
Fin:    innamef = ""
        Resume sortie
    End Function
    Function invaluf(ByVal pof As String) As Double 'valeur numerique du champs par son nom
        ' Any read or conversion error returns 0, the same as invalue.
        On Error GoTo Fin
        If testpfm("data") = 0 Then 'Acces
        Else
            Select Case "ado"
                Case "dao" 'DBase
                    invaluf = dao_rs.Fields(pof).Value
                Case "ado" 'Excel
                    invaluf = convertfieldval(pof, -1) 'valeur numerique
            End Select
        End If
sortie: Exit Function
Fin:    invaluf = 0#
        Resume sortie
    End Function
    'attribut et type de champs
    Function intype(ByVal po As Short, ByRef intyper As Short) As String 'type du champs par son n°
        Dim j As Short
        If testpfm("data") = 0 Then 'Acces
        Else
            Select Case "ado"
                Case "dao" 'DbASE
                    ' The codes below are DAO field type constants.
                    j = dao_rs.Fields(po).Type
                    Select Case j
                        Case 16
                            intype = "Big Integer" '       0x7FFFFFFFFFFFFFFF 8 Bytes
                        Case 9
                            intype = "Binary"  '      256 BINARY_FIELD_SIZE Bytes
                        Case 1
                            intype = "Boolean" '      1  Byte
                        Case 2
                            intype = "Byte"  '1 Byte 0 to 255 (unsigned)
                        Case 18
                            intype = "char"
                        Case 5
                            intype = "Currency"  '  8  Bytes  -922,337,203,685,477.5808 to 922,337,203,685,477.5807
                        Case 8
                            intype = "Date / Time" '    8 Bytes    1 January 100 to 31 December 9999
                        Case 20
                            intype = "Decimal"  '  1 to 28 digits Maximum value: +/-7.9 * 10^28 (no decimals); maximum value with 28 decimal places: +/- 7.
                        Case 7
                            intype = "Double" '       8 Bytes    1.797 * 10^308 - 4.94 * 10^-324  (negative); 4.94 * 10^-324 -1.797 * 10^308 (positive)
                        Case 21
                            intype = "Float"  '         4 or 8 Bytes  Depends on the precision: -3.40 * 10^38 to 3.40 * 10^38
                        Case 15
                            intype = "Guid" '        16 Bytes    {00000000-0000-0000-0000-000000000000} to {FFFFFFFF-FFFF-FFFF-FFFF-FFFFFFFFFFFF}
                        Case 3
                            intype = "Integer" '        2 Bytes    -32,768 to 32,767
                        Case 4
                            intype = "Long" '       4 Bytes    -2,147,483,648 to 2,147,483,647
                        Case 11
                            intype = "Long Binary (OLE object)" '        page 1 GB  A maximum of 2 GB of storage is available for OLE objects. A number of user interface controls place limitations on entering data into OLE objects that prevent them from reaching this 2 GB limit. Other controls allow you to reach the full capacity of OLE fields.
                        Case 12
                            intype = "Memo" '  Max of 64,000 characters
                        Case 19
                            intype = "Numeric"  '  1 to 28 digits Maximum value: version 2.0: +/-7.9 * 10^28 (no decimals); maximum value with 28 decimal places: +/- 7.9; version 1.0: +/-1.0 * 10^38
                        Case 6
                            intype = "Single" ' Depends on the precision: -3.40 * 10^38 -1.40 * 10^-45 (negative); 1.40 * 10^-45 - 3.40 * 10^38 (positive)
                        Case 10
                            intype = "text" ' character 'The Memo field stores a maximum of 65,536 characters for Access 97 or 65,535 characters for Access 2000 and later versions.
                        Case 22
                            intype = "Time" '       8 Bytes
                        Case 23
                            intype = "Time Stamp" '       8 Bytes
                        Case 17
                            intype = "VarBinary" '        510 Bytes + index
                    End Select
                Case "ado" 'ExceL
                    ' The codes below are ADO DataTypeEnum values. The Short j holds all of them,
                    ' the largest being 8192.
                    j = rs.Fields(po).Type
                    Select Case j
                        Case 8192
                            intype = "DBTYPE_ARRAY" '         A flag, which when combined with the data type indicator using the Or operator, indicates an array of that other data type
                        Case 20
                            intype = "signed integer (DBTYPE_I8)" ' A big integer (8 byte) data value
                        Case 128
                            intype = "binary value (DBTYPE_BYTES)" '        A Byte data value
                        Case 11
                            intype = "Boolean value (DBTYPE_BOOL)" ' 0 or -1, representing boolean False (0) or True (-1), respectively 2 bytes
                        Case 8
                            intype = "null-terminated character string (Unicode) (DBTYPE_BSTR)" '  4 bytes per character
                        Case 129
                            intype = "String value (DBTYPE_STR)" '1 byte per character        4 bytes per character
                        Case 6
                            intype = "currency value (DBTYPE_CY)" '8 bytes
                        Case 7
                            intype = "Date value (DBTYPE_DATE)" ' An 8-byte value
                        Case 133
                            intype = "date value (yyyymmdd) (DBTYPE_DBDATE)" ' A 6 byte value
                        Case 134
                            intype = "time value (hhmmss) (DBTYPE_DBTIME)" ' A 6 byte value
                        Case 135
                            intype = "date-time stamp" ' A 16 byte value
                        Case 14
                            intype = "exact numeric value" '        16 bytes number Max of 28 digits: Max value of 7.9 * 1028 (Max integer digits, decimal separator, and sign
                        Case 5
                            intype = "double-precision floating point value (DBTYPE_R8)"
                        Case 0
                            intype = "No value was specified (DBTYPE_EMPTY)"
                        Case 10
                            intype = "A 32-bit error code (DBTYPE_ERROR)" '        4 bytes
                        Case 72
                            intype = "globally unique identifier (GUID) (DBTYPE_GUID)" '       16 Bytes
                        Case 9
                            intype = "pointer to an IDispatch interface on an OLE object (DBTYPE_IDISPATCH)"
                        Case 3
                            intype = "4-byte signed integer (DBTYPE_I4)"
                        Case 13
                            intype = "pointer to an IUnknown interface on an OLE object (DBTYPE_IUNKNOWN)"
                        Case 205
                            intype = "long binary value (Parameter object only)" '     DBTYPE_BYTES + DBTYPE_BYREF A 4-byte pointer to a Byte data value
                        Case 201
                            intype = "long String value (Parameter object only)" '       DBTYPE_STR + DBTYPE_BYREF A 4-byte pointer to a Byte data value '        1 byte par caractere 4 bytes per character
                        Case 203
                            intype = "long null-terminated string value (Parameter object only)" '     DBTYPE_WSTR + DBTYPE_BYREF A 4-byte pointer to a String For Unicode Chars the first byte is the least significant and the second byte is the most significant. Example for the Letter d 64 00
                        Case 131
                            intype = "exact numeric value with a fixed precision and scale (DBTYPE_NUMERIC)"
                        Case 4
                            intype = "single-precision floating point value (DBTYPE_R4)"
                        Case 2
                            intype = "2-byte signed integer (DBTYPE_I2)"
                        Case 16
                            intype = "1-byte signed integer (DBTYPE_I1)"
                        Case 21
                            intype = "8-byte unsigned integer (DBTYPE_UI8)"
                        Case 19
                            intype = "4-byte unsigned integer (DBTYPE_UI4)"
                        Case 18
                            intype = "2-byte unsigned integer (DBTYPE_UI2)"
                        Case 17
                            intype = "1-byte unsigned integer (DBTYPE_UI1)"
                        Case 132
                            intype = "user-defined variable (DBTYPE_UDT)"
                        Case 204
                            intype = "binary value (Parameter object only)" '        DBTYPE_BYTES + DBTYPE_BYREF A 4-byte pointer to a Byte data value
                        Case 200
                            intype = "String value (Parameter object only)" '       DBTYPE_STR + DBTYPE_BYREF A 4-byte pointer to a Byte data value
                        Case 12
                            intype = "Automation Variant (DBTYPE_VARIANT)"
                        Case 202
                            intype = "null-terminated Unicode character string" '       DBTYPE_WSTR + DBTYPE_BYREF A 4-byte pointer to a String
                        Case 130
                            intype = "null-terminated Unicode character string (DBTYPE_WSTR)"
                    End Select
            End Select
        End If
        ' intyper always receives the raw type code, even when no case matched and no text was
        ' assigned. On the testpfm("data") = 0 path it is 0.
        intyper = j
    End Function
    Function insize(ByVal po As Short) As Short 'longueur du champs par son n°
        If testpfm("data") = 0 Then 'Acces
        Else
            Select Case "ado"
                Case "dao" 'DBase
                    insize = dao_rs.Fields(po).Size
                Case "ado" 'Excel
                    ' DefinedSize is an Integer but the result is a Short. A size above 32767 does
                    ' not fit, so it is reported as Short.MaxValue.
                    insize = CShort(Math.Min(rs.Fields(po).DefinedSize, CInt(Short.MaxValue))) 'Propriétés Size,DefinedSize Type:Integer Owner:Field
            End Select
        End If
    End Function
    ''' <summary>
    ''' Returns 1 after every step has run and 0 if any step raised.
    ''' </summary>
    Function dbclose() As Short 'fermeture de la base  selon bases
        On Error GoTo fin
        If testpfm("data") = 0 Then 'Acces
        Else
            Select Case "ado"
                Case "dao" 'DBase
                    Feuille4.donnee_validate(10, 0)
                    dao_db.Close()
                    daodbengine_definst = Nothing
                Case "ado" 'Excel
                    Feuille4.donnee_willmove(10, 0)
                    ' The recordset is closed before its connection. If either Close raises, the
                    ' remaining steps are skipped, mfind keeps its reference and the result is 0.
                    rs.Close()
                    cn.Close()
                    mfind = Nothing
            End Select
        End If
        dbclose = 1
sortie: Exit Function
fin:    dbclose = 0
        Resume sortie
    End Function
    'ouverture de la base et du recordset selon les bases
    Function dbNAME(ByVal str0 As String) As Short 'lieu du fichier dbf
        ' On the testpfm("data") = 0 path nothing is stored, yet 1 is still returned.
        If testpfm("data") = 0 Then 'Acces
        Else 'Excel
            ado_dbname = str0
        End If
        dbNAME = 1
    End Function
    Public Sub dbconnect(ByVal str0 As String) 'ouverture du fichier dbf
        If testpfm("data") = 0 Then 'Acces
        Else
            Select Case "ado"
                Case "dao" 'DBase
                    dao_connect = str0
                Case "ado" 'Excel
                    ado_connect = str0
            End Select
        End If
    End Sub
    Public Sub netconect()
        If testpfm("data") = 0 Then
            ' The record source is taken from the name stored by dbNAME, so dbNAME must be called
            ' first.
            dao_recordsource = dao_dbname
        Else
            ado_recordsource = ado_dbname
        End If
        Select Case True
            ' Select Case True matches when either comparison is true, so only typ 4 and 5 get the
            ' full string here.
            Case typ = 4, typ = 5 'SAP Ms excel 4.0, 5.0
                ' This wraps the value stored by dbconnect into a full Jet string, so dbconnect
                ' must run first. A second call would wrap the already wrapped string again.
                ado_connect = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & ado_recordsource & ";Extended Properties=" & ado_connect
        End Select
    End Sub
    Function recordsrc(ByVal str0 As Object, Optional ByRef str1 As String = "", Optional ByRef str2 As String = "") As Short 'ouverture de la connexion au fichier dbf
        If testpfm("data") = 0 Then 'Acces
        Else
            Select Case "ado"
                Case "dao" 'DBase
                    dao_db = daodbengine_definst.OpenDatabase(dao_dbname, False, True, dao_connect) 'bdd
                Case "ado" 'Excel 3 à 7
                    cn = New Connection
                    cn.Provider = "Microsoft.Jet.OLEDB.4.0"
                    Dim s1 As String
                    Dim ss As String
                    s1 = "Provider= Microsoft.Jet.OLEDB.4.0"
                    Select Case typ
                        Case 1
                            ss = "Data Source = " & str2 & "\" & str1
                        Case 2, 3, 4, 5, 6, 7
                            ' For typ 2 to 7, str2 is the whole data source. For 1, 9, 10 and 11,
                            ' str2 is a folder and str1 the file name, joined with a backslash:
                            ' str2 "C:\data" and str1 "a.csv" give "C:\data\a.csv". An Access
                            ' file (1) takes no extended properties.
                            ss = "Data Source = " & str2 & ";Extended Properties=" & ado_connect
                        Case 9, 10
                            ss = "Data Source = " & str2 & "\" & str1 & ";Extended Properties=" & ado_connect
                        Case 11 'csv
                            ss = "Data Source = " & str2 & "\" & str1 & ";Extended Properties=" & ado_connect
                    End Select
                    ' ss carries no Provider, so cn takes it from cn.Provider set above, while the
                    ' data control below gets s1 prepended. The control is only updated once
                    ' cn.Open has succeeded, because an error here leaves the function with no
                    ' handler.
                    cn.Open(ss)
                    Feuille4.Adodc1.ConnectionString = s1 & ";" & ss
            End Select
        End If
        ' Always 1 when it returns; a failed open raises to the caller instead of returning 0.
        recordsrc = 1
    End Function
    Function dbrefresh() As Short 'ouverture du recordset  selon bases
        If testpfm("data") = 0 Then 'Acces
        Else
            Select Case "ado"
                Case "dao" 'DBase
                    dao_rs = dao_db.OpenRecordset("select * from " & table) 'enregistrement
                Case "ado" 'EXcel
                    rs = New Recordset
                    rs.CursorType = CursorTypeEnum.adOpenKeyset
                    rs.LockType = LockTypeEnum.adLockOptimistic
                    ' A client-side cursor gives rs a known RecordCount, which incount returns.
                    ' ADO serves a client-side cursor as static, whatever cursor type is set
                    ' above.
                    rs.CursorLocation = CursorLocationEnum.adUseClient
                    Select Case typ
                        Case 1, 2, 3, 4, 5, 6, 7, 11
                            ' Option 2 is adCmdTable, so table is opened as a table or sheet name,
                            ' while the data control gets the equivalent select.
                            rs.Open(table, cn, , , 2)
                            Feuille4.Adodc1.RecordSource = "select * from " & table
                        Case 9, 10
                            ' Option 1 is adCmdText, so calform is used as the source inside a
                            ' select statement.
                            rs.Open("select * from " & calform, cn, , , 1) 'curseur statique
                            Feuille4.Adodc1.RecordSource = "select * from " & calform
                    End Select
                    ' mfind is rebuilt after every reopen, so reqfirst and reqnext search the
                    ' current rs and not one left from an earlier refresh.
                    mfind = New multifind
                    mfind.RecordSource = rs
                    mfind.Connect = cn.ConnectionString
                    Feuille4.Adodc1.Refresh()
            End Select
        End If
        ' Always 1 when it returns; a failed open raises to the caller.
        dbrefresh = 1
    End Function
    'valeur NULL de recherche du champs depuis la base selon les bases
    Public Function ifnull(ByRef valr As Double) As Boolean
        If testpfm("data") = 0 Then 'Acces
        Else
            Select Case "ado"
                Case "dao" 'DBase
                    ifnull = IsDBNull(valr)
                Case "ado" 'excel
            End Select
        End If
    End Function
    'valeur vide de recherche du champs depuis la base selon les bases
    Public Function ifempty(ByVal str0 As String) As Boolean
        ifempty = False
    End Function
    'recherche effective de textes selon les bases
    Function reqfirst(ByVal reqstr As String) As Boolean
        If testpfm("data") = 0 Then 'Acces
            reqfirst = Not ifnomatch()
        Else
            Select Case "ado"
                Case "dao" 'DBase
                    ' DAO FindFirst sets NoMatch instead of raising, so the result is read
                    ' afterwards through ifnomatch.
                    dao_rs.FindFirst(reqstr)
                    reqfirst = Not ifnomatch()
                Case "ado" 'Excel
                    ' The Boolean from mfind is returned directly instead of going through
                    ' ifnomatch.
                    reqfirst = mfind.FindFirst(reqstr)
            End Select
        End If
    End Function
    Function reqnext(ByVal reqstr As String) As Boolean
        If testpfm("data") = 0 Then 'Acces
            reqnext = Not ifnomatch()
        Else
            Select Case "ado"
                Case "dao" 'DBase
                    dao_rs.FindNext(reqstr)
                    reqnext = Not ifnomatch()
                Case "ado" 'Excel
                    ' On the ADO path reqstr is not used; mfind.FindNext is called without a
                    ' criterion.
                    reqnext = mfind.FindNext()
            End Select
        End If
    End Function
    ''' <summary>
    ''' Turns off the navigation and selection controls of Feuille4 together.
    ''' </summary>
    Public Sub deselcde()
        Feuille4.précédent.Enabled = False
        Feuille4.suivant.Enabled = False
        Feuille4.compatcritere(False)
        Feuille4.sélectionner.Enabled = False
        Feuille4.finselect.Enabled = False
        Feuille4.classement.Enabled = False
        Feuille4.k1enable(0)
    End Sub

End Module
