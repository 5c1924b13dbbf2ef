Friend Class multifind
	''libreria
	''OBJETIVO DE LA CLASE: permitir realizar una busqueda en un conjunto de registros por medio del uso de campos indizados
    '' manejando para ello dos recordset: uno servidor, virtual que se puede abrir de distintas maneras
    '' y otro de soporte, creado con el unico objetivo de recuperar las llaves de las tablas
    
    ''variables locales
    Private rsTemp As ADODB.Recordset
    Private rsUser As ADODB.Recordset
    Private mSQLPrefix As String
    Private PKFieldName As String
    Private mType As mfFieldType
    Private mConnect As Object
    
    Public Enum mfFieldType
        mfNumeric = 1
        mfDate = 2
        mdText = 3
    End Enum
    
    Public WriteOnly Property RecordSource() As ADODB.Recordset
		Set(ByVal Value As ADODB.Recordset)
			''guarda el recordset que viene del usuario
			''debe estar como ."CursorLocation" = adUseClient
			If Value.CursorLocation <> ADODB.CursorLocationEnum.adUseClient Then
				Err.Raise(911, "MultiFind", "Recordset must use client-side cursors")
			Else
				rsUser = Value
				mConnect = rsUser.ActiveConnection
			End If
		End Set
    End Property
    
    Public WriteOnly Property Connect() As String
		Set(ByVal Value As String)
			''puede correr el riesgo de de aceptar un reccordset como datasource porque
			''se pierde una conexion al servidor mientras se hacen varios forms
			If IsReference(Value) And Not TypeOf Value Is String Then
				mConnect = Value
			Else
				mConnect = Value
			End If
			
		End Set
    End Property
    Public WriteOnly Property SQLPrefix() As String
		Set(ByVal Value As String)
			''prefijo USADO EN EL SELECT
			''en la instruccion Select * from mierda ''espacio al final
			
			mSQLPrefix = Value
			
		End Set
    End Property
    
    Public Sub PrimaryKey(ByVal FieldName As String, ByVal FieldType As mfFieldType)
		''se le informa que el campo que es primary key va a ser optimizado para usar el comando
		''Find del recordset abierto del usuario
		''para que haga el proceso debe existir un indice en la tabla o en minipos esta habilitado el script maestro
		''del archivo IMPORT
        
        rsUser.Fields(FieldName).Properties("Optimize").Value = True
        PKFieldName = FieldName
        mType = FieldType
        
    End Sub
    
    Public Function FindFirst(ByVal Criteria As String) As Boolean
		''lanzando el recordset hace el proceso de indexacion obteniendo el bookmark del
		''usuario y usando el Find para ir  a leer el primer registro
		
		Dim Anterior As Object
        
        If rsUser.EOF And rsUser.BOF Then
            Exit Function
        End If
        ''hace el seek por campos
        FindInit(Criteria) ''trae las claves de la tabla
        ''
        If rsTemp.State = ADODB.ObjectStateEnum.adStateClosed OrElse rsTemp.EOF Then
            FindFirst = False
            Exit Function
        Else
            If Not rsUser.EOF And Not rsUser.BOF Then
                Anterior = rsUser.Bookmark
            End If
            rsUser.MoveFirst()
            If mType = mfFieldType.mfNumeric Then
                'converting to string because dll defect
                rsUser.Find(PKFieldName & "=" & rsTemp.Fields(k1).Value) ''ESO ES DIRECTO Y RAPIDO
            Else
                rsUser.Find(PKFieldName & "='" & Replace(rsTemp.Fields(k1).Value & "", "'", "''") & "'") ''ESO ES DIRECTO Y RAPIDO
            End If
            FindFirst = Not rsUser.EOF And Not rsUser.BOF
            If Not FindFirst Then
                If Not Anterior Is Nothing Then
                    rsUser.Bookmark = Anterior
                End If
            End If
        End If
	End Function
    
    Public Function FindLast(ByVal Criteria As String) As Boolean
		'''se posiciona en la cabeza de la lista y empieza a recorrer dieferentes alternativas
        
        Dim Anterior As Object

        If rsUser.EOF And rsUser.BOF Then
            Exit Function
        End If
        
        FindInit(Criteria) ''trae las claves de la tabla
        
        ''''''en esta rutina no importa que de mas se demore, lo que se necesita es que haga
        ''''''la funcion de seeking y positioning al tiempo, parar la ejecucion de la coneccion
        ''''''y ademas que me entre los datos a tablas temporales, que ya existen.
        
        If rsTemp.State = ADODB.ObjectStateEnum.adStateClosed OrElse rsTemp.EOF Then
            FindLast = False
            Exit Function
        Else
            rsTemp.MoveLast()
            If Not rsUser.EOF And Not rsUser.BOF Then
                Anterior = rsUser.Bookmark
            End If
            rsUser.MoveFirst()
            If mType = mfFieldType.mfNumeric Then
                'converting to string because dll defect
                rsUser.Find(PKFieldName & "=" & rsTemp.Fields(k1).Value) ''ESO ES DIRECTO Y RAPIDO
            Else
                rsUser.Find(PKFieldName & "='" & Replace(rsTemp.Fields(k1).Value & "", "'", "''") & "'") ''ESO ES DIRECTO Y RAPIDO
            End If
            FindLast = Not rsUser.EOF And Not rsUser.BOF
            If Not FindLast Then
                If Not Anterior Is Nothing Then
                    rsUser.Bookmark = Anterior
                End If
            End If
        End If
    End Function
    
	Public Function FindNext() As Boolean
		Dim Anterior As Object
		
		''funciona si ha ejecutado otro evento find antes
		If rsUser.EOF And rsUser.BOF Then
			Exit Function
		End If
        If rsTemp Is Nothing Then Exit Function
        If rsTemp.State = ADODB.ObjectStateEnum.adStateClosed Then Exit Function
        
        '''POSICIONA EL RECORDSET DE TRABAJO DEL USUARIO
        If rsTemp.EOF Then Exit Function
        rsTemp.MoveNext()
        ''''si es la ultima para
        If rsTemp.EOF Then Exit Function
        
        If Not rsUser.EOF And Not rsUser.BOF Then
            Anterior = rsUser.Bookmark
        End If
        If mType = mfFieldType.mfNumeric Then
            'converting to string because dll defect
            rsUser.Find(PKFieldName & "=" & rsTemp.Fields(k1).Value) ''ESO ES DIRECTO Y RAPIDO
        Else
            rsUser.Find(PKFieldName & "='" & Replace(rsTemp.Fields(k1).Value & "", "'", "''") & "'") ''ESO ES DIRECTO Y RAPIDO
        End If
		FindNext = Not rsUser.EOF And Not rsUser.BOF
		If Not FindNext Then
			If Not Anterior Is Nothing Then
				rsUser.Bookmark = Anterior
			End If
		End If
    End Function
    
    Public Function MovePrevious() As Boolean
		Dim Anterior As Object
		If rsUser.EOF And rsUser.BOF Then
			Exit Function
		End If
        If rsTemp Is Nothing Then Exit Function
        If rsTemp.State = ADODB.ObjectStateEnum.adStateClosed Then Exit Function
        If rsTemp.BOF Then Exit Function
        rsTemp.MovePrevious()
        If rsTemp.BOF Then Exit Function
        
		If Not rsUser.EOF And Not rsUser.BOF Then
			Anterior = rsUser.Bookmark
		End If
        If mType = mfFieldType.mfNumeric Then
            'converting to string because dll defect
            rsUser.Find(PKFieldName & "=" & rsTemp.Fields(k1).Value) ''ESO ES DIRECTO Y RAPIDO
        Else
            rsUser.Find(PKFieldName & "='" & Replace(rsTemp.Fields(k1).Value & "", "'", "''") & "'") ''ESO ES DIRECTO Y RAPIDO
        End If
		MovePrevious = Not rsUser.EOF And Not rsUser.BOF
		If Not MovePrevious Then
			If Not Anterior Is Nothing Then
				rsUser.Bookmark = Anterior
			End If
		End If
    End Function
    
    Private Sub FindInit(ByRef Criteria As String)
        On Error GoTo SaveData
        Dim Contador As Short

        'si la tabla temporora esta abierta la cierra
        If Not rsTemp Is Nothing Then
            If rsTemp.State <> ADODB.ObjectStateEnum.adStateClosed Then
                rsTemp.Close()
            End If
        End If
        rsTemp = New ADODB.Recordset
        rsTemp.CursorLocation = ADODB.CursorLocationEnum.adUseClient
        rsTemp.Open(mSQLPrefix & " (" & Criteria & ")", mConnect, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockReadOnly, ADODB.CommandTypeEnum.adCmdText)
        Exit Sub
SaveData:
        Contador = Contador + 1
        If Contador < 2 Then Resume
        varquit = "O"
        Exit Sub
    End Sub

    Private Sub Class_Terminate_Renamed()
        mConnect = Nothing
        rsUser = Nothing
        If rsTemp Is Nothing Then Exit Sub
        If rsTemp.State <> ADODB.ObjectStateEnum.adStateClosed Then rsTemp.Close()
        rsTemp = Nothing
    End Sub
End Class
