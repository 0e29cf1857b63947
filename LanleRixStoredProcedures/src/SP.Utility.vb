Imports System.Data
Imports System.Data.SqlClient

Partial Public Class SP

#Region " Metodi Pubblici "

    ''' <summary>
    ''' Builds the SQL Server connection string from the instance mode. Trusted mode uses Windows
    ''' authentication (SSPI); otherwise the stored user and password are used. Server and database
    ''' are trimmed, so neither may be Nothing. Connect Timeout is in seconds, and 0 means wait
    ''' without limit. Example: server=SRV;database=DB;Persist Security Info=False;Integrated
    ''' Security=SSPI;Connect Timeout=15
    ''' </summary>
    Public Function StringaConnessione(ByVal NomeServer As String, ByVal NomeDataBase As String) As String
        ' Torna la stringa di connessione al DB
        Dim Stringa As String
        If SwUsaConnessioniTrusted_internal Then
            Stringa = "server=" & NomeServer.Trim & ";"
            Stringa = Stringa & "database=" & NomeDataBase.Trim & ";"
            Stringa = Stringa & "Persist Security Info=False;"
            Stringa = Stringa & "Integrated Security=SSPI;"
            Stringa = Stringa & "Connect Timeout=" & CStr(ConnectionTimeOut_internal)
        Else
            Stringa = "server=" & NomeServer.Trim & ";"
            Stringa = Stringa & "database=" & NomeDataBase.Trim & ";"
            Stringa = Stringa & "Persist Security Info=False;"
            Stringa = Stringa & "user id=" & NomeUtenteSQL_internal.Trim & ";"
            Stringa = Stringa & "password=" & PasswordUtenteSQL_internal.Trim & ";"
            Stringa = Stringa & "Connect Timeout=" & CStr(ConnectionTimeOut_internal)
        End If
        Return Stringa
    End Function
    ''' <summary>
    ''' Does not depend on instance state: it uses the given credentials and timeout, and no value
    ''' is trimmed.
    ''' </summary>
    Public Function StringaConnessioneUntrusted(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal NomeUtente As String, ByVal Password As String, ByVal ConnectionTimeOut As Int16) As String
        ' Torna la stringa di connessione al DB
        Dim Stringa As String
        Stringa = "Persist Security Info=False;"
        Stringa = Stringa & "database=" & NomeDataBase & ";"
        Stringa = Stringa & "server=" & NomeServer & ";"
        Stringa = Stringa & "user id=" & NomeUtente & ";"
        Stringa = Stringa & "password=" & Password & ";"
        Stringa = Stringa & "Connect Timeout=" & CStr(ConnectionTimeOut)
        Return Stringa
    End Function
    ''' <summary>
    ''' No timeout key is added. The port is an unsigned 16-bit value, so it ranges from 0 to 65535.
    ''' </summary>
    Public Function StringaConnessionePostgres(ByVal NomeServer As String, ByVal Porta As UInt16, ByVal NomeDataBase As String, ByVal NomeUtente As String, ByVal Password As String, ByVal SSLMode As String) As String
        Dim Stringa As String

        Stringa = "server=" & NomeServer & ";"
        Stringa = Stringa & "port=" & Porta.ToString & ";"
        Stringa = Stringa & "database=" & NomeDataBase & ";"
        Stringa = Stringa & "user id=" & NomeUtente & ";"
        Stringa = Stringa & "password=" & Password & ";"
        Stringa = Stringa & "SSL Mode=" & SSLMode & ";"

        Return Stringa
    End Function
    ''' <summary>
    ''' For the Begin command methods. Without Asynchronous Processing=true: .NET Framework 4.5 and later ignore it (the Begin/End
    ''' command methods work without it) and Mono's SqlClient refuses it (NotSupportedException).
    ''' Unlike StringaConnessione, this function does not trim the values.
    ''' </summary>
    Public Function StringaConnessioneAsincrona(ByVal NomeServer As String, ByVal NomeDataBase As String) As String
        ' Torna la stringa di connessione al DB in modo Asincrono
        Dim Stringa As String
        If SwUsaConnessioniTrusted_internal Then
            Stringa = "Persist Security Info=false;"
            Stringa = Stringa & "Integrated Security=SSPI;"
            Stringa = Stringa & "database=" & NomeDataBase & ";"
            Stringa = Stringa & "server=" & NomeServer & ";"
            Stringa = Stringa & "Connect Timeout=" & CStr(ConnectionTimeOut_internal)
        Else
            Stringa = "Persist Security Info=false;"
            Stringa = Stringa & "database=" & NomeDataBase & ";"
            Stringa = Stringa & "server=" & NomeServer & ";"
            Stringa = Stringa & "user id=" & NomeUtenteSQL_internal & ";"
            Stringa = Stringa & "password=" & PasswordUtenteSQL_internal & ";"
            Stringa = Stringa & "Connect Timeout=" & CStr(ConnectionTimeOut_internal)
        End If
        Return Stringa
    End Function


    Public Function FormattaBooleanPerQuerySQL(ByVal Valore As Boolean) As String
        ' Questa funzione torna la stringa booleana del valore che gli viene passato

        Dim StringaFormattata As String

        StringaFormattata = ""
        If Valore Then
            StringaFormattata = "1"
        Else
            StringaFormattata = "0"
        End If
        Return StringaFormattata

    End Function
    ''' <summary>
    ''' Doubles every single quote so the value can sit inside a '...' SQL literal. Surrounding
    ''' spaces are trimmed first, so " l'uno " becomes l''uno. Nothing cannot be passed, because
    ''' Trim is called on it.
    ''' </summary>
    Public Function FormattaStringaPerQuerySQL(ByVal Stringa As String) As String
        ' Questa funzione torna la stringa che gli viene passata correttamente formattata.
        ' In pratica i singoli apici sono raddoppiati

        Dim StringaFormattata As String

        Dim I As Integer

        StringaFormattata = ""
        Stringa = Stringa.Trim

        For I = 1 To Len(Stringa)
            If Mid(Stringa, I, 1) <> "'" Then
                StringaFormattata = StringaFormattata & Mid(Stringa, I, 1)
            Else
                StringaFormattata = StringaFormattata & "''"
            End If
        Next

        Return StringaFormattata
    End Function
    ''' <summary>
    ''' Produces an ODBC timestamp escape in the form { ts 'yyyy-MM-dd HH:mm:ss' }. Milliseconds are
    ''' dropped.
    ''' </summary>
    Public Function TimeToString(ByVal Tempo As Date) As String
        ' Torna la stringa che corrisponde al tempo passato

        Return "{ ts '" & FormattaNumero(Tempo.Year, 4) & "-" & FormattaNumero(Tempo.Month, 2) & "-" & FormattaNumero(Tempo.Day, 2) & " " & FormattaNumero(Tempo.Hour, 2) & ":" & FormattaNumero(Tempo.Minute, 2) & ":" & FormattaNumero(Tempo.Second, 2) & "' }"

    End Function
    ''' <summary>
    ''' Str puts a leading space before a non-negative number, and Trim removes it. Right keeps the
    ''' last Zeri characters, so padding reaches 21 zeros at most and longer numbers lose their
    ''' leading digits. For example, 7 with 2 gives 07, and 123 with 2 gives 23.
    ''' </summary>
    Public Function FormattaNumero(ByVal Numero As Integer, ByVal Zeri As Int16) As String
        ' Torna la stringa corrispondente al numero passato che viene formattato con
        ' il numero di 0 che gli viene passato

        Return Microsoft.VisualBasic.Right("000000000000000000000" & Trim(Str(Numero)), Zeri)

    End Function
    Public Function ConvertiSIDInStringaHex(ByVal SI As System.Security.Principal.SecurityIdentifier) As String
        ' Questa funzione converte il parametro SI in una stringa di valori esadecimali
        ' SI è la proprietà Value dell'oggetto AccountIdentity

        Dim Stringa As String
        Dim Arr() As Byte
        Dim I As Integer

        Stringa = ""

        ' ReDim takes the upper bound, so the array holds BinaryLength + 1 bytes. The loop below
        ' writes only the first BinaryLength of them.
        ReDim Arr(SI.BinaryLength)
        SI.GetBinaryForm(Arr, 0)

        For I = 0 To SI.BinaryLength - 1

            ' Hex gives uppercase digits, and each byte becomes exactly two characters: 5 gives 05
            ' and 255 gives FF.
            Stringa = Stringa & Microsoft.VisualBasic.Right("00" & Hex(Arr(I)), 2)

        Next
        Return Stringa

    End Function
    ''' <summary>
    ''' Oggetto is accessed late-bound through Length and an index, so at run time it must be a byte
    ''' array. Nothing gives an empty string. This is the inverse of ConvertiStringaHexInObject.
    ''' </summary>
    Public Function ConvertiObjectInStringaHex(ByVal Oggetto As Object) As String
        ' Questa funzione converte il parametro Oggetto in una stringa di valori esadecimali
        ' a fine di poterlo passare ad una stored procedure

        Dim Stringa As String
        Dim I As Integer

        Stringa = ""

        If Not Oggetto Is Nothing Then
            For I = 0 To Oggetto.Length - 1

                Stringa = Stringa & Right("00" & Hex(Oggetto(I)), 2)

            Next
        End If
        Return Stringa

    End Function

    Public Function ConvertiStringaHexInObject(ByVal StringaHex As String) As Object
        ' Questa funzione converte la stringa esadecimale nella stringa di bytes corrispondente

        Dim Lunghezza As Integer
        Dim I As Integer
        Dim J As Integer
        Dim Stringa As String
        Dim Arr() As Byte

        Lunghezza = Len(StringaHex)
        ' An odd length rounds up, and the last pair is then a single digit. Example: ABC gives
        ' two bytes, AB = 171 and C = 12.
        If Lunghezza Mod 2 <> 0 Then
            Lunghezza = Lunghezza \ 2 + 1
        Else
            Lunghezza = Lunghezza \ 2
        End If

        ' An empty string, or Nothing, whose Len is 0, gives an empty array.
        ReDim Arr(Lunghezza - 1)

        J = 0
        For I = 1 To Len(StringaHex) Step 2

            Stringa = Mid(StringaHex, I, 2)
            ' Hex digits in either case are accepted. Any other character throws FormatException.
            Arr(J) = Convert.ToByte(Stringa, 16)

            J = J + 1

        Next

        Return CType(Arr, Object)

    End Function

    ''' <summary>
    ''' Returns False both when the flag is off and when it cannot be read; ErroreFunzione_internal
    ''' tells the two apart. A name not found in sys.databases returns False without an error. The
    ''' connection opens the target database itself, so a missing or inaccessible database counts as
    ''' a read error.
    ''' </summary>
    Public Function IsDatabaseTrustworthy(ByVal Server As String, ByVal Database As String) As Boolean
        ' Questa funzione verifica se un DB in SQL2005 è impostato come TRUSTWORTHY
        ' perchè in caso contrario non è possibile forzare la sicurezza SAFE o EXTERNALACCESS,
        ' i quali necessitano da database  TRUSTWORTHY

        ' Per i DB precedenti il parametro TRUSTWORTHY non esiste

        Dim ConnessioneSQL As SqlConnection
        Dim ComandoLeggiProcedure As SqlCommand
        Dim DataReaderStoreProcedure As SqlDataReader = Nothing

        Dim StringaErrore As String
        Dim ErroreApertura As Boolean

        ErroreApertura = False
        NumeroErrore_internal = 0
        IsDatabaseTrustworthy = False

        If (Server.Trim <> "") And (Database.Trim <> "") Then

            ConnessioneSQL = New SqlConnection(StringaConnessione(Server, Database))
            Try
                ConnessioneSQL.Open()
            Catch ex As Exception
                ErroreApertura = True
            End Try
            If Not ErroreApertura Then

                StringaErrore = "select is_trustworthy_on"
                StringaErrore = StringaErrore & " from sys.databases"
                StringaErrore = StringaErrore & " where name = @NomeDatabase"
                ComandoLeggiProcedure = New SqlCommand(StringaErrore, ConnessioneSQL)
                ' The name is passed as a parameter here; only the ALTER in SetDatabaseTrustworthy
                ' has to quote it.
                ComandoLeggiProcedure.Parameters.AddWithValue("@NomeDatabase", Database)

                Try
                    DataReaderStoreProcedure = ComandoLeggiProcedure.ExecuteReader
                Catch EX As Exception
                    ErroreApertura = True
                End Try
                If Not ErroreApertura Then
                    With DataReaderStoreProcedure
                        If .HasRows Then

                            .Read()
                            IsDatabaseTrustworthy = .GetBoolean(0)

                        End If
                        .Close()
                    End With
                End If
                ConnessioneSQL.Close()
            End If
        End If
        ErroreFunzione_internal = ErroreApertura
        Return IsDatabaseTrustworthy
    End Function
    ''' <summary>
    ''' Shows a modal message box on each failure, so the call waits until the user closes it.
    ''' Returns True when the ALTER succeeds.
    ''' </summary>
    Public Function SetDatabaseTrustworthy(ByVal Server As String, ByVal Database As String) As Boolean
        ' Questa funzione imposta il DB in SQL2005 come TRUSTWORTHY 
        ' a seguito della modifica dello schema del DB è necessario reimpostare
        ' tale parametro nel caso in cui il DB utilizzi l'assembly .NET per le UDT
        ' (dal punto di vista della sicurezza è HACKABILE)

        ' Per i DB precedenti il parametro TRUSTWORTHY non esiste

        Dim ConnessioneSQL As SqlConnection
        Dim ComandoSQL As SqlCommand

        Dim StringaErrore As String
        Dim ErroreApertura As Boolean

        ErroreApertura = False
        NumeroErrore_internal = 0
        SetDatabaseTrustworthy = False

        If (Server.Trim <> "") And (Database.Trim <> "") Then

            ConnessioneSQL = New SqlConnection(StringaConnessione(Server, Database))
            Try
                ConnessioneSQL.Open()
            Catch anyExc As Exception
                ErroreApertura = True
                Microsoft.VisualBasic.MsgBox(anyExc.Message, vbCritical, My.Resources.Attenzione)
            End Try
            If Not ErroreApertura Then

                ' ALTER DATABASE does not accept a parameter for the name, so the name is
                ' bracket-quoted with each ] doubled: a]b becomes [a]]b].
                StringaErrore = "alter database [" & Database.Replace("]", "]]") & "] set trustworthy on"
                ComandoSQL = New SqlCommand(StringaErrore, ConnessioneSQL)

                Try
                    ComandoSQL.ExecuteNonQuery()
                Catch anyExc As Exception
                    ErroreApertura = True
                    Microsoft.VisualBasic.MsgBox(anyExc.Message, vbCritical, My.Resources.Attenzione)
                End Try
                ConnessioneSQL.Close()
            End If
        End If
        ErroreFunzione_internal = ErroreApertura
        Return (Server.Trim <> "") And (Database.Trim <> "") And Not (ErroreApertura)
    End Function

    ''' <summary>
    ''' A database counts as LanleRix when dbo.FNMajorVersion can be called in it. Any failure in the
    ''' open or the query returns False and puts the message in StringaErroreRiportato. A blank
    ''' server or database returns False and leaves that message unchanged.
    ''' </summary>
    Public Function IsLogiXDB(ByVal Server As String, ByVal Database As String, ByRef StringaErroreRiportato As String) As Boolean
        ' Questa funzione verifica se il database passato è un database LanleRix

        Dim ConnessioneSQL As SqlConnection
        Dim ComandoSQL As SqlCommand

        Dim StringaErrore As String
        Dim ErroreApertura As Boolean

        ErroreApertura = False
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        If (Server.Trim <> "") And (Database.Trim <> "") Then

            ConnessioneSQL = New SqlConnection(StringaConnessione(Server, Database))
            Try
                ConnessioneSQL.Open()
            Catch Exc As Exception
                ErroreApertura = True
                StringaErroreRiportato = Exc.Message
            End Try
            If Not ErroreApertura Then

                StringaErrore = "Select dbo.FNMajorVersion()"
                ComandoSQL = New SqlCommand(StringaErrore, ConnessioneSQL)

                Try
                    ' Only success matters here; the selected value is discarded.
                    ComandoSQL.ExecuteNonQuery()
                Catch Exc As Exception
                    ErroreFunzione_internal = True
                    StringaErroreRiportato = Exc.Message
                End Try
                ConnessioneSQL.Close()
            Else
                ErroreFunzione_internal = True
            End If
            IsLogiXDB = Not (ErroreFunzione_internal)
        Else
            IsLogiXDB = False
        End If
    End Function

#End Region

#Region " Metodi Privati "

    ''' <summary>
    ''' Connects through a new SP built with the timeout-only constructor. It therefore always uses
    ''' Windows authentication, whatever this instance uses.
    ''' </summary>
    Public Function IsUserAD(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal StringaUtente As String, ByRef StringaErrore As String) As Boolean
        ' Questa funzione torna True nel caso in cui la stringa Utente sia un utente AD

        Dim S As New SP(ConnectionTimeOut_internal)
        Dim ConnessioneSQL As SqlClient.SqlConnection
        Dim DataReaderOrganizzazioni As SqlClient.SqlDataReader = Nothing
        Dim ErroreFunzione As Boolean
        Dim StringaSQL As String
        Dim ComandoSQL As SqlClient.SqlCommand
        Dim SidComplessivo() As Byte

        IsUserAD = False
        ErroreFunzione = False

        ConnessioneSQL = New SqlClient.SqlConnection(S.StringaConnessione(NomeServer, NomeDatabase))
        Try
            ConnessioneSQL.Open()
        Catch e As System.Exception
            ErroreFunzione = True
            StringaErrore = e.Message
        End Try

        If Not ErroreFunzione Then

            StringaSQL = "Select suser_sid(@Utente)"
            ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
            ' A Nothing value would leave the parameter unsupplied and make the command fail, so
            ' an empty string is sent instead.
            ComandoSQL.Parameters.AddWithValue("@Utente", If(StringaUtente, ""))
            Try
                DataReaderOrganizzazioni = ComandoSQL.ExecuteReader
            Catch e As System.Exception
                ErroreFunzione = True
                StringaErrore = e.Message
            End Try

            If Not ErroreFunzione Then

                With DataReaderOrganizzazioni

                    If .HasRows Then

                        .Read()
                        Try
                            ' SUSER_SID returns NULL for a name the server cannot resolve. DBNull
                            ' then fails the cast to Byte(), and the result stays False. True
                            ' therefore means only that a SID was returned.
                            SidComplessivo = CType(.GetValue(0), Byte())
                            IsUserAD = True
                        Catch e As System.Exception
                            IsUserAD = False
                        End Try

                    Else

                        IsUserAD = False

                    End If
                    .Close()

                End With

            Else

                IsUserAD = False

            End If
            ConnessioneSQL.Close()
        Else

            IsUserAD = False

        End If

        Return IsUserAD

    End Function
    ''' <summary>
    ''' Reads the permission_set tinyint of the assembly named LanleRixDatabase, matched
    ''' case-insensitively after trimming. Like IsUserAD, it connects with Windows authentication. A
    ''' failed open, a failed query or a missing assembly all give ERRORE, with the reason in
    ''' StringaErrore.
    ''' </summary>
    Public Function LeggiAssemblyPermissionSet(ByVal NomeServer As String, ByVal NomeDataBase As String, ByRef StringaErrore As String) As AssemblyPermissionSet
        ' Questa funzione restituisce il permission set esadecimale dell'assembly LanleRixDatabase
        Dim S As New SP(ConnectionTimeOut_internal)
        Dim ConnessioneSQL As SqlClient.SqlConnection
        Dim DataReaderOrganizzazioni As SqlClient.SqlDataReader
        Dim ErroreFunzione As Boolean
        Dim StringaSQL As String
        Dim ComandoSQL As SqlClient.SqlCommand
        Dim AssemblyPermissionSetByT As Byte

        ' Inizializzo alla default
        LeggiAssemblyPermissionSet = AssemblyPermissionSet.SAFE
        ErroreFunzione = False

        ' Inizializzo la connessione
        ConnessioneSQL = New SqlClient.SqlConnection(S.StringaConnessione(NomeServer, NomeDataBase))
        Try
            ConnessioneSQL.Open()
        Catch e As System.Exception
            ErroreFunzione = True
            StringaErrore = e.Message
        End Try

        ' Leggo il permission set dal database
        If Not ErroreFunzione Then

            StringaSQL = "select permission_set, permission_set_desc"
            StringaSQL = StringaSQL & "  from sys.assemblies"
            StringaSQL = StringaSQL & "  where lower(ltrim(rtrim(name))) = N'lanlerixdatabase'"

            ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
            Try
                DataReaderOrganizzazioni = ComandoSQL.ExecuteReader
            Catch e As System.Exception
                ErroreFunzione = True
                StringaErrore = e.Message
            End Try

            If Not ErroreFunzione Then

                With DataReaderOrganizzazioni

                    If .HasRows Then

                        .Read()
                        Try
                            ' Converting a Byte to the enum never checks the range, so an unknown
                            ' value passes through. Only a failed read of the column ends in
                            ' UNSAFE.
                            AssemblyPermissionSetByT = .GetByte(0)
                            ' Provo a convertire
                            LeggiAssemblyPermissionSet = CType(AssemblyPermissionSetByT, AssemblyPermissionSet)
                        Catch e As System.Exception
                            LeggiAssemblyPermissionSet = AssemblyPermissionSet.UNSAFE
                        End Try

                    Else

                        LeggiAssemblyPermissionSet = AssemblyPermissionSet.ERRORE
                        StringaErrore = "Assembly not found"

                    End If

                End With

            Else

                LeggiAssemblyPermissionSet = AssemblyPermissionSet.ERRORE

            End If

        Else

            LeggiAssemblyPermissionSet = AssemblyPermissionSet.ERRORE

        End If

        ' Close does nothing harmful on a connection that never opened, so it runs on every path.
        ConnessioneSQL.Close()

        Return LeggiAssemblyPermissionSet

    End Function
    ''' <summary>
    ''' Failure texts are returned as if they were the description, so check StringaErrore to tell
    ''' them apart. SQL Server reports SAFE_ACCESS, EXTERNAL_ACCESS or UNSAFE_ACCESS here, which
    ''' differ from the keywords returned by StringaPermissionSet.
    ''' </summary>
    Public Function LeggiAssemblyPermissionSetDesc(ByVal NomeServer As String, ByVal NomeDataBase As String, ByRef StringaErrore As String) As String
        Dim S As New SP(ConnectionTimeOut_internal)
        Dim ConnessioneSQL As SqlClient.SqlConnection
        Dim DataReaderOrganizzazioni As SqlClient.SqlDataReader
        Dim ErroreFunzione As Boolean
        Dim StringaSQL As String
        Dim ComandoSQL As SqlClient.SqlCommand

        ' Inizializzo 
        LeggiAssemblyPermissionSetDesc = ""
        ErroreFunzione = False

        ' Inizializzo la connessione
        ConnessioneSQL = New SqlClient.SqlConnection(S.StringaConnessione(NomeServer, NomeDataBase))
        Try
            ConnessioneSQL.Open()
        Catch e As System.Exception
            ErroreFunzione = True
            StringaErrore = e.Message
        End Try

        ' Leggo il permission set dal database
        If Not ErroreFunzione Then

            StringaSQL = "select permission_set_desc"
            StringaSQL = StringaSQL & "  from sys.assemblies"
            StringaSQL = StringaSQL & "  where lower(ltrim(rtrim(name))) = N'lanlerixdatabase'"

            ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
            Try
                DataReaderOrganizzazioni = ComandoSQL.ExecuteReader
            Catch e As System.Exception
                ErroreFunzione = True
                StringaErrore = e.Message
            End Try

            If Not ErroreFunzione Then

                With DataReaderOrganizzazioni

                    If .HasRows Then

                        .Read()
                        LeggiAssemblyPermissionSetDesc = .GetString(0).Trim

                    Else

                        LeggiAssemblyPermissionSetDesc = "Assembly not found"
                        StringaErrore = "Assembly not found"

                    End If

                End With

            Else

                LeggiAssemblyPermissionSetDesc = "Error reading assembly"

            End If

        Else

            LeggiAssemblyPermissionSetDesc = "Error connecting to database"

        End If

        ConnessioneSQL.Close()

        Return LeggiAssemblyPermissionSetDesc

    End Function
    ''' <summary>
    ''' Gives the PERMISSION_SET keyword form. ERRORE and any value not listed give an empty string.
    ''' </summary>
    Public Function StringaPermissionSet(ByVal PermissionSet As AssemblyPermissionSet) As String
        Dim Stringa As String

        Stringa = ""
        Select Case PermissionSet
            Case AssemblyPermissionSet.SAFE
                Stringa = "SAFE"
            Case AssemblyPermissionSet.EXTERNAL_ACCESS
                Stringa = "EXTERNAL_ACCESS"
            Case AssemblyPermissionSet.UNSAFE
                Stringa = "UNSAFE"
        End Select

        Return Stringa

    End Function

#End Region

#Region " Confronto Date "
    ''' <summary>
    ''' Compares calendar dates only and ignores the time of day, so 08:00 and 23:00 on the same day
    ''' return 0.
    ''' </summary>
    Public Function ComparazioneEsattaDate(ByVal Data1 As Date, ByVal Data2 As Date) As Integer
        ' Questa funzione torna
        ' 1 Se la prima data è maggiore della seconda
        ' 0 se le date sono uguali
        ' -1 se la prima data è minore della seconda

        ' Mi serve confrontare la parte data "vera" delle due date

        If Year(Data1) = Year(Data2) Then

            If Month(Data1) = Month(Data2) Then

                If DateAndTime.Day(Data1) = DateAndTime.Day(Data2) Then

                    Return 0

                Else

                    If DateAndTime.Day(Data1) > DateAndTime.Day(Data2) Then
                        Return 1
                    Else
                        Return -1
                    End If

                End If

            Else

                If Month(Data1) > Month(Data2) Then
                    Return 1
                Else
                    Return -1
                End If

            End If

        Else

            If Year(Data1) > Year(Data2) Then
                Return 1
            Else
                Return -1
            End If

        End If

    End Function
    ''' <summary>
    ''' Converting a null SqlDateTime to Date throws, so every SqlDateTime argument in these
    ''' overloads must hold a value.
    ''' </summary>
    Public Function ComparazioneEsattaDate(ByVal Data1 As Date, ByVal Data2 As SqlTypes.SqlDateTime) As Integer
        ' Questa funzione torna
        ' 1 Se la prima data è maggiore della seconda
        ' 0 se le date sono uguali
        ' -1 se la prima data è minore della seconda

        Return ComparazioneEsattaDate(Data1, CType(Data2, Date))

    End Function
    Public Function ComparazioneEsattaDate(ByVal Data1 As SqlTypes.SqlDateTime, ByVal Data2 As Date) As Integer
        ' Questa funzione torna
        ' 1 Se la prima data è maggiore della seconda
        ' 0 se le date sono uguali
        ' -1 se la prima data è minore della seconda

        Return ComparazioneEsattaDate(CType(Data1, Date), Data2)
    End Function

    Public Function ComparazioneEsattaDate(ByVal Data1 As SqlTypes.SqlDateTime, ByVal Data2 As SqlTypes.SqlDateTime) As Integer
        ' Questa funzione torna
        ' 1 Se la prima data è maggiore della seconda
        ' 0 se le date sono uguali
        ' -1 se la prima data è minore della seconda

        Return ComparazioneEsattaDate(CType(Data1, Date), CType(Data2, Date))

    End Function
    ''' <summary>
    ''' IsDate and DateTime.Parse both follow the current culture, so the same text can be valid on
    ''' one machine and not on another. Nothing or text that cannot be parsed returns DATA_DUMMY.
    ''' </summary>
    Public Function ConvertiStringaInData(ByVal DataStringa As String) As Date
        If IsDate(DataStringa) Then
            Try
                ConvertiStringaInData = DateTime.Parse(DataStringa)
            Catch e As Exception
                ConvertiStringaInData = DATA_DUMMY
            End Try
        Else
            ConvertiStringaInData = DATA_DUMMY
        End If
    End Function
#End Region

End Class
