' Wraps two database stored procedures: one creates a child call tied to a parent call, the other
' moves a workstation from one set of location containers to another. Both methods follow the same
' sequence. They look up the procedure name in Schema by its CodiceOggetto30 code, open a
' connection built by StringaConnessione, and confirm that a dbo object with that name exists.
' Then they bind their arguments as typed parameters and execute the procedure. Nothing is
' returned; the outcome is left in the class fields ErroreFunzione, NumeroErrore and StringaErrore
' (plus AnnoRiferimentoInterno and NumeroChiamataInterno for call creation), so callers must read
' them right after the method returns, before another call overwrites them.
Partial Public Class SP30

    ''' <summary>
    ''' Creates a child call through the stored procedure and reports the outcome in the shared
    ''' fields. Anno and Chiamata are never sent to the database; they serve only as fallback values
    ''' when the year and number that the procedure returns cannot be read.
    ''' </summary>
    Friend Sub SPChiamataFigliaCrea303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Anno As Short, ByVal Chiamata As Integer, ByVal AnnoChiamataMadre As Short, ByVal ChiamataMadre As Integer, ByVal SospensioneChiamataMadre As Guid, ByVal NoteSospensioneChiamataMadre As String, ByVal Hardware As Guid, ByVal NomeContatto As String, ByVal TelefonoContatto As String, ByVal EMailContatto As String, ByVal Guasto As Guid, ByVal NoteGuasto As String, ByVal Flag1 As Guid, ByVal NoteFlag1 As String, ByVal Flag2 As Guid, ByVal NoteFlag2 As String, ByVal Flag3 As Guid, ByVal NoteFlag3 As String, ByVal Contratto As Guid, ByVal Copertura As Guid, ByVal Priorità As Guid, ByVal GruppoSupporto As Guid)
        Dim SQLConnessione As SqlClient.SqlConnection
        Dim SQLComando As SqlClient.SqlCommand
        Dim ErrConnessione As Boolean

        ' NomeComando is a class field, so the resolved procedure name stays available after the
        ' call and is used in the error text built at the end.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPChiamataFigliaCrea).NomeOggetto
        ' Only ErroreFunzione and NumeroErrore are cleared here; StringaErrore is assigned on
        ' every path below, so its earlier value never survives the call.
        ErroreFunzione = False
        NumeroErrore = 0

        SQLConnessione = New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        ' A failed Open is recorded in the local ErrConnessione instead of ErroreFunzione, so the
        ' whole body is skipped and the flag is raised in the final Else branch.
        Try
            SQLConnessione.Open()
        Catch Errore As Exception
            ErrConnessione = True
            StringaErrore = Errore.Message
        End Try
        If ErrConnessione = False Then
            ' object_id returns NULL for a name with no matching object, so the query yields no
            ' rows when the procedure is missing from this database.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            SQLComando = New SqlClient.SqlCommand(StringaSQL, SQLConnessione)
            ' The name is wrapped as [dbo].[name] with each ] doubled so it stays a valid quoted
            ' identifier; for example a]b becomes [dbo].[a]]b]. Passing it as a parameter keeps it
            ' out of the SQL text.
            SQLComando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" + Replace(NomeComando, "]", "]]") + "]")
            Try
                TabellaSQL = SQLComando.ExecuteReader()
            Catch Errore As Exception
                ErroreFunzione = True
                StringaErrore = Errore.Message
            End Try
            If ErroreFunzione = False Then
                With TabellaSQL
                    ' An empty result means the procedure is absent, which is reported with the
                    ' resource message rather than by letting the later call fail.
                    If .HasRows = False Then
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    Else
                        StringaErrore = ""
                        ErroreFunzione = False
                    End If
                    ' The reader has to be closed before the same connection can execute the
                    ' procedure command that follows, because an open reader occupies the
                    ' connection.
                    .Close()
                End With
            End If
            If ErroreFunzione = False Then
                Try
                    ' The command text is the bare procedure name; CommandType.StoredProcedure
                    ' makes SqlClient call it by name with the parameters bound below.
                    SQLComando = New SqlClient.SqlCommand(NomeComando, SQLConnessione)
                    SQLComando.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione = True
                    StringaErrore = Errore.Message
                End Try
                If ErroreFunzione = False Then
                    ' @Ritorno is a named output parameter, not the procedure's RETURN value; its
                    ' sign decides success further down.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output
                    ' A variable-length output parameter needs an explicit Size, otherwise
                    ' SqlClient rejects the command; 4000 is the largest nvarchar length that is
                    ' not max.
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SQLComando.Parameters(NomeParametroSQL).Value = Organizzazione
                    ' The year and number of the new call come back as output-only parameters, so
                    ' no input value is bound to them.
                    NomeParametroSQL = "@AnnoRiferimento"
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SQLComando.Parameters(NomeParametroSQL).Direction = ParameterDirection.Output
                    NomeParametroSQL = "@NumeroChiamata"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SQLComando.Parameters(NomeParametroSQL).Direction = ParameterDirection.Output
                    ' The parent call is identified by its year and number pair, matching the pair
                    ' the procedure returns for the new call.
                    NomeParametroSQL = "@AnnoRiferimentoChiamataMadre"
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SQLComando.Parameters(NomeParametroSQL).Value = AnnoChiamataMadre
                    NomeParametroSQL = "@NumeroChiamataMadre"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SQLComando.Parameters(NomeParametroSQL).Value = ChiamataMadre
                    NomeParametroSQL = "@SIDSospensioneChiamataMadre"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SQLComando.Parameters(NomeParametroSQL).Value = SospensioneChiamataMadre
                    NomeParametroSQL = "@NoteSospensioneChiamataMadre"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SQLComando.Parameters(NomeParametroSQL).Value = NoteSospensioneChiamataMadre
                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SQLComando.Parameters(NomeParametroSQL).Value = Hardware
                    NomeParametroSQL = "@NomeContatto"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SQLComando.Parameters(NomeParametroSQL).Value = NomeContatto
                    NomeParametroSQL = "@TelefonoContatto"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SQLComando.Parameters(NomeParametroSQL).Value = TelefonoContatto
                    NomeParametroSQL = "@EMailContatto"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SQLComando.Parameters(NomeParametroSQL).Value = EMailContatto
                    NomeParametroSQL = "@SIDGuasto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SQLComando.Parameters(NomeParametroSQL).Value = Guasto
                    NomeParametroSQL = "@NoteGuasto"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SQLComando.Parameters(NomeParametroSQL).Value = NoteGuasto
                    NomeParametroSQL = "@SIDFlag1"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SQLComando.Parameters(NomeParametroSQL).Value = Flag1
                    NomeParametroSQL = "@NoteFlag1"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SQLComando.Parameters(NomeParametroSQL).Value = NoteFlag1
                    NomeParametroSQL = "@SIDFlag2"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SQLComando.Parameters(NomeParametroSQL).Value = Flag2
                    NomeParametroSQL = "@NoteFlag2"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SQLComando.Parameters(NomeParametroSQL).Value = NoteFlag2
                    NomeParametroSQL = "@SIDFlag3"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SQLComando.Parameters(NomeParametroSQL).Value = Flag3
                    NomeParametroSQL = "@NoteFlag3"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SQLComando.Parameters(NomeParametroSQL).Value = NoteFlag3
                    NomeParametroSQL = "@SIDContratto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SQLComando.Parameters(NomeParametroSQL).Value = Contratto
                    NomeParametroSQL = "@SIDCopertura"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SQLComando.Parameters(NomeParametroSQL).Value = Copertura
                    NomeParametroSQL = "@SIDPriorità"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SQLComando.Parameters(NomeParametroSQL).Value = Priorità
                    NomeParametroSQL = "@SIDGruppoSupporto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SQLComando.Parameters(NomeParametroSQL).Value = GruppoSupporto
                    ' When the procedure itself throws, for example on a SQL error, NumeroErrore
                    ' is set to 1001. That value is positive but still marks failure, so callers
                    ' have to test ErroreFunzione rather than the sign of NumeroErrore.
                    Try
                        SQLComando.ExecuteNonQuery()
                    Catch Errore As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = Errore.Message
                    End Try
                    If ErroreFunzione = False Then
                        ' This is reached only when execution succeeded, so the output values are
                        ' now filled in by the procedure.
                        NumeroErrore = SQLComando.Parameters("@Ritorno").Value
                        Try
                            StringaErrore = SQLComando.Parameters("@StringaErrore").Value
                        Catch
                            StringaErrore = ""
                        End Try
                        ' A positive return code means success; zero or any negative code counts
                        ' as failure.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' On success the new call's number and year are read back. If reading or
                        ' converting either output raises an exception, the corresponding argument
                        ' passed in is used instead.
                        If NumeroErrore > 0 Then
                            Try
                                AnnoRiferimentoInterno = SQLComando.Parameters("@AnnoRiferimento").Value
                            Catch
                                AnnoRiferimentoInterno = Anno
                            End Try
                            Try
                                NumeroChiamataInterno = SQLComando.Parameters("@NumeroChiamata").Value
                            Catch
                                NumeroChiamataInterno = Chiamata
                            End Try
                            ' The message ends with number-year; for example number 57 and year 12
                            ' give the resource text followed by " 57-12.".
                            StringaErrore = My.Resources.Chiamata_aperta_modificata_correttamente_con_il_numero + " " + NumeroChiamataInterno.ToString + "-" + AnnoRiferimentoInterno.ToString + "."
                        Else
                            ' On failure, the return code is converted to CodiciErrore30 and
                            ' passed with the procedure name to
                            ' FunzioniComuni30.StringaDescrizioneErrore30, which supplies the
                            ' message text.
                            StringaErrore = FunzioniComuni30.StringaDescrizioneErrore30(NomeComando, CType(NumeroErrore, CodiciErrore30))
                        End If
                    End If
                End If
            End If
            ' Close runs on every path inside the connected branch, because each step before it
            ' catches its own exception and only sets flags.
            SQLConnessione.Close()
        Else
            ' This is the only place where a connection failure becomes visible through
            ' ErroreFunzione; StringaErrore already holds the Open exception message and
            ' NumeroErrore stays 0.
            ErroreFunzione = True
        End If
    End Sub

    ''' <summary>
    ''' Moves the workstation Postazione from the source containers (the Da arguments) to the
    ''' destination containers (the A arguments) through the stored procedure. It follows the same
    ''' connection, existence check and flag handling as SPChiamataFigliaCrea303, but the message is
    ''' chosen locally from the return code.
    ''' </summary>
    Friend Sub SPPostazioneSposta300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal AreaDa As Guid, ByVal SitoDa As Guid, ByVal BuildingDa As Guid, ByVal PianoDa As Guid, ByVal RoomDa As Guid, ByVal AreaA As Guid, ByVal SitoA As Guid, ByVal BuildingA As Guid, ByVal PianoA As Guid, ByVal RoomA As Guid, ByVal Postazione As Guid)
        Dim SQLConnessione As SqlClient.SqlConnection
        Dim SQLComando As SqlClient.SqlCommand
        Dim ErrConnessione As Boolean

        ' The procedure name is resolved from a different CodiceOggetto30 code; everything up to
        ' parameter binding works exactly as in the call creation method.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPPostazioneSposta).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        SQLConnessione = New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Try
            SQLConnessione.Open()
        Catch Errore As Exception
            ErrConnessione = True
            StringaErrore = Errore.Message
        End Try
        ' The same sysobjects existence check applies: if this database lacks the procedure, the
        ' caller gets the resource message and nothing is executed.
        If ErrConnessione = False Then
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            SQLComando = New SqlClient.SqlCommand(StringaSQL, SQLConnessione)
            SQLComando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" + Replace(NomeComando, "]", "]]") + "]")
            Try
                TabellaSQL = SQLComando.ExecuteReader()
            Catch Errore As Exception
                ErroreFunzione = True
                StringaErrore = Errore.Message
            End Try
            If ErroreFunzione = False Then
                With TabellaSQL
                    If .HasRows = False Then
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    Else
                        StringaErrore = ""
                        ErroreFunzione = False
                    End If
                    .Close()
                End With
            End If
            If ErroreFunzione = False Then
                Try
                    SQLComando = New SqlClient.SqlCommand(NomeComando, SQLConnessione)
                    SQLComando.CommandType = CommandType.StoredProcedure
                Catch Errore As Exception
                    ErroreFunzione = True
                    StringaErrore = Errore.Message
                End Try
                If ErroreFunzione = False Then
                    ' Here @Ritorno is the only output parameter; there is no @StringaErrore, so
                    ' every message comes from the Select Case below.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output
                    ' The source and destination positions are each sent as five identifiers,
                    ' area, site, building, floor and room, and the procedure receives all of them
                    ' together with the organization.
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SQLComando.Parameters(NomeParametroSQL).Value = Organizzazione
                    NomeParametroSQL = "@SIDAreaDa"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SQLComando.Parameters(NomeParametroSQL).Value = AreaDa
                    NomeParametroSQL = "@SIDSitoDa"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SQLComando.Parameters(NomeParametroSQL).Value = SitoDa
                    NomeParametroSQL = "@SIDBuildingDa"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SQLComando.Parameters(NomeParametroSQL).Value = BuildingDa
                    NomeParametroSQL = "@SIDPianoDa"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SQLComando.Parameters(NomeParametroSQL).Value = PianoDa
                    NomeParametroSQL = "@SIDRoomDa"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SQLComando.Parameters(NomeParametroSQL).Value = RoomDa
                    NomeParametroSQL = "@SIDAreaA"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SQLComando.Parameters(NomeParametroSQL).Value = AreaA
                    NomeParametroSQL = "@SIDSitoA"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SQLComando.Parameters(NomeParametroSQL).Value = SitoA
                    NomeParametroSQL = "@SIDBuildingA"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SQLComando.Parameters(NomeParametroSQL).Value = BuildingA
                    NomeParametroSQL = "@SIDPianoA"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SQLComando.Parameters(NomeParametroSQL).Value = PianoA
                    NomeParametroSQL = "@SIDRoomA"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SQLComando.Parameters(NomeParametroSQL).Value = RoomA
                    NomeParametroSQL = "@SIDPostazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SQLComando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SQLComando.Parameters(NomeParametroSQL).Value = Postazione
                    ' An exception from the procedure sets NumeroErrore to 1001 and skips the
                    ' Select Case, so StringaErrore holds the exception message instead of one of
                    ' the resource texts.
                    Try
                        SQLComando.ExecuteNonQuery()
                    Catch Errore As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = Errore.Message
                    End Try
                    If ErroreFunzione = False Then
                        NumeroErrore = SQLComando.Parameters("@Ritorno").Value
                        ' As in the other method, success means a return code above zero; zero and
                        ' every negative value set ErroreFunzione.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' Only 1 maps to the success message. The values -1 and -3 through -9 map
                        ' to specific failure texts, such as a missing source or destination
                        ' container or a destination equal to the source.
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Oggetto_trasferito_correttamente
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -9
                                StringaErrore = My.Resources.L_oggetto_contenitore_di_partenza_non_contiene_l_oggetto_da_trasferire
                            Case -8
                                StringaErrore = My.Resources.L_oggetto_contenitore_di_arrivo_non_esiste
                            Case -7
                                StringaErrore = My.Resources.L_oggetto_contenitore_di_partenza_non_esiste
                            Case -6
                                StringaErrore = My.Resources.L_oggetto_contenitore_di_arrivo_coincide_con_quello_di_partenza
                            Case -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            ' Any other code falls here, including 0, -2 and positive values other
                            ' than 1. A positive code such as 2 still leaves ErroreFunzione False,
                            ' even though the text shown is the unspecified-error message.
                            Case Else
                                ' The procedure name and raw code are appended for diagnosis; a
                                ' return of -2 gives the resource text followed by " (name [-2])"
                                ' with the resolved name.
                                StringaErrore = My.Resources.Errore_non_specificato + " (" + NomeComando + " [" + NumeroErrore.ToString + "])"
                        End Select
                    End If
                End If
            End If
            ' The connection is closed after both the check and the execution steps, whatever
            ' their outcome.
            SQLConnessione.Close()
        Else
            ' As in the call creation method, a failed Open leaves NumeroErrore at 0 and
            ' StringaErrore holding the exception message.
            ErroreFunzione = True
        End If
    End Sub
End Class
