' Calls two SQL Server stored procedures through ADO.NET, each in two variants with the suffixes
' 300 and 303. One procedure takes an organization GUID plus type, producer and model GUIDs for a
' hardware item and for its accessory. The other takes an organization GUID, a cost-centre GUID
' and a description. Every method follows the same path: it resolves the procedure name from
' Schema, opens a connection and checks that the procedure exists in Sysobjects. It then binds an
' output return code and the inputs, executes, and turns the code into ErroreFunzione,
' NumeroErrore and StringaErrore. These are class-level members rather than return values, so each
' call overwrites the result of the previous one.
Imports System.Data.SqlClient

Partial Public Class SP30

#Region " SPAccessorioHardwareRimuovi "
    Friend Sub SPAccessorioHardwareRimuovi300(ByVal Server As String, _
         ByVal DataBase As String, _
         ByVal Organizzazione As System.Guid, _
         ByVal TipoHardware As System.Guid, _
         ByVal ProduttoreHardware As System.Guid, _
         ByVal ModelloHardware As System.Guid, _
         ByVal TipoHardwareAccessorio As System.Guid, _
         ByVal ProduttoreHardwareAccessorio As System.Guid, _
         ByVal ModelloHardwareAccessorio As System.Guid)

        ' The procedure name is taken from the shared Schema lookup, not hard-coded. It is used
        ' for the existence check, for the command text and inside the Else message, so all three
        ' always name the same object.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPAccessorioHardwareRimuovi).NomeOggetto
        ' These shared result members are reset first so that nothing from an earlier call leaks
        ' into this one. StringaErrore is not reset here; each path below assigns it before
        ' returning.
        ErroreFunzione = False
        NumeroErrore = 0

        ' The connection string comes from StringaConnessione, built from the Server and DataBase
        ' arguments. One connection serves both the existence query and the procedure call.
        Dim Connessione = New SqlClient.SqlConnection(StringaConnessione(Server, _
           DataBase))
        Dim Comando As SqlClient.SqlCommand
        Dim ErroreConnessione As Boolean

        ' A failed Open is caught rather than thrown. It only records the exception text, and
        ' ErroreFunzione is set in the final Else branch.
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If Not ErroreConnessione Then

            ' object_id returns NULL for a name that does not exist, and "id = NULL" matches no
            ' row. A missing procedure therefore shows up as an empty result here rather than as
            ' an exception from the later call.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            Comando = New SqlClient.SqlCommand(StringaSQL, Connessione)
            ' The name is passed as a parameter and wrapped in [dbo].[...] so object_id resolves
            ' it in the dbo schema, even if the name contains characters that would need quoting.
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                ' TabellaSQL is a shared member. The reader stored in it is closed below before
                ' the connection is reused.
                TabellaSQL = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If Not ErroreFunzione Then
                With TabellaSQL
                    ' Any row means the procedure exists. No row sets the not-available message,
                    ' and ErroreFunzione then skips everything up to Connessione.Close.
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the next command runs on the same
                    ' connection. While a reader is open, the connection cannot execute another
                    ' command unless multiple active result sets are enabled.
                    .Close()
                End With
            End If

            ' The Comando variable is reused for a new command whose text is only the procedure
            ' name. CommandType.StoredProcedure makes ADO.NET send it as a procedure call with
            ' named parameters.
            If Not ErroreFunzione Then

                Try
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If Not ErroreFunzione Then

                    ' @Ritorno is bound as an output parameter, not as a ReturnValue. The
                    ' procedure must therefore declare it as an OUTPUT argument with this exact
                    ' name. Its starting value 0 is what is read back if the procedure never
                    ' assigns it.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    ' This output carries a text message from the procedure. It is read back after
                    ' execution, and the Nessuno case below leaves it as the final StringaErrore.
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Variable-length output parameters need an explicit Size. Without one,
                    ' ADO.NET refuses to execute the command, and a shorter size would truncate
                    ' the returned text.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    ' The remaining parameters are inputs. Each GUID is sent as uniqueidentifier
                    ' under the name the procedure expects. Order does not matter because the
                    ' parameters are matched by name.
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDTipoHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = TipoHardware

                    NomeParametroSQL = "@SIDProduttoreHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = ProduttoreHardware

                    NomeParametroSQL = "@SIDModelloHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = ModelloHardware

                    NomeParametroSQL = "@SIDTipoHardwareAccessorio"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = TipoHardwareAccessorio

                    NomeParametroSQL = "@SIDProduttoreHardwareAccessorio"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = ProduttoreHardwareAccessorio

                    NomeParametroSQL = "@SIDModelloHardwareAccessorio"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = ModelloHardwareAccessorio

                    Try
                        ' Any server-side error raised by the procedure, as well as a dropped
                        ' connection, lands in the Catch. In that case the output parameters are
                        ' never read.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' The fixed code 1001 is recorded for a failed execution, together with
                        ' the exception text.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If Not ErroreFunzione Then

                        ' This holds the procedure's own code. The checks below depend on it, and
                        ' it stays in NumeroErrore for the caller.
                        NumeroErrore = Comando.Parameters("@Ritorno").Value
                        Try
                            ' If the procedure leaves the output NULL, the value is DBNull and
                            ' converting it to String throws. The Catch turns that case into an
                            ' empty string.
                            StringaErrore = Comando.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try

                        ' Only strictly positive codes count as success. For example, @Ritorno = 5
                        ' gives ErroreFunzione = False, while 0 or -2 gives True, whatever text is
                        ' chosen below.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' The code is turned into a resource message. This replaces the
                        ' @StringaErrore text in every branch except Nessuno.
                        Select Case NumeroErrore
                            ' This branch is empty on purpose, so the text the procedure returned
                            ' in @StringaErrore is kept.
                            Case CodiciErrore30.Nessuno
                            Case CodiciErrore30.Errore300_OperazioneCompletataSenzaErrori
                                StringaErrore = My.Resources.Associazione_eliminata_correttamente
                            Case CodiciErrore30.Errore300_ModelloHardwareAccessorioNonAssociato
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_modello_hardware_accessorio_non_è_aggiunto_al_modello_hardware
                            Case CodiciErrore30.Errore300_ModelloHardwareAccessorioNonEsistente
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_modello_hardware_accessorio_non_esiste
                            Case CodiciErrore30.Errore300_ModelloHardwareNonEsistente
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Il_modello_hardware_non_esiste
                            Case CodiciErrore30.Errore300_OggettoDiSistema
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
                            Case CodiciErrore30.Errore300_ImpossibileRegistrareSuOrganizzazioneInSolaLettura
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case CodiciErrore30.Errore300_OrganizzazioneNonPresente
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case CodiciErrore30.Errore300_OggettoOltreLimiteLicenza
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            ' An unmapped code still yields a message, with the procedure name and
                            ' code appended. For example, a code of 42 gives the generic resource
                            ' text followed by " (" & NomeComando & " [42])".
                            Case Else
                                StringaErrore = My.Resources.Errore_non_specificato _
                                    & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select

                    End If

                End If

            End If

            ' Closing is reached on every path after a successful Open, including the
            ' not-available and failed-execution paths, because all the earlier steps only set
            ' flags.
            Connessione.Close()

        Else

            ' This is reached only when Open failed. StringaErrore already holds the exception
            ' text and NumeroErrore is still 0.
            ErroreFunzione = True

        End If

    End Sub

    ''' <summary>
    ''' This is the same call as SPAccessorioHardwareRimuovi300, with the same parameters and the
    ''' same success rule. Only the last step differs: codes are turned into text by
    ''' StringaDescrizioneErrore30 instead of a local Select Case.
    ''' </summary>
    Friend Sub SPAccessorioHardwareRimuovi303(ByVal Server As String, _
         ByVal DataBase As String, _
         ByVal Organizzazione As System.Guid, _
         ByVal TipoHardware As System.Guid, _
         ByVal ProduttoreHardware As System.Guid, _
         ByVal ModelloHardware As System.Guid, _
         ByVal TipoHardwareAccessorio As System.Guid, _
         ByVal ProduttoreHardwareAccessorio As System.Guid, _
         ByVal ModelloHardwareAccessorio As System.Guid)

        ' The procedure name comes from the same Schema entry as in the 300 variant, so both
        ' variants call the same stored procedure.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPAccessorioHardwareRimuovi).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        Dim Connessione = New SqlClient.SqlConnection(StringaConnessione(Server, _
           DataBase))
        Dim Comando As SqlClient.SqlCommand
        Dim ErroreConnessione As Boolean

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If Not ErroreConnessione Then

            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            Comando = New SqlClient.SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If Not ErroreFunzione Then
                With TabellaSQL
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If

            If Not ErroreFunzione Then

                Try
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If Not ErroreFunzione Then

                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDTipoHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = TipoHardware

                    NomeParametroSQL = "@SIDProduttoreHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = ProduttoreHardware

                    NomeParametroSQL = "@SIDModelloHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = ModelloHardware

                    NomeParametroSQL = "@SIDTipoHardwareAccessorio"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = TipoHardwareAccessorio

                    NomeParametroSQL = "@SIDProduttoreHardwareAccessorio"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = ProduttoreHardwareAccessorio

                    NomeParametroSQL = "@SIDModelloHardwareAccessorio"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = ModelloHardwareAccessorio

                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If Not ErroreFunzione Then

                        ' As in the 300 variant, the code and the procedure's text are read back.
                        ' A NULL message becomes an empty string.
                        NumeroErrore = Comando.Parameters("@Ritorno").Value
                        Try
                            StringaErrore = Comando.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try

                        ' The same sign rule applies here: a code above zero means success, and
                        ' zero or below means an error.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' For Nessuno and Errore303_OggettoErrato, the text the procedure returned
                        ' is kept. Every other code is translated by StringaDescrizioneErrore30
                        ' using the procedure name and code. Both comparisons must fail for the
                        ' translation to happen.
                        If NumeroErrore <> CodiciErrore30.Nessuno And NumeroErrore <> CodiciErrore30.Errore303_OggettoErrato Then
                            StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                        End If

                    End If

                End If

            End If

            ' This closes the connection on every path that opened it, just as in the 300 variant.
            Connessione.Close()

        Else

            ' This is reached only when Open failed, and StringaErrore holds the exception text.
            ErroreFunzione = True

        End If

    End Sub

#End Region

#Region " SPCostoCreaOModifica "
    Friend Sub SPCostoCreaOModifica300(ByVal Server As String, _
         ByVal DataBase As String, _
         ByVal Organizzazione As System.Guid, _
         ByVal CentroCosto As System.Guid, _
         ByVal Descrizione As String)

        ' The name is resolved from the cost-centre entry of the Schema lookup. The existence
        ' check and the call then follow the same steps as the removal methods.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPCostoCreaOModifica).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        Dim Connessione = New SqlClient.SqlConnection(StringaConnessione(Server, _
           DataBase))
        Dim Comando As SqlClient.SqlCommand
        Dim ErroreConnessione As Boolean

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If Not ErroreConnessione Then

            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            Comando = New SqlClient.SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If Not ErroreFunzione Then
                With TabellaSQL
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If

            If Not ErroreFunzione Then

                Try
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If Not ErroreFunzione Then

                    ' @Ritorno is the only output here, so the procedure's signature for this
                    ' variant must not require an @StringaErrore argument.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    ' The organization and cost-centre GUIDs are sent as uniqueidentifier inputs,
                    ' matched by name.
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDCentroCosto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = CentroCosto

                    ' No Size is set. For an input parameter ADO.NET infers the length from the
                    ' string value, so the whole description is sent as varchar.
                    NomeParametroSQL = "@DescrizioneCentroCosto"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Descrizione

                    Try
                        ' A failure here sets code 1001 and the exception text, and the output is
                        ' not read.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If Not ErroreFunzione Then

                        ' This is the only value read back from the procedure, and it alone
                        ' decides both the flag and the message.
                        NumeroErrore = Comando.Parameters("@Ritorno").Value

                        ' The same sign rule as the removal methods applies. For example, a code
                        ' of 3 is success and a code of -1 is an error.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' Both the created and the modified outcomes have their own messages. The
                        ' two "not created" and "not modified" codes share one generic
                        ' execution-error message. There is no empty Nessuno branch, because there
                        ' is no procedure text to keep.
                        Select Case NumeroErrore
                            ' This is the message when the call created a new record rather than
                            ' modifying an existing one.
                            Case CodiciErrore30.Errore300_OggettoCreatoCorrettamente
                                StringaErrore = My.Resources.Oggetto_creato_correttamente
                            Case CodiciErrore30.Errore300_OggettoNonCreato
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case CodiciErrore30.Errore300_OggettoModificatoCorrettamente
                                StringaErrore = My.Resources.Oggetto_modificato_correttamente
                            Case CodiciErrore30.Errore300_OggettoNonModificato
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case CodiciErrore30.Errore300_OggettoNonEsistente
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case CodiciErrore30.Errore300_OggettoDiSistema
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
                            Case CodiciErrore30.Errore300_ImpossibileRegistrareSuOrganizzazioneInSolaLettura
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case CodiciErrore30.Errore300_OrganizzazioneNonPresente
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case CodiciErrore30.Errore300_OggettoOltreLimiteLicenza
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            ' An unknown code gets the generic message with the procedure name and
                            ' numeric code appended, in the same format as the removal variant.
                            Case Else
                                StringaErrore = My.Resources.Errore_non_specificato _
                                    & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select

                    End If

                End If

            End If

            Connessione.Close()

        Else

            ErroreFunzione = True

        End If

    End Sub

    Friend Sub SPCostoCreaOModifica303(ByVal Server As String, _
         ByVal DataBase As String, _
         ByVal Organizzazione As System.Guid, _
         ByVal CentroCosto As System.Guid, _
         ByVal Descrizione As System.String)

        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPCostoCreaOModifica).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        Dim Connessione = New SqlClient.SqlConnection(StringaConnessione(Server, _
           DataBase))
        Dim Comando As SqlClient.SqlCommand
        Dim ErroreConnessione As Boolean

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try

        If Not ErroreConnessione Then

            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            Comando = New SqlClient.SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If Not ErroreFunzione Then
                With TabellaSQL
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If

            If Not ErroreFunzione Then

                Try
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If Not ErroreFunzione Then

                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    ' Unlike the 300 variant, this one reads the procedure's message. The
                    ' 4000-character size allows the output to be returned without truncation up
                    ' to that length.
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDCentroCosto"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = CentroCosto

                    ' The description is sent as a varchar input whose length is inferred from the
                    ' value, exactly as in the 300 variant.
                    NomeParametroSQL = "@DescrizioneCentroCosto"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = Descrizione

                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If Not ErroreFunzione Then

                        ' The code and message are read back. A NULL message falls back to an
                        ' empty string through the Catch.
                        NumeroErrore = Comando.Parameters("@Ritorno").Value
                        Try
                            StringaErrore = Comando.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try

                        ' A positive code clears the error flag, and zero or below sets it.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' The same filter as in SPAccessorioHardwareRimuovi303 applies here: only
                        ' codes other than Nessuno and Errore303_OggettoErrato are replaced by
                        ' StringaDescrizioneErrore30 text.
                        If NumeroErrore <> CodiciErrore30.Nessuno And NumeroErrore <> CodiciErrore30.Errore303_OggettoErrato Then
                            StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                        End If

                    End If

                End If

            End If

            ' This closes the connection on every path that opened it successfully.
            Connessione.Close()

        Else

            ' This is reached only when Open failed. NumeroErrore stays 0 and StringaErrore holds
            ' the connection exception text.
            ErroreFunzione = True

        End If

    End Sub

#End Region

End Class
