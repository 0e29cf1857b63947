Imports System.Data.SqlClient

Partial Public Class SP35

    #Region "Dichiarazioni"

    ' Schema del database, utilizzato per le comuni funzioni di accesso ai dati

    #End Region

    #Region "Subroutine"

    Friend Sub SPQueryRentadorRegioneComponenteElimina350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDRegione As Guid, ByVal SIDOrganizzazione As Guid, ByVal SIDArea As Guid)
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim ErroreConnessione As Boolean
        ' default sono i parametri alla chiamata della procedura
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPQueryRentadorRegioneComponenteElimina).NomeOggetto
        ' The result fields are reset at the start of each call. StringaErrore_internal is not
        ' reset here, but every path below writes it.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        Connessione = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            Connessione.Open()
        Catch exConnessione As Exception
            ' A failed open keeps the exception text and leaves NumeroErrore_internal at 0. The
            ' error flag is set in the Else branch at the end of the method.
            ErroreConnessione = True
            StringaErrore_internal = exConnessione.Message
        End Try
        ' se la chiamata e corretta e la connessione al database e' andata a buon fine imposta il comando e testa l'esistenza
        If ErroreConnessione = False Then
            ' Testa che la chiamata alla procedura esista e che i parametri coincidano
            StringaSQL_internal = "Select * from Sysobjects"
            ' object_id returns NULL when the name is unknown or not visible to the connecting
            ' login, and id = NULL matches no row. Both cases therefore end as "procedure not
            ' available".
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL_internal, Connessione)
            ' The brackets and the fixed dbo schema mean only a dbo object with exactly this name
            ' is found. Any object type under that name yields a row, and the parameter list is
            ' not compared.
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
            ' esegue il comando per testare l'esistenza della procedura
            Try
                TabellaSQL_internal = Comando.ExecuteReader
            Catch exSQL As Exception
                ' errore SQL
                ErroreFunzione_internal = True
                StringaErrore_internal = exSQL.Message
            End Try
            ' se non ci sono errori controlla che la tabella contenga almeno una riga
            If ErroreFunzione_internal = False Then
                ' The reader has to be closed before the procedure runs on the same connection,
                ' because a connection without MARS allows only one open reader.
                With TabellaSQL_internal
                    If .HasRows = True Then
                        ' esiste la procedura
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ' non esiste la procedura
                        ErroreFunzione_internal = True
                        ' A missing procedure leaves NumeroErrore_internal at 0, the same code as
                        ' a connection failure, so the two differ only in the message.
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' chiude l'oggetto DataReader
                    .Close()
                End With
            End If
            ' Testa che la chiamata alla procedura esista e ne esegue la chiamata
            If ErroreFunzione_internal = False Then
                Try
                    Comando = New SqlCommand(NomeComando_internal, Connessione)
                    ' With CommandType.StoredProcedure the text is just the procedure name.
                    ' Parameters bind by name, so their order below need not follow the
                    ' procedure's declaration.
                    Comando.CommandType = System.Data.CommandType.StoredProcedure
                Catch exSQL As Exception
                    ' errore SQL
                    ErroreFunzione_internal = True
                    StringaErrore_internal = exSQL.Message
                End Try
                ' esiste la stored procedure
                If ErroreFunzione_internal = False Then
                    ' Parametro: @Ritorno
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = System.Data.SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ' Output parameters are read back after ExecuteNonQuery, and the values set
                    ' here are only starting values.
                    ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output
                    ' Parametro: @StringaErrore
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' SqlClient rejects a variable-length output parameter whose Size is 0, so the
                    ' size must be set. 4000 is the largest non-MAX nvarchar length, and longer
                    ' text from the procedure is cut to it.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output
                    ' Parametro: @SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = System.Data.SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Parameters(name) returns the parameter just added, so this is the same
                    ' object as ParametroSQL_internal.
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    ' Parametro: @SIDRegione
                    NomeParametroSQL_internal = "@SIDRegione"
                    TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDRegione
                    ' Parametro: @SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    ' Parametro: @SIDArea
                    NomeParametroSQL_internal = "@SIDArea"
                    TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDArea
                    ' esegue la stored procedure
                    Try
                        Comando.ExecuteNonQuery()
                    Catch exSQL As Exception
                        ' errore SQL
                        ErroreFunzione_internal = True
                        ' 1001 marks an exception raised while running the procedure, as opposed
                        ' to a code returned in @Ritorno. The flag stays set, so the block below
                        ' is skipped and the raw exception text is kept.
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = exSQL.Message
                    End Try
                    ' se non ci sono errori SQL verifica se l'operazione e' andata a buon fine
                    If ErroreFunzione_internal = False Then
                        Try
                            ' A NULL @Ritorno comes back as DBNull, which CInt cannot convert. The
                            ' catch then records -1, which the check below treats as failure and
                            ' keeps out of the lookup.
                            NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
                        Catch ex As Exception
                            ' errore nei parametri di ritorno della stored procedure
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        Try
                            ' This read runs after the one above, so its text replaces any message
                            ' the catch above stored. When @StringaErrore is NULL, CStr throws and
                            ' the text becomes "".
                            StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try
                        ' Only a positive return code counts as success. Zero and every negative
                        ' code set the error flag, so a procedure that returns 0 is reported as
                        ' failed.
                        If NumeroErrore_internal > 0 Then
                            ' se i parametri in uscita sono corretti
                            ErroreFunzione_internal = False
                        Else
                            ' se c'e stato un errore di validazione dei parametri nella stored procedure
                            ErroreFunzione_internal = True
                        End If
                        ' se i parametri in uscita non indicano errore di validazione SQL legge la stringa di errore
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            ' For every code other than -1 and -2, including 0, this lookup
                            ' replaces the text read from @StringaErrore. Only -1 and -2 keep the
                            ' procedure's own text. Example: @Ritorno 1 gives success with the
                            ' looked-up text, 0 gives failure with the looked-up text, and -2
                            ' gives failure with the text the procedure returned.
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If
            ' chiude la connessione al database
            Connessione.Close()
        Else
            ' A connection failure is reported with the error flag and number 0, unlike an
            ' execution failure, which uses 1001.
            ErroreFunzione_internal = True
        End If
    End Sub

    ''' <summary>
    ''' Creates or modifies a technician through the mapped procedure. The connection, the existence
    ''' check and the result codes follow the same rules as the region-component delete above.
    ''' </summary>
    Friend Sub SPQueryRentadorTecnicoCreaOModifica350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDTecnico As Guid, ByVal DescrizioneTecnico As String)
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim ErroreConnessione As Boolean
        ' default sono i parametri alla chiamata della procedura
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPQueryRentadorTecnicoCreaOModifica).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        Connessione = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            Connessione.Open()
        Catch exConnessione As Exception
            ErroreConnessione = True
            StringaErrore_internal = exConnessione.Message
        End Try
        ' se la chiamata e corretta e la connessione al database e' andata a buon fine imposta il comando e testa l'esistenza
        If ErroreConnessione = False Then
            ' Testa che la chiamata alla procedura esista e che i parametri coincidano
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL_internal, Connessione)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
            ' esegue il comando per testare l'esistenza della procedura
            Try
                TabellaSQL_internal = Comando.ExecuteReader
            Catch exSQL As Exception
                ' errore SQL
                ErroreFunzione_internal = True
                StringaErrore_internal = exSQL.Message
            End Try
            ' se non ci sono errori controlla che la tabella contenga almeno una riga
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    If .HasRows = True Then
                        ' esiste la procedura
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ' non esiste la procedura
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' chiude l'oggetto DataReader
                    .Close()
                End With
            End If
            ' Testa che la chiamata alla procedura esista e ne esegue la chiamata
            If ErroreFunzione_internal = False Then
                Try
                    Comando = New SqlCommand(NomeComando_internal, Connessione)
                    Comando.CommandType = System.Data.CommandType.StoredProcedure
                Catch exSQL As Exception
                    ' errore SQL
                    ErroreFunzione_internal = True
                    StringaErrore_internal = exSQL.Message
                End Try
                ' esiste la stored procedure
                If ErroreFunzione_internal = False Then
                    ' Parametro: @Ritorno
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = System.Data.SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output
                    ' Parametro: @StringaErrore
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output
                    ' Parametro: @SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = System.Data.SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    ' Parametro: @SIDTecnico
                    NomeParametroSQL_internal = "@SIDTecnico"
                    TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDTecnico
                    ' Parametro: @DescrizioneTecnico
                    NomeParametroSQL_internal = "@DescrizioneTecnico"
                    ' VarChar sends the text as non-Unicode, so characters the database code page
                    ' cannot represent are not preserved. No Size is set, so the length is taken
                    ' from the value.
                    TipoParametroSQL_internal = System.Data.SqlDbType.VarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' If DescrizioneTecnico is Nothing, the parameter is sent without a value.
                    ' Unless the procedure declares a default, the call then fails with an
                    ' exception recorded as 1001.
                    Comando.Parameters(NomeParametroSQL_internal).Value = DescrizioneTecnico
                    ' esegue la stored procedure
                    Try
                        Comando.ExecuteNonQuery()
                    Catch exSQL As Exception
                        ' errore SQL
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = exSQL.Message
                    End Try
                    ' se non ci sono errori SQL verifica se l'operazione e' andata a buon fine
                    If ErroreFunzione_internal = False Then
                        Try
                            NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
                        Catch ex As Exception
                            ' errore nei parametri di ritorno della stored procedure
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        Try
                            StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try
                        If NumeroErrore_internal > 0 Then
                            ' se i parametri in uscita sono corretti
                            ErroreFunzione_internal = False
                        Else
                            ' se c'e stato un errore di validazione dei parametri nella stored procedure
                            ErroreFunzione_internal = True
                        End If
                        ' se i parametri in uscita non indicano errore di validazione SQL legge la stringa di errore
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If
            ' chiude la connessione al database
            Connessione.Close()
        Else
            ErroreFunzione_internal = True
        End If
    End Sub

    ''' <summary>
    ''' Same flow as above for the technician component record, with the support-group identifiers
    ''' and the byte array passed as extra parameters.
    ''' </summary>
    Friend Sub SPQueryRentadorTecnicoComponenteCreaOModifica350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDTecnico As Guid, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoGruppoSupporto1 As Guid, ByVal SIDTipoGruppoSupporto2 As Guid, ByVal SIDGruppoSupporto As Guid, ByVal SIDOperatoreNT As Byte())
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim ErroreConnessione As Boolean
        ' default sono i parametri alla chiamata della procedura
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPQueryRentadorTecnicoComponenteCreaOModifica).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        Connessione = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            Connessione.Open()
        Catch exConnessione As Exception
            ErroreConnessione = True
            StringaErrore_internal = exConnessione.Message
        End Try
        ' se la chiamata e corretta e la connessione al database e' andata a buon fine imposta il comando e testa l'esistenza
        If ErroreConnessione = False Then
            ' Testa che la chiamata alla procedura esista e che i parametri coincidano
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL_internal, Connessione)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
            ' esegue il comando per testare l'esistenza della procedura
            Try
                TabellaSQL_internal = Comando.ExecuteReader
            Catch exSQL As Exception
                ' errore SQL
                ErroreFunzione_internal = True
                StringaErrore_internal = exSQL.Message
            End Try
            ' se non ci sono errori controlla che la tabella contenga almeno una riga
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    If .HasRows = True Then
                        ' esiste la procedura
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ' non esiste la procedura
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' chiude l'oggetto DataReader
                    .Close()
                End With
            End If
            ' Testa che la chiamata alla procedura esista e ne esegue la chiamata
            If ErroreFunzione_internal = False Then
                Try
                    Comando = New SqlCommand(NomeComando_internal, Connessione)
                    Comando.CommandType = System.Data.CommandType.StoredProcedure
                Catch exSQL As Exception
                    ' errore SQL
                    ErroreFunzione_internal = True
                    StringaErrore_internal = exSQL.Message
                End Try
                ' esiste la stored procedure
                If ErroreFunzione_internal = False Then
                    ' Parametro: @Ritorno
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = System.Data.SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output
                    ' Parametro: @StringaErrore
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output
                    ' Parametro: @SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = System.Data.SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    ' Parametro: @SIDTecnico
                    NomeParametroSQL_internal = "@SIDTecnico"
                    TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDTecnico
                    ' Parametro: @SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione
                    ' Parametro: @SIDTipoGruppoSupporto1
                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto1"
                    TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto1
                    ' Parametro: @SIDTipoGruppoSupporto2
                    NomeParametroSQL_internal = "@SIDTipoGruppoSupporto2"
                    TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDTipoGruppoSupporto2
                    ' Parametro: @SIDGruppoSupporto
                    NomeParametroSQL_internal = "@SIDGruppoSupporto"
                    TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDGruppoSupporto
                    ' Parametro: @SIDOperatoreNT
                    NomeParametroSQL_internal = "@SIDOperatoreNT"
                    ' Image passes the byte array as raw binary.
                    TipoParametroSQL_internal = System.Data.SqlDbType.Image
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' A Nothing array is also sent without a value. Unless the procedure declares
                    ' a default, this ends as an execution exception recorded as 1001.
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDOperatoreNT
                    ' esegue la stored procedure
                    Try
                        Comando.ExecuteNonQuery()
                    Catch exSQL As Exception
                        ' errore SQL
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = exSQL.Message
                    End Try
                    ' se non ci sono errori SQL verifica se l'operazione e' andata a buon fine
                    If ErroreFunzione_internal = False Then
                        Try
                            NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
                        Catch ex As Exception
                            ' errore nei parametri di ritorno della stored procedure
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        Try
                            StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try
                        If NumeroErrore_internal > 0 Then
                            ' se i parametri in uscita sono corretti
                            ErroreFunzione_internal = False
                        Else
                            ' se c'e stato un errore di validazione dei parametri nella stored procedure
                            ErroreFunzione_internal = True
                        End If
                        ' se i parametri in uscita non indicano errore di validazione SQL legge la stringa di errore
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If
            ' chiude la connessione al database
            Connessione.Close()
        Else
            ErroreFunzione_internal = True
        End If
    End Sub

    ''' <summary>
    ''' Deletes a technician through the mapped procedure. Only the rights switch and SIDTecnico are
    ''' passed, and the outcome follows the same codes as above.
    ''' </summary>
    Friend Sub SPQueryRentadorTecnicoElimina350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDTecnico As Guid)
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim ErroreConnessione As Boolean
        ' default sono i parametri alla chiamata della procedura
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPQueryRentadorTecnicoElimina).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0
        Connessione = New SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Try
            Connessione.Open()
        Catch exConnessione As Exception
            ErroreConnessione = True
            StringaErrore_internal = exConnessione.Message
        End Try
        ' se la chiamata e corretta e la connessione al database e' andata a buon fine imposta il comando e testa l'esistenza
        If ErroreConnessione = False Then
            ' Testa che la chiamata alla procedura esista e che i parametri coincidano
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal += " where id = object_id(@NomeOggetto)"
            Comando = New SqlCommand(StringaSQL_internal, Connessione)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")
            ' esegue il comando per testare l'esistenza della procedura
            Try
                TabellaSQL_internal = Comando.ExecuteReader
            Catch exSQL As Exception
                ' errore SQL
                ErroreFunzione_internal = True
                StringaErrore_internal = exSQL.Message
            End Try
            ' se non ci sono errori controlla che la tabella contenga almeno una riga
            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    If .HasRows = True Then
                        ' esiste la procedura
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ' non esiste la procedura
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' chiude l'oggetto DataReader
                    .Close()
                End With
            End If
            ' Testa che la chiamata alla procedura esista e ne esegue la chiamata
            If ErroreFunzione_internal = False Then
                Try
                    Comando = New SqlCommand(NomeComando_internal, Connessione)
                    Comando.CommandType = System.Data.CommandType.StoredProcedure
                Catch exSQL As Exception
                    ' errore SQL
                    ErroreFunzione_internal = True
                    StringaErrore_internal = exSQL.Message
                End Try
                ' esiste la stored procedure
                If ErroreFunzione_internal = False Then
                    ' Parametro: @Ritorno
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = System.Data.SqlDbType.Int
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output
                    ' Parametro: @StringaErrore
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = System.Data.SqlDbType.NVarChar
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = System.Data.ParameterDirection.Output
                    ' Parametro: @SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = System.Data.SqlDbType.Bit
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione
                    ' Parametro: @SIDTecnico
                    NomeParametroSQL_internal = "@SIDTecnico"
                    TipoParametroSQL_internal = System.Data.SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = Comando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    Comando.Parameters(NomeParametroSQL_internal).Value = SIDTecnico
                    ' esegue la stored procedure
                    Try
                        Comando.ExecuteNonQuery()
                    Catch exSQL As Exception
                        ' errore SQL
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = exSQL.Message
                    End Try
                    ' se non ci sono errori SQL verifica se l'operazione e' andata a buon fine
                    If ErroreFunzione_internal = False Then
                        Try
                            NumeroErrore_internal = CInt(Comando.Parameters("@Ritorno").Value)
                        Catch ex As Exception
                            ' errore nei parametri di ritorno della stored procedure
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try
                        Try
                            StringaErrore_internal = CStr(Comando.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try
                        If NumeroErrore_internal > 0 Then
                            ' se i parametri in uscita sono corretti
                            ErroreFunzione_internal = False
                        Else
                            ' se c'e stato un errore di validazione dei parametri nella stored procedure
                            ErroreFunzione_internal = True
                        End If
                        ' se i parametri in uscita non indicano errore di validazione SQL legge la stringa di errore
                        If NumeroErrore_internal <> -1 And NumeroErrore_internal <> -2 Then
                            StringaErrore_internal = FunzioniComuni35.StringaDescrizioneErrore35(NomeComando_internal, CType(NumeroErrore_internal, CodiciErrore35))
                        End If
                    End If
                End If
            End If
            ' chiude la connessione al database
            Connessione.Close()
        Else
            ErroreFunzione_internal = True
        End If
    End Sub

    #End Region

End Class
