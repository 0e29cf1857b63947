' Four Friend subs of SP35 each run one SQL Server stored procedure. Each gets the procedure name
' from Schema_internal and opens a connection built by StringaConnessione. It then checks
' sysobjects that the procedure exists, closes that reader, and calls the procedure with two
' output parameters plus its typed inputs. Nothing is returned: the result is left in shared class
' members, with ErroreFunzione_internal as the failure flag, NumeroErrore_internal as the code and
' StringaErrore_internal as the message. The four subs differ only in which procedure they name
' and which Guid and text inputs they bind.
Imports System.Data.SqlClient

Partial Public Class SP35

#Region "Dichiarazioni"

#End Region

#Region "Stored Procedures Versione V8.50"

#Region "Stored Procedures Versione V5.00"


	''' <summary>
	''' Runs the procedure mapped to CodiceOggetto35.SPTipoPostazioneElimina with
	''' SwTestaDirittiEsecuzione, SIDOrganizzazione and SIDTipoPostazione. It reports only through
	''' the shared _internal members. On return ErroreFunzione_internal is True after a failed Open,
	''' a missing procedure, a failed command setup, a thrown execution error, or a return code of
	''' zero or less.
	''' </summary>
	Friend Sub SPTipoPostazioneElimina350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean _
											   , ByVal SIDOrganizzazione As System.Guid _
											   , ByVal SIDTipoPostazione As System.Guid)

        '*** Imposta il nome della stored procedure
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPTipoPostazioneElimina).NomeOggetto

        '***	Impostazione iniziale delle variabili standard
        ErroreFunzione_internal = False
        ' StringaErrore_internal is not reset here, but every exit path below writes it, so after
        ' the call all three members describe this call only.
        NumeroErrore_internal = 0

        '***	Apertura connessione
        Dim Connessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        ' A connection that will not open jumps to Errore2, which only raises the flag. It skips
        ' the close because nothing was opened, and NumeroErrore_internal stays 0 on that path.
        Try
            Connessione.Open()
        Catch ex As Exception
            StringaErrore_internal = ex.Message
            GoTo Errore2
        End Try

        '*** Verifica presenza stored procedure nella base dati
        StringaSQL_internal = "Select * from Sysobjects"
        ' The procedure name travels as a parameter and is concatenated inside the T-SQL
        ' expression, so a mapped name X is looked up as [dbo].[X]. An unknown name makes
        ' object_id return NULL, id = NULL matches no row, and HasRows comes back False.
        StringaSQL_internal += " where id = object_id(N'[dbo].[' + @NomeComando + ']')"
        Dim Cmd As New SqlCommand(StringaSQL_internal, Connessione)
        Cmd.Parameters.AddWithValue("@NomeComando", NomeComando_internal)
        Try
            ' If the existence query itself throws, the flag is set and the whole execution block
            ' below is skipped. Control then falls through to Errore, where the connection is
            ' closed.
            TabellaSQL_internal = Cmd.ExecuteReader
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreFunzione_internal = False Then
            With TabellaSQL_internal
                ' Any row at all counts as present; no column of the sysobjects row is read.
                If .HasRows Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' The reader must be closed before the same connection runs another command,
                ' because SqlClient allows only one open reader per connection unless multiple
                ' active result sets are enabled.
                .Close()
            End With
        End If

        '*** Esecuzione della stored procedures
        If ErroreFunzione_internal = False Then

            '***	Imposto il comando SQL per Stored Procedures
            Try
                ' A fresh SqlCommand replaces the lookup command, so the @NomeComando parameter
                ' does not carry over. A failure here jumps straight to Errore, so the open
                ' connection is still closed.
                Cmd = New SqlCommand(NomeComando_internal, Connessione)
                Cmd.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                'Errore durante la preparazione del comando SQL
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
                GoTo Errore
            End Try

            '*** Imposto i parametri di ritorno
            NomeParametroSQL_internal = "@Ritorno"
            TipoParametroSQL_internal = SqlDbType.Int
            ' @Ritorno is an output parameter, not a return-value parameter, so the procedure has
            ' to declare an int output argument with this name. If it does not, the call throws
            ' and ends with code 1001.
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ParametroSQL_internal.Value = 0
            ParametroSQL_internal.Direction = ParameterDirection.Output
            '*** Imposto il parametro contenente la eventuale descrizione dell'errore restituito dalla stored procedure
            NomeParametroSQL_internal = "@StringaErrore"
            TipoParametroSQL_internal = SqlDbType.NVarChar
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ' For a variable-length output, Size sets the buffer that receives it, so message text
            ' longer than 4000 characters can come back truncated.
            ParametroSQL_internal.Size = 4000
            ParametroSQL_internal.Value = ""
            ParametroSQL_internal.Direction = ParameterDirection.Output

            '*** Imposto i parametri della stored procedures
            '***	@SwTestaDirittiEsecuzione	bit
            NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
            TipoParametroSQL_internal = SqlDbType.Bit
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            Cmd.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

            '***	@SIDOrganizzazione			uniqueidentifier,
            NomeParametroSQL_internal = "@SIDOrganizzazione"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ' Guid is a value type, so these parameters always carry a concrete uniqueidentifier
            ' and never DBNull.
            Cmd.Parameters.Item(NomeParametroSQL_internal).Value = SIDOrganizzazione
			
            '***	@SIDTipoPostazione			uniqueidentifier,
            NomeParametroSQL_internal = "@SIDTipoPostazione"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            Cmd.Parameters.Item(NomeParametroSQL_internal).Value = SIDTipoPostazione

            '*** Esecuzione della stored procedure
            Try
                ' Any exception thrown by the call sets the fixed code 1001 with the exception
                ' text. In that case neither output parameter is read and the translation below is
                ' skipped, so the raw message is what remains.
                Cmd.ExecuteNonQuery()

            Catch ex As Exception
                ErroreFunzione_internal = True
                NumeroErrore_internal = 1001
                StringaErrore_internal = ex.Message
            End Try
            If ErroreFunzione_internal = False Then
                'Acquisizione valore di ritorno della Stored Procedures
                Try
                    ' CInt throws when the procedure leaves @Ritorno NULL (DBNull), and the code
                    ' then becomes -1. The message stored in this Catch does not last, because the
                    ' next step overwrites StringaErrore_internal with the @StringaErrore output
                    ' or with an empty string.
                    NumeroErrore_internal = CInt(Cmd.Parameters.Item("@Ritorno").Value)
                Catch ex As Exception
                    NumeroErrore_internal = -1
                    StringaErrore_internal = ex.Message
                End Try
                'Acquisizione parametro di uscita
                Try
                    ' CStr of DBNull throws, so a NULL @StringaErrore leaves an empty message
                    ' instead of an exception.
                    StringaErrore_internal = CStr(Cmd.Parameters.Item("@StringaErrore").Value)
                Catch ex As Exception
                    StringaErrore_internal = ""
                End Try
                ' The flag depends only on the sign of the code. For example, @Ritorno = 3 gives
                ' flag False and code 3, while @Ritorno = 0 or -1 gives flag True.
                If NumeroErrore_internal > 0 Then
                    'Errore segnalato dalla stored procedure
                    ErroreFunzione_internal = False
                Else
                    'Errore generico
                    ErroreFunzione_internal = True
                End If
                'Traduzione eventuale codice di errore
                If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                    ' Every code other than -1 and -2 has its message replaced by what
                    ' StringaDescrizioneErrore35 returns for this procedure name and code. The
                    ' procedure's own @StringaErrore text therefore survives only for those two
                    ' codes. For example, code 3 or 0 is translated, while code -2 keeps the
                    ' procedure's text.
                    StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                End If
            End If
        End If


' The normal path, the failed lookup and the command-setup failure all end here, so the opened
' connection is closed on each of them. Exit Sub keeps these paths from running Errore2.
Errore:
        '*** Chiude la connessione
        Connessione.Close()

        Exit Sub

' Reached only from a failed Open. It raises the flag and keeps the exception message already
' stored.
Errore2:
        ErroreFunzione_internal = True
    End Sub

    ''' <summary>
    ''' Follows the same check, call and translation steps as SPTipoPostazioneElimina350, for the
    ''' procedure mapped to CodiceOggetto35.SPRoomCreaOModifica. It binds six Guids, from
    ''' SIDOrganizzazione through SIDRoom, plus DescrizioneRoom as text.
    ''' </summary>
    Friend Sub SPRoomCreaOModifica350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean _
											   , ByVal SIDOrganizzazione As System.Guid _
											   , ByVal SIDArea As System.Guid _
											   , ByVal SIDSito As System.Guid _
											   , ByVal SIDBuilding As System.Guid _
											   , ByVal SIDPiano As System.Guid _
											   , ByVal SIDRoom As System.Guid _
											   , ByVal DescrizioneRoom As String)

        '*** Imposta il nome della stored procedure
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPRoomCreaOModifica).NomeOggetto

        '***	Impostazione iniziale delle variabili standard
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        '***	Apertura connessione
        Dim Connessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        ' On a failed Open this sub leaves through Errore2 with the flag True and
        ' NumeroErrore_internal still 0.
        Try
            Connessione.Open()
        Catch ex As Exception
            StringaErrore_internal = ex.Message
            GoTo Errore2
        End Try

        '*** Verifica presenza stored procedure nella base dati
        StringaSQL_internal = "Select * from Sysobjects"
        ' The lookup gives a missing procedure its own outcome: code 0 with the resource message,
        ' rather than code 1001 with a raw SQL error from the call below.
        StringaSQL_internal += " where id = object_id(N'[dbo].[' + @NomeComando + ']')"
        Dim Cmd As New SqlCommand(StringaSQL_internal, Connessione)
        Cmd.Parameters.AddWithValue("@NomeComando", NomeComando_internal)
        Try
            TabellaSQL_internal = Cmd.ExecuteReader
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreFunzione_internal = False Then
            With TabellaSQL_internal
                If .HasRows Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' Closing the reader here frees the connection for the stored-procedure command
                ' built next.
                .Close()
            End With
        End If

        '*** Esecuzione della stored procedures
        If ErroreFunzione_internal = False Then

            '***	Imposto il comando SQL per Stored Procedures
            Try
                ' A setup failure skips all parameter binding and execution and goes straight to
                ' the close at Errore.
                Cmd = New SqlCommand(NomeComando_internal, Connessione)
                Cmd.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                'Errore durante la preparazione del comando SQL
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
                GoTo Errore
            End Try

            '*** Imposto i parametri di ritorno
            NomeParametroSQL_internal = "@Ritorno"
            TipoParametroSQL_internal = SqlDbType.Int
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ParametroSQL_internal.Value = 0
            ParametroSQL_internal.Direction = ParameterDirection.Output
            '*** Imposto il parametro contenente la eventuale descrizione dell'errore restituito dalla stored procedure
            NomeParametroSQL_internal = "@StringaErrore"
            TipoParametroSQL_internal = SqlDbType.NVarChar
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ParametroSQL_internal.Size = 4000
            ParametroSQL_internal.Value = ""
            ParametroSQL_internal.Direction = ParameterDirection.Output

            '*** Imposto i parametri della stored procedures
            '***	@SwTestaDirittiEsecuzione	bit
            NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
            TipoParametroSQL_internal = SqlDbType.Bit
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            Cmd.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

            '***	@SIDOrganizzazione			uniqueidentifier,
            NomeParametroSQL_internal = "@SIDOrganizzazione"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ' With CommandType.StoredProcedure, SqlClient sends these parameters by name. Each
            ' name must match an argument of the procedure, and the order of the Add calls has no
            ' effect on binding.
            Cmd.Parameters.Item(NomeParametroSQL_internal).Value = SIDOrganizzazione

            '***	@SIDArea						uniqueidentifier,
            NomeParametroSQL_internal = "@SIDArea"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            Cmd.Parameters.Item(NomeParametroSQL_internal).Value = SIDArea

            '***	@SIDSito			uniqueidentifier,
            NomeParametroSQL_internal = "@SIDSito"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            Cmd.Parameters.Item(NomeParametroSQL_internal).Value = SIDSito

            '***	@SIDBuilding			uniqueidentifier,
            NomeParametroSQL_internal = "@SIDBuilding"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            Cmd.Parameters.Item(NomeParametroSQL_internal).Value = SIDBuilding

            '***	@SIDPiano			uniqueidentifier,
            NomeParametroSQL_internal = "@SIDPiano"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            Cmd.Parameters.Item(NomeParametroSQL_internal).Value = SIDPiano

            '***	@SIDRoom			uniqueidentifier,
            NomeParametroSQL_internal = "@SIDRoom"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            Cmd.Parameters.Item(NomeParametroSQL_internal).Value = SIDRoom

            '***	@DescrizioneRoom			varchar,
            NomeParametroSQL_internal = "@DescrizioneRoom"
            ' No Size is set, so the length is taken from the string value, and the .NET Unicode
            ' text is converted to the database code page for VarChar. A Nothing description is
            ' not turned into DBNull: SqlClient then treats the argument as not supplied, and
            ' without a default in the procedure the call throws and gets code 1001.
            TipoParametroSQL_internal = SqlDbType.VarChar
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            Cmd.Parameters.Item(NomeParametroSQL_internal).Value = DescrizioneRoom

            '*** Esecuzione della stored procedure
            Try
                ' An error raised by the procedure severely enough for SqlClient to throw lands in
                ' the Catch with code 1001, not in @Ritorno.
                Cmd.ExecuteNonQuery()

            Catch ex As Exception
                ErroreFunzione_internal = True
                NumeroErrore_internal = 1001
                StringaErrore_internal = ex.Message
            End Try
            If ErroreFunzione_internal = False Then
                'Acquisizione valore di ritorno della Stored Procedures
                Try
                    NumeroErrore_internal = CInt(Cmd.Parameters.Item("@Ritorno").Value)
                Catch ex As Exception
                    NumeroErrore_internal = -1
                    StringaErrore_internal = ex.Message
                End Try
                'Acquisizione parametro di uscita
                Try
                    StringaErrore_internal = CStr(Cmd.Parameters.Item("@StringaErrore").Value)
                Catch ex As Exception
                    StringaErrore_internal = ""
                End Try
                ' For example, @Ritorno = 1 leaves the flag False and sets the message from
                ' StringaDescrizioneErrore35 for code 1. @Ritorno = -2 sets the flag True and
                ' keeps the @StringaErrore text untranslated.
                If NumeroErrore_internal > 0 Then
                    'Errore segnalato dalla stored procedure
                    ErroreFunzione_internal = False
                Else
                    'Errore generico
                    ErroreFunzione_internal = True
                End If
                'Traduzione eventuale codice di errore
                If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                    StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                End If
            End If
        End If


' Closing here covers both a finished call and an early exit from the lookup or command setup.
Errore:
        '*** Chiude la connessione
        Connessione.Close()

        Exit Sub

Errore2:
        ErroreFunzione_internal = True
    End Sub

    ''' <summary>
    ''' Runs the procedure mapped to CodiceOggetto35.SPRoomElimina with the same six-Guid chain as
    ''' SPRoomCreaOModifica350 but no description. The existence check, call and code handling are
    ''' the same.
    ''' </summary>
    Friend Sub SPRoomElimina350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean _
											   , ByVal SIDOrganizzazione As System.Guid _
											   , ByVal SIDArea As System.Guid _
											   , ByVal SIDSito As System.Guid _
											   , ByVal SIDBuilding As System.Guid _
											   , ByVal SIDPiano As System.Guid _
											   , ByVal SIDRoom As System.Guid)

        '*** Imposta il nome della stored procedure
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPRoomElimina).NomeOggetto

        '***	Impostazione iniziale delle variabili standard
        ErroreFunzione_internal = False
        ' Each call resets the code and flag before anything else, so a failure here is never
        ' mixed with the outcome of an earlier sub.
        NumeroErrore_internal = 0

        '***	Apertura connessione
        Dim Connessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            Connessione.Open()
        Catch ex As Exception
            StringaErrore_internal = ex.Message
            GoTo Errore2
        End Try

        '*** Verifica presenza stored procedure nella base dati
        StringaSQL_internal = "Select * from Sysobjects"
        ' Only the dbo-qualified name is looked up, so a procedure under another schema is
        ' reported as not available for this version.
        StringaSQL_internal += " where id = object_id(N'[dbo].[' + @NomeComando + ']')"
        Dim Cmd As New SqlCommand(StringaSQL_internal, Connessione)
        Cmd.Parameters.AddWithValue("@NomeComando", NomeComando_internal)
        Try
            TabellaSQL_internal = Cmd.ExecuteReader
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreFunzione_internal = False Then
            With TabellaSQL_internal
                If .HasRows Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                ' From here on no reader is open on the connection, which ExecuteNonQuery below
                ' requires.
                .Close()
            End With
        End If

        '*** Esecuzione della stored procedures
        If ErroreFunzione_internal = False Then

            '***	Imposto il comando SQL per Stored Procedures
            Try
                Cmd = New SqlCommand(NomeComando_internal, Connessione)
                Cmd.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                'Errore durante la preparazione del comando SQL
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
                GoTo Errore
            End Try

            '*** Imposto i parametri di ritorno
            NomeParametroSQL_internal = "@Ritorno"
            TipoParametroSQL_internal = SqlDbType.Int
            ' The two output parameters come first in every sub, but name-based binding means this
            ' position carries no meaning for the procedure.
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ParametroSQL_internal.Value = 0
            ParametroSQL_internal.Direction = ParameterDirection.Output
            '*** Imposto il parametro contenente la eventuale descrizione dell'errore restituito dalla stored procedure
            NomeParametroSQL_internal = "@StringaErrore"
            TipoParametroSQL_internal = SqlDbType.NVarChar
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ParametroSQL_internal.Size = 4000
            ParametroSQL_internal.Value = ""
            ParametroSQL_internal.Direction = ParameterDirection.Output

            '*** Imposto i parametri della stored procedures
            '***	@SwTestaDirittiEsecuzione	bit
            NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
            TipoParametroSQL_internal = SqlDbType.Bit
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            Cmd.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

            '***	@SIDOrganizzazione			uniqueidentifier,
            NomeParametroSQL_internal = "@SIDOrganizzazione"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            Cmd.Parameters.Item(NomeParametroSQL_internal).Value = SIDOrganizzazione

            '***	@SIDArea						uniqueidentifier,
            NomeParametroSQL_internal = "@SIDArea"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            Cmd.Parameters.Item(NomeParametroSQL_internal).Value = SIDArea

            '***	@SIDSito			uniqueidentifier,
            NomeParametroSQL_internal = "@SIDSito"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            Cmd.Parameters.Item(NomeParametroSQL_internal).Value = SIDSito

            '***	@SIDBuilding			uniqueidentifier,
            NomeParametroSQL_internal = "@SIDBuilding"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            Cmd.Parameters.Item(NomeParametroSQL_internal).Value = SIDBuilding

            '***	@SIDPiano			uniqueidentifier,
            NomeParametroSQL_internal = "@SIDPiano"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            Cmd.Parameters.Item(NomeParametroSQL_internal).Value = SIDPiano

            '***	@SIDRoom			uniqueidentifier,
            NomeParametroSQL_internal = "@SIDRoom"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ' SIDRoom is the last input; unlike SPRoomCreaOModifica350, no text parameter follows.
            Cmd.Parameters.Item(NomeParametroSQL_internal).Value = SIDRoom

            '*** Esecuzione della stored procedure
            Try
                ' A thrown error here skips reading @Ritorno and @StringaErrore, so the code is
                ' 1001 whatever the procedure set.
                Cmd.ExecuteNonQuery()

            Catch ex As Exception
                ErroreFunzione_internal = True
                NumeroErrore_internal = 1001
                StringaErrore_internal = ex.Message
            End Try
            If ErroreFunzione_internal = False Then
                'Acquisizione valore di ritorno della Stored Procedures
                Try
                    NumeroErrore_internal = CInt(Cmd.Parameters.Item("@Ritorno").Value)
                Catch ex As Exception
                    NumeroErrore_internal = -1
                    StringaErrore_internal = ex.Message
                End Try
                'Acquisizione parametro di uscita
                Try
                    StringaErrore_internal = CStr(Cmd.Parameters.Item("@StringaErrore").Value)
                Catch ex As Exception
                    StringaErrore_internal = ""
                End Try
                ' Same sign rule: a code of 1 or more clears the flag, and zero or any negative
                ' value sets it.
                If NumeroErrore_internal > 0 Then
                    'Errore segnalato dalla stored procedure
                    ErroreFunzione_internal = False
                Else
                    'Errore generico
                    ErroreFunzione_internal = True
                End If
                'Traduzione eventuale codice di errore
                If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                    ' Codes -1 and -2 bypass translation. Every other code, including 1001-free
                    ' normal returns, gets the text looked up for this procedure name.
                    StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                End If
            End If
        End If


' Reached on the normal path and on the command-setup failure, so the opened connection is
' released before returning.
Errore:
        '*** Chiude la connessione
        Connessione.Close()

        Exit Sub

Errore2:
        ErroreFunzione_internal = True
    End Sub

    ''' <summary>
    ''' Runs the procedure mapped to CodiceOggetto35.SPSitoCreaOModifica with SIDOrganizzazione,
    ''' SIDArea, SIDSito and DescrizioneSito. It follows the same steps as SPRoomCreaOModifica350
    ''' with a shorter Guid chain.
    ''' </summary>
    Friend Sub SPSitoCreaOModifica350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean _
											   , ByVal SIDOrganizzazione As System.Guid _
											   , ByVal SIDArea As System.Guid _
											   , ByVal SIDSito As System.Guid _
											   , ByVal DescrizioneSito As String)

        '*** Imposta il nome della stored procedure
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPSitoCreaOModifica).NomeOggetto

        '***	Impostazione iniziale delle variabili standard
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        '***	Apertura connessione
        Dim Connessione As New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            Connessione.Open()
        Catch ex As Exception
            StringaErrore_internal = ex.Message
            ' As in the other subs, the failed-Open path never reaches the close at Errore,
            ' because nothing was opened.
            GoTo Errore2
        End Try

        '*** Verifica presenza stored procedure nella base dati
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal += " where id = object_id(N'[dbo].[' + @NomeComando + ']')"
        Dim Cmd As New SqlCommand(StringaSQL_internal, Connessione)
        Cmd.Parameters.AddWithValue("@NomeComando", NomeComando_internal)
        Try
            ' The reader is stored in the shared TabellaSQL_internal member, not a local, and
            ' stays open in that member until Close below.
            TabellaSQL_internal = Cmd.ExecuteReader
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
        End Try
        If ErroreFunzione_internal = False Then
            With TabellaSQL_internal
                If .HasRows Then
                    StringaErrore_internal = ""
                    ErroreFunzione_internal = False
                Else
                    ErroreFunzione_internal = True
                    StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                End If
                .Close()
            End With
        End If

        '*** Esecuzione della stored procedures
        If ErroreFunzione_internal = False Then

            '***	Imposto il comando SQL per Stored Procedures
            Try
                Cmd = New SqlCommand(NomeComando_internal, Connessione)
                Cmd.CommandType = CommandType.StoredProcedure
            Catch ex As Exception
                'Errore durante la preparazione del comando SQL
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
                ' This jump skips binding and execution but still passes through the close at
                ' Errore.
                GoTo Errore
            End Try

            '*** Imposto i parametri di ritorno
            NomeParametroSQL_internal = "@Ritorno"
            TipoParametroSQL_internal = SqlDbType.Int
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ParametroSQL_internal.Value = 0
            ParametroSQL_internal.Direction = ParameterDirection.Output
            '*** Imposto il parametro contenente la eventuale descrizione dell'errore restituito dalla stored procedure
            NomeParametroSQL_internal = "@StringaErrore"
            TipoParametroSQL_internal = SqlDbType.NVarChar
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            ParametroSQL_internal.Size = 4000
            ParametroSQL_internal.Value = ""
            ParametroSQL_internal.Direction = ParameterDirection.Output

            '*** Imposto i parametri della stored procedures
            '***	@SwTestaDirittiEsecuzione	bit
            NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
            TipoParametroSQL_internal = SqlDbType.Bit
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            Cmd.Parameters.Item(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

            '***	@SIDOrganizzazione			uniqueidentifier,
            NomeParametroSQL_internal = "@SIDOrganizzazione"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            Cmd.Parameters.Item(NomeParametroSQL_internal).Value = SIDOrganizzazione

            '***	@SIDArea						uniqueidentifier,
            NomeParametroSQL_internal = "@SIDArea"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            Cmd.Parameters.Item(NomeParametroSQL_internal).Value = SIDArea

            '***	@SIDSito			uniqueidentifier,
            NomeParametroSQL_internal = "@SIDSito"
            TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            Cmd.Parameters.Item(NomeParametroSQL_internal).Value = SIDSito

            '***	@DescrizioneSito			varchar,
            NomeParametroSQL_internal = "@DescrizioneSito"
            ' The same text rules as DescrizioneRoom apply: the length comes from the value, and a
            ' Nothing description is sent as not supplied.
            TipoParametroSQL_internal = SqlDbType.VarChar
            ParametroSQL_internal = Cmd.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
            Cmd.Parameters.Item(NomeParametroSQL_internal).Value = DescrizioneSito

            '*** Esecuzione della stored procedure
            Try
                Cmd.ExecuteNonQuery()

            Catch ex As Exception
                ErroreFunzione_internal = True
                ' 1001 marks an exception during the call itself. It is kept apart from -1, which
                ' marks an @Ritorno that could not be read after a call that did not throw.
                NumeroErrore_internal = 1001
                StringaErrore_internal = ex.Message
            End Try
            If ErroreFunzione_internal = False Then
                'Acquisizione valore di ritorno della Stored Procedures
                Try
                    ' A call that completes but leaves @Ritorno NULL ends with code -1, flag True
                    ' and the @StringaErrore text or an empty message.
                    NumeroErrore_internal = CInt(Cmd.Parameters.Item("@Ritorno").Value)
                Catch ex As Exception
                    NumeroErrore_internal = -1
                    StringaErrore_internal = ex.Message
                End Try
                'Acquisizione parametro di uscita
                Try
                    StringaErrore_internal = CStr(Cmd.Parameters.Item("@StringaErrore").Value)
                Catch ex As Exception
                    StringaErrore_internal = ""
                End Try
                If NumeroErrore_internal > 0 Then
                    'Errore segnalato dalla stored procedure
                    ErroreFunzione_internal = False
                Else
                    'Errore generico
                    ErroreFunzione_internal = True
                End If
                'Traduzione eventuale codice di errore
                If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                    ' For example, @Ritorno = 5 with @StringaErrore set to some text ends with
                    ' flag False, code 5 and the message from StringaDescrizioneErrore35, and the
                    ' procedure's own text is discarded.
                    StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                End If
            End If
        End If


Errore:
        '*** Chiude la connessione
        Connessione.Close()

        Exit Sub

Errore2:
        ' On this path the code remains 0, so only the flag and the exception message report the
        ' failed Open.
        ErroreFunzione_internal = True
    End Sub

#End Region

#End Region

End Class
