' Runs stored procedures that take an organization GUID, a call-type GUID, a reference year, a
' number, a text and a public flag. The first two methods run the same procedure, one blocking and
' one started asynchronously with a timed wait and cancellation. The third runs another procedure
' that also receives an operator identifier as bytes. Each method resolves the procedure name
' through Schema_internal and opens its own SqlConnection. It checks through sysobjects that the
' procedure exists in the dbo schema, then binds the parameters by name and executes. Nothing is
' returned: the outcome is left in ErroreFunzione_internal, NumeroErrore_internal and
' StringaErrore_internal, which the caller reads before another call overwrites them.
Imports System.Data.SqlClient  ' in questo modo non è necessario qualificare SqlConnection, SqlCommand e SqlDataReader
Imports System.Data.SqlDbType

Partial Public Class SP35

#Region "Stored Procedures Sincrone"

    Friend Sub SPChiamataAssegnaAMe350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)

        ' SP3_5_0 - Stored Procedure

        ' versione				: 3.5.74
        ' data creazione		: 28/08/06
        ' ultima modifica		: 28/08/06

        ' parametri gestiti

        ' @Ritorno				        : 0=Errore; 1=Tutto OK
        ' @StringaErrore		        : Testo del messaggio di errore
        ' @SwTestaDirittiEsecuzione     : se = 1 controlla sempre se l'utente connesso ha diritti di esecuzione

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataAssegnaAMe).NomeOggetto

        ' inizializza variabili generiche
        ErroreFunzione_internal = False
        ' Only the flag and the number are reset here. StringaErrore_internal keeps the previous
        ' call's text until a later step replaces it.
        NumeroErrore_internal = 0

        ' istanzia e apre la connessione al database
        Dim MyConnection As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        ' ErroreApertura starts as False, so it becomes True only when Open throws.
        Dim ErroreApertura As Boolean
        Try
            MyConnection.Open()
        Catch ex As Exception
            ErroreApertura = True
            StringaErrore_internal = ex.Message
        End Try
        ' An open failure returns before any command is built. The connection never opened, so
        ' nothing needs closing. NumeroErrore_internal stays 0 and StringaErrore_internal carries
        ' the exception message.
        If ErroreApertura Then
            ErroreFunzione_internal = True
            Exit Sub
        End If

        Dim MyCommand As SqlCommand

        ' verifica preliminare inerente alla presenza della Stored Procedure nel database aperto

        ' questa prima query verifica la presenza della Stored Procedure
        StringaSQL_internal = "Select * from Sysobjects"
        ' object_id yields NULL for an unknown name, so this query returns one row when the
        ' procedure exists and no rows otherwise. The name is passed as a parameter value, not
        ' concatenated into the SQL text.
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
        MyCommand = New SqlCommand(StringaSQL_internal, MyConnection)
        ' The name is wrapped as [dbo].[name] so that object_id resolves it in the dbo schema. For
        ' example, a procedure name P is looked up as [dbo].[P].
        MyCommand.Parameters.Add("@NomeOggetto", System.Data.SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando_internal & "]"
        Try
            ' The reader is stored in TabellaSQL_internal. If ExecuteReader throws, the flag set
            ' below makes the method skip the row check entirely.
            TabellaSQL_internal = MyCommand.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If Not ErroreFunzione_internal Then
            Dim VerificaSP As SqlDataReader
            VerificaSP = TabellaSQL_internal
            ' Only HasRows decides; the columns of the sysobjects row are never read.
            If VerificaSP.HasRows Then
                StringaErrore_internal = ""
                ErroreFunzione_internal = False
            Else
                ' stored non esistente
                ErroreFunzione_internal = True
                ' A missing procedure is reported with a resource text while NumeroErrore_internal
                ' stays 0. This keeps it distinct from an execution failure, which uses 1001.
                StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            ' The reader must be closed before the same connection executes the procedure.
            ' SqlClient allows only one open reader per connection unless multiple active result
            ' sets are enabled.
            VerificaSP.Close()
        End If

        If Not ErroreFunzione_internal Then
            ' prepara la query
            Try
                ' MyCommand is replaced by a command whose text is the bare procedure name with
                ' CommandType StoredProcedure. SqlClient then sends each parameter by its name, so
                ' the order of the Add calls does not affect matching.
                MyCommand = New SqlCommand(NomeComando_internal, MyConnection)
                MyCommand.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not ErroreFunzione_internal Then

                ' imposta i parametri della query

                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = System.Data.SqlDbType.Int
                ' @Ritorno and @StringaErrore are the two values read back after execution. A
                ' positive @Ritorno is the only success signal used below.
                ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
                ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' A variable-length output parameter needs an explicit Size, or SqlClient rejects
                ' the command. 4000 is the largest non-MAX NVarChar length, so a longer message
                ' from the procedure comes back cut to 4000 characters.
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output

                ' Each input is typed explicitly so the .NET value maps to a fixed SQL type.
                ' Boolean maps to Bit, Guid to UniqueIdentifier, Short to SmallInt (the same
                ' range, -32768 to 32767) and Integer to Int.
                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = System.Data.SqlDbType.Bit
                ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                MyCommand.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDTipoChiamata"
                TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                NomeParametroSQL_internal = "@AnnoRiferimento"
                TipoParametroSQL_internal = System.Data.SqlDbType.SmallInt
                ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                MyCommand.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                NomeParametroSQL_internal = "@NumeroChiamata"
                TipoParametroSQL_internal = System.Data.SqlDbType.Int
                ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                MyCommand.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata


                ' No Size is set, so SqlClient derives it from the string's length. If
                ' TestoWorkinfo is Nothing, the parameter has no value and SqlClient omits it from
                ' the call. The procedure's default then applies, or the call fails and is
                ' reported as 1001.
                NomeParametroSQL_internal = "@TestoWorkinfo"
                TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
                ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                MyCommand.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

                NomeParametroSQL_internal = "@SwPublic"
                TipoParametroSQL_internal = System.Data.SqlDbType.Bit
                ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                MyCommand.Parameters(NomeParametroSQL_internal).Value = SwPublic


                ' lancia la procedura
                Try
                    ' Any exception here, including an error raised inside the procedure with
                    ' enough severity to surface as a SqlException, becomes number 1001 with the
                    ' exception message. The output parameters are then not read.
                    MyCommand.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then
                    ' acquisisce i parametri di uscita
                    Try
                        ' CType to Integer throws when the value is DBNull, for example when the
                        ' procedure returns NULL in @Ritorno. That case is mapped to -1 with the
                        ' exception's message.
                        NumeroErrore_internal = CType(MyCommand.Parameters("@Ritorno").Value, Integer)
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try

                    Try
                        ' This read runs even after a failed @Ritorno read, so the exception
                        ' message just stored is replaced by the procedure's own text. If this
                        ' cast also throws, the text becomes an empty string.
                        StringaErrore_internal = CType(MyCommand.Parameters("@StringaErrore").Value, String)
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' completa la risposta
                    If NumeroErrore_internal > 0 Then
                        ' Any positive number counts as success. For example, @Ritorno = 1 gives
                        ' ErroreFunzione_internal = False, while 0, -1 or any negative value gives
                        ' True.
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If

                    ' indica la descrizione di errore associata al numero di errore utilizzato in DLL condivisa
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                        ' Here the lookup runs on success as well as failure, skipping only -1 and
                        ' -2, so the procedure's @StringaErrore text is replaced in every other
                        ' case. For example, @Ritorno = 0 gives StringaDescrizioneErrore35(name,
                        ' 0). With -1, the text read from @StringaErrore stays.
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                    End If
                End If
            End If
        End If

        ' chiude la connessione
        MyConnection.Close()


    End Sub


#End Region

#Region "Stored Procedures ASINCRONE"

    ''' <summary>
    ''' Runs the same procedure with the same parameters as SPChiamataAssegnaAMe350, but starts it
    ''' with BeginExecuteNonQuery and waits through an SP helper built with
    ''' ConnectionTimeOut_internal. When that helper reports False, the command is cancelled and the
    ''' result is -1002 with a timeout resource text. No Description lookup is made in that case.
    ''' </summary>
    Friend Sub SPChiamataAssegnaAMe350_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)

        ' SP3_5_0 - Stored Procedure

        ' versione				: 3.5.74
        ' data creazione		: 28/08/06
        ' ultima modifica		: 28/08/06

        ' parametri gestiti

        ' @Ritorno				        : 0=Errore; 1=Tutto OK
        ' @StringaErrore		        : Testo del messaggio di errore
        ' @SwTestaDirittiEsecuzione     : se = 1 controlla sempre se l'utente connesso ha diritti di esecuzione

        Dim GestioneSP As New SP(ConnectionTimeOut_internal)

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataAssegnaAMe).NomeOggetto

        ' inizializza variabili generiche
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' istanzia e apre la connessione al database
        Dim MyConnection As New SqlConnection(StringaConnessioneAsincrona(NomeServer, NomeDataBase))
        Dim ErroreApertura As Boolean
        Try
            ' The connection string comes from StringaConnessioneAsincrona rather than
            ' StringaConnessione. On .NET Framework before 4.5, BeginExecuteNonQuery throws unless
            ' the connection string enables asynchronous processing.
            MyConnection.Open()
        Catch ex As Exception
            ErroreApertura = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreApertura Then
            ErroreFunzione_internal = True
            Exit Sub
        End If

        Dim MyCommand As SqlCommand

        ' verifica preliminare inerente alla presenza della Stored Procedure nel database aperto

        ' questa prima query verifica la presenza della Stored Procedure
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
        MyCommand = New SqlCommand(StringaSQL_internal, MyConnection)
        MyCommand.Parameters.Add("@NomeOggetto", System.Data.SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando_internal & "]"
        Try
            TabellaSQL_internal = MyCommand.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If Not ErroreFunzione_internal Then
            Dim VerificaSP As SqlDataReader
            VerificaSP = TabellaSQL_internal
            If VerificaSP.HasRows Then
                StringaErrore_internal = ""
                ErroreFunzione_internal = False
            Else
                ' stored non esistente
                ErroreFunzione_internal = True
                StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            ' As in the blocking version, the reader is closed before BeginExecuteNonQuery uses
            ' the same connection.
            VerificaSP.Close()
        End If

        If Not ErroreFunzione_internal Then
            ' prepara la query
            Try
                MyCommand = New SqlCommand(NomeComando_internal, MyConnection)
                MyCommand.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not ErroreFunzione_internal Then

                ' imposta i parametri della query

                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = System.Data.SqlDbType.Int
                ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
                ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = System.Data.SqlDbType.Bit
                ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                MyCommand.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDTipoChiamata"
                TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                NomeParametroSQL_internal = "@AnnoRiferimento"
                TipoParametroSQL_internal = System.Data.SqlDbType.SmallInt
                ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                MyCommand.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                NomeParametroSQL_internal = "@NumeroChiamata"
                TipoParametroSQL_internal = System.Data.SqlDbType.Int
                ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                MyCommand.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata


                NomeParametroSQL_internal = "@TestoWorkinfo"
                TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
                ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                MyCommand.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

                NomeParametroSQL_internal = "@SwPublic"
                TipoParametroSQL_internal = System.Data.SqlDbType.Bit
                ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                MyCommand.Parameters(NomeParametroSQL_internal).Value = SwPublic


                ' lancia la procedura
                Dim Async As IAsyncResult
                Try
                    ' BeginExecuteNonQuery returns at once with an IAsyncResult. If it throws,
                    ' Async stays Nothing, but the error flag keeps the code from waiting on or
                    ' ending it.
                    Async = MyCommand.BeginExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try

                ' AttendiRitardoQueryAsincrona receives the handle, AsyncQueryTimeOut_internal
                ' converted with CShort, and SleepThreadTimeOut_internal. True leads to
                ' EndExecuteNonQuery and False leads to cancellation. CShort throws
                ' OverflowException for a value outside -32768 to 32767, and that conversion sits
                ' outside any Try.
                If Not ErroreFunzione_internal Then
                    ' aspetta l'esecuzione asincrona
                    If GestioneSP.AttendiRitardoQueryAsincrona(Async, CShort(AsyncQueryTimeOut_internal), SleepThreadTimeOut_internal) Then
                        ' acquisisce i parametri di ritorno
                        Try
                            ' EndExecuteNonQuery completes the call and rethrows any execution
                            ' error, which is reported as 1001 like a failed start. Output
                            ' parameter values are filled only once the command has completed, so
                            ' @Ritorno is read after this line.
                            MyCommand.EndExecuteNonQuery(Async)
                        Catch ex As Exception
                            ErroreFunzione_internal = True
                            NumeroErrore_internal = 1001
                            StringaErrore_internal = ex.Message
                        End Try

                        If Not ErroreFunzione_internal Then
                            ' acquisisce i parametri di uscita
                            Try
                                ' This read works as in the blocking path: an unreadable @Ritorno
                                ' becomes -1, and its message is then replaced by the
                                ' @StringaErrore read that follows.
                                NumeroErrore_internal = CType(MyCommand.Parameters("@Ritorno").Value, Integer)
                            Catch ex As Exception
                                NumeroErrore_internal = -1
                                StringaErrore_internal = ex.Message
                            End Try

                            Try
                                StringaErrore_internal = CType(MyCommand.Parameters("@StringaErrore").Value, String)
                            Catch ex As Exception
                                StringaErrore_internal = ""
                            End Try

                            ' completa la risposta
                            If NumeroErrore_internal > 0 Then
                                ' In this method the description lookup is nested in the failure
                                ' branch. A positive @Ritorno therefore keeps the procedure's own
                                ' @StringaErrore text, whereas SPChiamataAssegnaAMe350 also
                                ' replaces it on success.
                                ErroreFunzione_internal = False
                            Else
                                ErroreFunzione_internal = True

                                ' indica la descrizione di errore associata al numero di errore utilizzato in DLL condivisa
                                If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                                    ' For example, @Ritorno = 0 sets the flag and replaces the
                                    ' text with StringaDescrizioneErrore35(name, 0). A -1 from a
                                    ' failed read skips this and keeps the @StringaErrore text.
                                    StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                                End If
                            End If
                        End If

                    Else
                        ' Cancellation is handed to AnnullaQueryAsincrona together with the
                        ' command and the handle, and EndExecuteNonQuery is not called on this
                        ' path. The code -1002 tells the caller that the wait limit was reached,
                        ' as distinct from 1001 for an execution error.
                        GestioneSP.AnnullaQueryAsincrona(MyCommand, Async)
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = -1002
                        StringaErrore_internal = My.Resources.Resources.La_query_è_stata_terminata_per_superamento_dei_limiti_di_tempo_prefissati
                    End If
                End If
            End If
        End If

        ' chiude la connessione
        MyConnection.Close()


    End Sub


#End Region

#Region "Stored Procedures Sincrone"

    Friend Sub SPChiamataMiaAssegnaAdAltroOperatoreNelMioGruppo350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SIDOperatoreAssegnato As Byte(), ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)

        ' SP3_5_0 - Stored Procedure

        ' versione				: 3.5.74
        ' data creazione		: 28/08/06
        ' ultima modifica		: 28/08/06

        ' parametri gestiti

        ' @Ritorno				        : 0=Errore; 1=Tutto OK
        ' @StringaErrore		        : Testo del messaggio di errore
        ' @SwTestaDirittiEsecuzione     : se = 1 controlla sempre se l'utente connesso ha diritti di esecuzione

        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPChiamataMiaAssegnaAdAltroOperatoreNelMioGruppo).NomeOggetto

        ' inizializza variabili generiche
        ErroreFunzione_internal = False
        ' As in the other methods, StringaErrore_internal is not reset at this point.
        NumeroErrore_internal = 0

        ' istanzia e apre la connessione al database
        Dim MyConnection As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim ErroreApertura As Boolean
        Try
            MyConnection.Open()
        Catch ex As Exception
            ErroreApertura = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreApertura Then
            ErroreFunzione_internal = True
            Exit Sub
        End If

        Dim MyCommand As SqlCommand

        ' verifica preliminare inerente alla presenza della Stored Procedure nel database aperto

        ' questa prima query verifica la presenza della Stored Procedure
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
        MyCommand = New SqlCommand(StringaSQL_internal, MyConnection)
        MyCommand.Parameters.Add("@NomeOggetto", System.Data.SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando_internal & "]"
        Try
            TabellaSQL_internal = MyCommand.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try

        If Not ErroreFunzione_internal Then
            Dim VerificaSP As SqlDataReader
            VerificaSP = TabellaSQL_internal
            If VerificaSP.HasRows Then
                StringaErrore_internal = ""
                ErroreFunzione_internal = False
            Else
                ' stored non esistente
                ErroreFunzione_internal = True
                ' An unavailable procedure is reported before any parameter is built, with
                ' NumeroErrore_internal still 0.
                StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            VerificaSP.Close()
        End If

        If Not ErroreFunzione_internal Then
            ' prepara la query
            Try
                MyCommand = New SqlCommand(NomeComando_internal, MyConnection)
                MyCommand.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If Not ErroreFunzione_internal Then

                ' imposta i parametri della query

                NomeParametroSQL_internal = "@Ritorno"
                TipoParametroSQL_internal = System.Data.SqlDbType.Int
                ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Value = 0
                ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output

                NomeParametroSQL_internal = "@StringaErrore"
                TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
                ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ParametroSQL_internal.Size = 4000
                ParametroSQL_internal.Value = ""
                ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output

                NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                TipoParametroSQL_internal = System.Data.SqlDbType.Bit
                ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                MyCommand.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                NomeParametroSQL_internal = "@SIDOrganizzazione"
                TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                NomeParametroSQL_internal = "@SIDTipoChiamata"
                TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                MyCommand.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                NomeParametroSQL_internal = "@AnnoRiferimento"
                TipoParametroSQL_internal = System.Data.SqlDbType.SmallInt
                ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                MyCommand.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                NomeParametroSQL_internal = "@NumeroChiamata"
                TipoParametroSQL_internal = System.Data.SqlDbType.Int
                ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                MyCommand.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                NomeParametroSQL_internal = "@SIDOperatoreAssegnato"
                TipoParametroSQL_internal = System.Data.SqlDbType.Image
                ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                ' The byte array is sent as the Image binary type. The CType to Byte() does not
                ' change the value, since the argument is already Byte(). A Nothing array leaves
                ' the parameter without a value, with the same effect as a Nothing TestoWorkinfo.
                MyCommand.Parameters(NomeParametroSQL_internal).Value = CType(SIDOperatoreAssegnato, Byte())

                NomeParametroSQL_internal = "@TestoWorkinfo"
                TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
                ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                MyCommand.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

                NomeParametroSQL_internal = "@SwPublic"
                TipoParametroSQL_internal = System.Data.SqlDbType.Bit
                ParametroSQL_internal = MyCommand.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                MyCommand.Parameters(NomeParametroSQL_internal).Value = SwPublic


                ' lancia la procedura
                Try
                    ' A failure here gives 1001 and skips the output reads, so
                    ' StringaErrore_internal holds the SqlClient message.
                    MyCommand.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    NumeroErrore_internal = 1001
                    StringaErrore_internal = ex.Message
                End Try

                If Not ErroreFunzione_internal Then
                    ' acquisisce i parametri di uscita
                    Try
                        ' An unreadable @Ritorno becomes -1, and the @StringaErrore read below
                        ' then replaces its exception message.
                        NumeroErrore_internal = CType(MyCommand.Parameters("@Ritorno").Value, Integer)
                    Catch ex As Exception
                        NumeroErrore_internal = -1
                        StringaErrore_internal = ex.Message
                    End Try

                    Try
                        StringaErrore_internal = CType(MyCommand.Parameters("@StringaErrore").Value, String)
                    Catch ex As Exception
                        StringaErrore_internal = ""
                    End Try

                    ' completa la risposta
                    If NumeroErrore_internal > 0 Then
                        ' For example, @Ritorno = 1 clears the flag, while 0 or a negative value
                        ' sets it.
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                    End If

                    ' indica la descrizione di errore associata al numero di errore utilizzato in DLL condivisa
                    If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                        ' As in SPChiamataAssegnaAMe350, the lookup runs for success and failure
                        ' alike, except for -1 and -2. For example, @Ritorno = 3 leaves the flag
                        ' False and sets the text to StringaDescrizioneErrore35(name, 3).
                        StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                    End If
                End If
            End If
        End If

        ' chiude la connessione
        MyConnection.Close()


    End Sub


#End Region

End Class
