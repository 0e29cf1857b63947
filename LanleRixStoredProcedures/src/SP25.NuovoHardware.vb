' Sends one hardware record to a stored procedure in the database, which either creates or
' modifies it, and turns the procedure's numeric outcome into a flag, a code and a localized
' message. Control runs strictly forward: the procedure name is looked up, the connection opens,
' the procedure's existence is checked, the command is built and run, and the return code is
' translated. Each step runs only if every earlier one succeeded. The outcome is left in
' ErroreFunzione, NumeroErrore and StringaErrore, which this code assigns but does not declare
' locally, so callers read them after the call returns. The scratch members NomeComando,
' StringaSQL, TabellaSQL, ParametroSQL, NomeParametroSQL and TipoParametroSQL are likewise reused
' in place rather than declared here.
Partial Public Class SP25

#Region "Gestione Hardware"

#Region "Creazione e modifica hardware"

    ''' <summary>
    ''' Success leaves ErroreFunzione False, NumeroErrore 1 or 2, and a success message in
    ''' StringaErrore. A positive code from the procedure counts as success, while zero or a
    ''' negative code counts as failure. If the procedure itself throws, NumeroErrore is 1001. If
    ''' the connection cannot open, ErroreFunzione is True, NumeroErrore stays 0 and StringaErrore
    ''' holds the exception text. Nothing is thrown to the caller in any of these cases.
    ''' </summary>
    Friend Sub NuovoHardware(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal Area As Guid, ByVal Sito As Guid, ByVal Building As Guid, ByVal Piano As Guid, ByVal Room As Guid, ByVal Postazione As Guid, ByVal Hardware As Guid, ByVal TipoHardware As Guid, ByVal ProduttoreHardware As Guid, ByVal ModelloHardware As Guid, ByVal CentroCosto As Guid, ByVal CentroSubCosto As Guid, ByVal CentroSubSubCosto As Guid, ByVal Contratto As Guid, ByVal Priorità As Guid, ByVal Copertura As Guid, ByVal GruppoSupporto As Guid, ByVal Fornitore As Guid, ByVal NumeroBolla As String, ByVal DataBolla As Date, ByVal DataDecorrenzaGaranzia As Date, ByVal DurataGaranziaMesi As Byte, ByVal DescrizioneHardware As String, ByVal AttivaAssistenzaHardware As Boolean, ByVal AttivaAggiornamentoAutomatico As Boolean, ByVal NomeNetBIOS As String, ByVal LoginUtente As String, ByVal NomeUtente As String, ByVal DominioWorkgroup As String, ByVal NomeSistemaOperativo As String, ByVal VersioneSistemaOperativo As String, ByVal ServicePackSistemaOperativo As String, ByVal LinguaSistemaOperativo As String, ByVal RAM As Long, ByVal TipoCPU As String, ByVal NumeroCPU As Byte, ByVal VelocitàCPU As Integer, ByVal IndirizzoMAC As String, ByVal IndirizzoIP As String, ByVal SerialNumber As String, ByVal VersioneBIOS As String, ByVal DataBIOS As Date, ByVal PasswordBIOS As String, ByVal Matricola As String, ByVal Note As String)

        ' Starts as False by default and becomes True only in the Catch around Open, so it alone
        ' decides whether any database work is attempted.
        Dim ErroreConnessione As Boolean
        Dim ConnessioneSQL As System.Data.SqlClient.SqlConnection
        Dim ComandoSQL As System.Data.SqlClient.SqlCommand

        ' Reused for every VarChar parameter, both as the declared size and as the truncation
        ' length, so the two always agree for each field.
        Dim Lunghezza As Integer

        ' The same resolved name serves as the existence-check target and as the CommandText of
        ' the stored procedure call, so both always refer to the same object.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPHardwareCreaOModifica).NomeOggetto
        ' Resets the shared outcome members so a result left by an earlier call cannot leak into
        ' this one.
        ErroreFunzione = False
        NumeroErrore = 0


        ' The connection string is built from the server and database names passed in, so each
        ' call opens its own connection rather than reusing one.
        ConnessioneSQL = New System.Data.SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Try
            ' A failure here is recorded rather than rethrown. ErroreFunzione is set only in the
            ' Else branch at the bottom, after StringaErrore already holds the message.
            ConnessioneSQL.Open()
        Catch e As Exception
            ErroreConnessione = True
            StringaErrore = e.Message
        End Try

        If Not ErroreConnessione Then

            ' Looks up the procedure in the system object catalog first, so a database that lacks
            ' it yields the "not available for this version" message instead of an execution
            ' error.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(N'[dbo].[" & NomeComando & "]')"

            ComandoSQL = New System.Data.SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)

            Try
                ' A reader failure sets ErroreFunzione and skips the HasRows test, the command
                ' build and the execution, but the connection is still closed at the end.
                TabellaSQL = ComandoSQL.ExecuteReader()
            Catch e As Exception
                ErroreFunzione = True
                StringaErrore = e.Message
            End Try

            If Not ErroreFunzione Then

                With TabellaSQL
                    ' Any row means the object exists. An empty result means the procedure is
                    ' missing from this database.
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the same connection can run the stored
                    ' procedure command, since a connection serves one open reader at a time.
                    .Close()
                End With

            End If

            If Not ErroreFunzione Then


                Try
                    ' Replaces the catalog query command with the procedure call on the same open
                    ' connection.
                    ComandoSQL = New System.Data.SqlClient.SqlCommand(NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure

                Catch e As Exception
                    ErroreFunzione = True
                    StringaErrore = e.Message
                End Try

                If Not ErroreFunzione Then

                    'Parametro di ritorno
                    NomeParametroSQL = "@Ritorno"

                    ' @Ritorno carries the outcome code back from the procedure. SmallInt limits
                    ' it to -32768..32767, which covers every code handled below.
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = 0
                    ' InputOutput rather than Output means the seeded 0 is sent in. If the
                    ' procedure never assigns it, 0 comes back and falls to Case Else as a
                    ' failure.
                    ComandoSQL.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    'Aggiunge i vari parametri al command object dello stored procedure
                    NomeParametroSQL = "@SIDOrganizzazione"
                    ' Every parameter follows the same pattern: it is added by name and type, and
                    ' then its value is set by looking the parameter up again by name.
                    ' ParametroSQL receives each Add result but is not read afterwards.
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Guid values are passed through unchanged. Whether each referenced record
                    ' exists is checked by the procedure, which reports a missing one through the
                    ' negative codes mapped below.
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDArea"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Area


                    NomeParametroSQL = "@SIDSito"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Sito

                    NomeParametroSQL = "@SIDBuilding"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Building

                    NomeParametroSQL = "@SIDPiano"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Piano


                    NomeParametroSQL = "@SIDRoom"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Room

                    NomeParametroSQL = "@SIDPostazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Postazione

                    ' Identifies the hardware record itself. The procedure reports through code 1
                    ' or 2 whether it created or modified the record, and through -14 that the
                    ' record does not exist.
                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Hardware


                    NomeParametroSQL = "@SIDTipoHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = TipoHardware

                    NomeParametroSQL = "@SIDProduttoreHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = ProduttoreHardware

                    NomeParametroSQL = "@SIDModelloHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = ModelloHardware

                    ' Three cost-center levels are sent separately. Code -13 reports that the
                    ' second or third level is not present.
                    NomeParametroSQL = "@SIDCentroCosto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = CentroCosto

                    NomeParametroSQL = "@SIDCentroSubCosto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = CentroSubCosto

                    NomeParametroSQL = "@SIDCentroSubSubCosto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = CentroSubSubCosto

                    NomeParametroSQL = "@SIDContratto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Contratto

                    NomeParametroSQL = "@SIDPriorità"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Priorità

                    NomeParametroSQL = "@SIDCopertura"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Copertura

                    NomeParametroSQL = "@SIDGruppoSupporto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = GruppoSupporto

                    NomeParametroSQL = "@SIDFornitore"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Fornitore

                    NomeParametroSQL = "@NumeroBolla"
                    ' The value is trimmed and then cut to the declared size, so the procedure
                    ' never receives an oversized string. For example, "  B-0042  " becomes
                    ' "B-0042", and a 25-character number keeps only its first 20 characters. Trim
                    ' and Left turn a Nothing argument into an empty string.
                    Lunghezza = 20
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL, Lunghezza)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Left(Trim(NumeroBolla), Lunghezza)

                    NomeParametroSQL = "@DataBolla"
                    TipoParametroSQL = SqlDbType.DateTime
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The Date is passed as is to a DateTime parameter, which accepts only years
                    ' 1753 to 9999. An earlier date, such as an unset Date, makes execution throw,
                    ' and the call ends with code 1001.
                    ComandoSQL.Parameters(NomeParametroSQL).Value = DataBolla

                    NomeParametroSQL = "@DataDecorrenzaGaranzia"
                    TipoParametroSQL = SqlDbType.DateTime
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = DataDecorrenzaGaranzia

                    NomeParametroSQL = "@DurataGaranziaMesi"
                    ' TinyInt matches the Byte argument exactly (0 to 255), so no range check is
                    ' needed on the client side.
                    TipoParametroSQL = SqlDbType.TinyInt
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = DurataGaranziaMesi

                    NomeParametroSQL = "@DescrizioneHardware"
                    Lunghezza = 100
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL, Lunghezza)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Left(Trim(DescrizioneHardware), Lunghezza)

                    NomeParametroSQL = "@AttivaAssistenzaHardware"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = AttivaAssistenzaHardware

                    NomeParametroSQL = "@AttivaAggiornamentoAutomatico"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = AttivaAggiornamentoAutomatico

                    NomeParametroSQL = "@NomeNetBIOS"
                    ' Cut to 15 characters, the usual maximum length of a NetBIOS computer name.
                    Lunghezza = 15
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL, Lunghezza)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Left(Trim(NomeNetBIOS), Lunghezza)

                    NomeParametroSQL = "@DominioWorkgroup"
                    Lunghezza = 100
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL, Lunghezza)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Left(Trim(DominioWorkgroup), Lunghezza)

                    NomeParametroSQL = "@NomeSistemaOperativo"
                    Lunghezza = 50
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL, Lunghezza)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Left(Trim(NomeSistemaOperativo), Lunghezza)

                    NomeParametroSQL = "@VersioneSistemaOperativo"
                    Lunghezza = 50
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL, Lunghezza)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Left(Trim(VersioneSistemaOperativo), Lunghezza)

                    NomeParametroSQL = "@ServicePackSistemaOperativo"
                    Lunghezza = 30
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL, Lunghezza)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Left(Trim(ServicePackSistemaOperativo), Lunghezza)

                    NomeParametroSQL = "@LinguaSistemaOperativo"
                    Lunghezza = 30
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL, Lunghezza)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Left(Trim(LinguaSistemaOperativo), Lunghezza)

                    NomeParametroSQL = "@RAM"
                    ' BigInt matches the Long argument, so any RAM value fits without truncation.
                    TipoParametroSQL = SqlDbType.BigInt
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = RAM

                    NomeParametroSQL = "@TipoCPU"
                    Lunghezza = 50
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL, Lunghezza)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Left(Trim(TipoCPU), Lunghezza)

                    NomeParametroSQL = "@NumeroCPU"
                    TipoParametroSQL = SqlDbType.TinyInt
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = NumeroCPU

                    NomeParametroSQL = "@VelocitàCPU"
                    ' The Integer argument is sent as SmallInt, which accepts only -32768 to
                    ' 32767. A value outside that range fails when the command executes and
                    ' surfaces as code 1001.
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = VelocitàCPU

                    NomeParametroSQL = "@IndirizzoMAC"
                    Lunghezza = 20
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL, Lunghezza)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Left(Trim(IndirizzoMAC), Lunghezza)

                    NomeParametroSQL = "@IndirizzoIP"
                    Lunghezza = 15
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL, Lunghezza)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Left(Trim(IndirizzoIP), Lunghezza)

                    NomeParametroSQL = "@SerialNumber"
                    Lunghezza = 50
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL, Lunghezza)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Left(Trim(SerialNumber), Lunghezza)

                    NomeParametroSQL = "@VersioneBIOS"
                    Lunghezza = 100
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL, Lunghezza)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Left(Trim(VersioneBIOS), Lunghezza)

                    NomeParametroSQL = "@DataBIOS"
                    TipoParametroSQL = SqlDbType.DateTime
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = DataBIOS

                    NomeParametroSQL = "@PasswordBIOS"
                    Lunghezza = 20
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL, Lunghezza)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Left(Trim(PasswordBIOS), Lunghezza)

                    NomeParametroSQL = "@Matricola"
                    Lunghezza = 50
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL, Lunghezza)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Left(Trim(Matricola), Lunghezza)

                    NomeParametroSQL = "@Note"
                    ' Note is the longest text field, cut to 255 characters after trimming.
                    Lunghezza = 255
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL, Lunghezza)
                    ComandoSQL.Parameters(NomeParametroSQL).Value = Left(Trim(Note), Lunghezza)

                    'Esegue la stored procedure
                    Try
                        ' Any exception from the server or from parameter conversion is caught
                        ' here. Code 1001 separates this case from the codes the procedure
                        ' returns, and from the 0 left by a failed connection.
                        ComandoSQL.ExecuteNonQuery()
                    Catch e As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = e.Message
                    End Try

                    If Not ErroreFunzione Then

                        ' Reads back the code the procedure wrote into @Ritorno. This only happens
                        ' when execution did not throw, so NumeroErrore is never 1001 at this
                        ' point.
                        NumeroErrore = CInt(ComandoSQL.Parameters("@Ritorno").Value)

                        ' The sign of the code alone decides success. For example, 2 gives
                        ' ErroreFunzione False, while -7 or 0 gives True.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' Translates the code into a localized message. StringaErrore holds the
                        ' success text too, so callers should read ErroreFunzione, not whether the
                        ' message is empty.
                        Select Case NumeroErrore

                            Case 1
                                StringaErrore = My.Resources.Oggetto_hardware_creato_correttamente
                            Case -1
                                ' Codes -1 and -2 share one generic execution-error message, the
                                ' failure counterparts of creation (1) and modification (2).
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case 2
                                StringaErrore = My.Resources.Oggetto_hardware_modificato_correttamente
                            Case -2
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case -14
                                ' Code -14 is the only failure specific to the hardware record
                                ' itself. The other negative codes concern referenced records, the
                                ' organization or the license.
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_hardware_non_esiste
                            Case -13
                                StringaErrore = My.Resources.I_centri_di_costo_di_secondo_o_terzo_livello_non_sono_presenti
                            Case -12
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_gruppo_di_supporto_non_esiste
                            Case -11
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_copertura_non_esiste
                            Case -10
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_La_priorità_non_esiste
                            Case -9
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_contratto_di_assistenza_non_esiste
                            Case -8
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_fornitore_non_esiste
                            Case -7
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Tipo_hardware_o_produttore_o_modello_non_presenti
                            Case -6
                                ' Code -6 covers the whole location chain at once, so the message
                                ' cannot tell which of area, site, building, floor, room or
                                ' workstation is missing.
                                StringaErrore = My.Resources.L_area_il_sito_il_building_il_piano_la_room_oppure_la_postazione_non_sono_presenti
                            Case -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3
                                ' Code -3 reports that the operation falls outside the terms of
                                ' the software license.
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                ' Any unmapped code, including 0 when the procedure leaves
                                ' @Ritorno unchanged, gets the generic message with the procedure
                                ' name and code appended. For example, a returned 7 gives
                                ' ErroreFunzione False but a message ending in "(name [7])".
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"

                        End Select


                    End If

                End If

            End If

            ' Closed on every path that opened the connection, whichever inner step failed,
            ' because no branch leaves the method early.
            ConnessioneSQL.Close()

        Else

            ' Only the failed-connection path reaches here. StringaErrore was set in the Catch,
            ' and NumeroErrore keeps the 0 set at the start.
            ErroreFunzione = True

        End If

    End Sub

#End Region

#End Region

End Class
