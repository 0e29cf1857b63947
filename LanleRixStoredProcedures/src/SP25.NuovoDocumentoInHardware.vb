' Three routines each run one stored procedure on a SQL Server database: one saves a document
' attached to a hardware item, one saves a document attached to a hardware model, and one renames
' a document in a call record. Each routine follows the same steps: look up the procedure name
' from the schema table, open a connection, check that the procedure exists, bind typed
' parameters, execute it, then turn the procedure's @Ritorno code into a message. Results are not
' returned. They are left in ErroreFunzione, NumeroErrore and StringaErrore, which the caller
' reads after the call. The routines also overwrite the shared NomeComando, StringaSQL, TabellaSQL
' and parameter variables each time they run.
Imports System.Data.SqlClient
Partial Public Class SP25

    '
    Friend Sub NuovoDocumentoInHardware(Server As String, DataBase As String, SIDOrganizzazione As System.Guid, SIDHardware As System.Guid, SIDDocumento As System.Guid,
                                NomeDocumento As String, IsLink As Boolean, ImageDocumento As Byte())
        ' The local starts as False, so only a failed Open sets it. That decides whether any
        ' database work happens at all.
        Dim ErroreConnessione As Boolean
        '
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPDocumentoHardwareCreaOModifica).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0
        ' If Open fails, StringaErrore keeps the exception text, NumeroErrore stays 0, and the
        ' Else branch at the end sets ErroreFunzione.
        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try
        If ErroreConnessione = False Then
            ' The procedure is looked up in sysobjects before it is called. A database that lacks
            ' it then gets a version message instead of a raw execution exception.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            Dim Comando As New SqlCommand(StringaSQL, Connessione)
            ' The name is wrapped as [dbo].[name] before object_id, so only an object in the dbo
            ' schema with exactly that name will match.
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
            Try
                TabellaSQL = Comando.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If ErroreFunzione = False Then
                With TabellaSQL
                    ' If any row comes back, the procedure exists. StringaErrore is cleared here
                    ' so a message left over from an earlier call is not carried into this one.
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the same connection runs the stored
                    ' procedure. SqlConnection allows only one open reader unless multiple active
                    ' result sets are enabled.
                    .Close()
                End With
            End If
            If ErroreFunzione = False Then
                Try
                    ' The existence-check command is replaced by a stored-procedure command on the
                    ' same open connection.
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If ErroreFunzione = False Then
                    ' @Ritorno is seeded with 0 and marked InputOutput. If the procedure never
                    ' assigns it, the 0 comes back and is treated as an error.
                    NomeParametroSQL = "@Ritorno"
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    Comando.Parameters(NomeParametroSQL).Value = 0
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
                    '
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDOrganizzazione
                    '
                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDHardware
                    '
                    NomeParametroSQL = "@SIDDocumento"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDDocumento
                    '
                    NomeParametroSQL = "@NomeDocumento"
                    ' No size is given for the VarChar, so SqlClient sizes it from the string that
                    ' is passed in.
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = NomeDocumento
                    '
                    NomeParametroSQL = "@IsLink"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = IsLink
                    '
                    NomeParametroSQL = "@ImageDocumento"
                    ' The byte array is sent as an Image (binary) parameter.
                    TipoParametroSQL = SqlDbType.Image
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = ImageDocumento
                    '
                    Try
                        ' The procedure's own result codes arrive through @Ritorno, not through
                        ' exceptions. A catch here therefore means the call itself failed.
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' 1001 is set only when execution throws. This keeps transport or SQL
                        ' failures apart from the codes the procedure returns.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If ErroreFunzione = False Then
                        ' Any positive code counts as success and zero or below counts as failure.
                        ' For example, 2 leaves ErroreFunzione False with the "modified" message,
                        ' while -5 sets it True with the read-only organisation message.
                        NumeroErrore = Comando.Parameters("@Ritorno").Value
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' StringaErrore is filled on success too, so callers can show it in both
                        ' cases. The code-to-message mapping is specific to this procedure.
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Oggetto_creato_correttamente
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case 2
                                StringaErrore = My.Resources.Oggetto_modificato_correttamente
                            Case -2
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            ' In this procedure -9 means a duplicate name. The model routine uses
                            ' -10 for that and gives -9 a different meaning.
                            Case -9
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Un_oggetto_con_lo_stesso_nome_è_già_presente
                            Case -8
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -7
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_padre_non_esiste
                            Case -6
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_può_avere_un_nome_vuoto
                            Case -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            ' Codes with no case, including 0 and any positive code other than 1
                            ' and 2, fall here. The message gets the procedure name and the
                            ' number, for example " (name [0])". A code such as 3 still leaves
                            ' ErroreFunzione False even though it lands here.
                            Case Else
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If
            ' The connection is closed after both a successful run and an error that was caught
            ' inside the opened branch.
            Connessione.Close()
        Else
            ' This is reached only when Open failed. The exception message was already stored in
            ' StringaErrore at the catch.
            ErroreFunzione = True
        End If
        '
    End Sub
    ''' <summary>
    ''' This routine works like the hardware-item routine, but it identifies the target by type,
    ''' producer and model GUIDs instead of a single hardware GUID. It also calls a different
    ''' procedure, and that procedure uses its own table of return codes.
    ''' </summary>
    Friend Sub NuovoDocumentoInModelloHardware(Server As String, DataBase As String, SIDOrganizzazione As System.Guid, SIDTipoHardware As System.Guid, SIDProduttoreHardware As System.Guid,
                                SIDModelloHardware As System.Guid, SIDDocumento As System.Guid,
                                NomeDocumento As String, IsLink As Boolean, ImageDocumento As Byte())
        Dim ErroreConnessione As Boolean
        '
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPDocumentoModelloHardwareCreaOModifica).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0
        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try
        If ErroreConnessione = False Then
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            Dim Comando As New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
            Try
                TabellaSQL = Comando.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If ErroreFunzione = False Then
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
            If ErroreFunzione = False Then
                Try
                    ' Before this point the procedure was confirmed to exist in dbo, so failures
                    ' here come from building the command, not from the procedure missing.
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If ErroreFunzione = False Then
                    NomeParametroSQL = "@Ritorno"
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    Comando.Parameters(NomeParametroSQL).Value = 0
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
                    '
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDOrganizzazione
                    '
                    NomeParametroSQL = "@SIDTipoHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDTipoHardware
                    '
                    NomeParametroSQL = "@SIDProduttoreHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDProduttoreHardware
                    '
                    NomeParametroSQL = "@SIDModelloHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDModelloHardware
                    '
                    NomeParametroSQL = "@SIDDocumento"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDDocumento
                    '
                    NomeParametroSQL = "@NomeDocumento"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = NomeDocumento
                    '
                    NomeParametroSQL = "@IsLink"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = IsLink
                    '
                    NomeParametroSQL = "@ImageDocumento"
                    TipoParametroSQL = SqlDbType.Image
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = ImageDocumento
                    '
                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If ErroreFunzione = False Then
                        ' @Ritorno is SmallInt, so its value fits NumeroErrore. The sign alone
                        ' sets ErroreFunzione before the message is chosen.
                        NumeroErrore = Comando.Parameters("@Ritorno").Value
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' This table differs from the hardware-item one. It adds -7 for a system
                        ' object that cannot be modified and moves every code after it down by
                        ' one.
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Oggetto_creato_correttamente
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            Case 2
                                StringaErrore = My.Resources.Oggetto_modificato_correttamente
                            Case -2
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            ' A duplicate name comes back here as -10. A caller that checks
                            ' NumeroErrore directly has to use this value for this routine.
                            Case -10
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Un_oggetto_con_lo_stesso_nome_è_già_presente
                            Case -9
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -8
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_padre_non_esiste
                            ' -7 is the only code in this file that maps to the message about a
                            ' system object that cannot be modified.
                            Case -7
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Impossibile_modificare_un_oggetto_di_sistema
                            Case -6
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_può_avere_un_nome_vuoto
                            Case -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If
            ' The connection is released here whenever it was opened, whatever result the
            ' procedure returned.
            Connessione.Close()
        Else
            ' The connection never opened, so no procedure ran. NumeroErrore remains 0.
            ErroreFunzione = True
        End If
        '
    End Sub
    ''' <summary>
    ''' This routine renames a document held in a call record. The record is identified by
    ''' organisation, reference year and call number, and the same check, bind and execute sequence
    ''' is used.
    ''' </summary>
    Friend Sub ModificaNomeDocumentoInStoricoChiamate(Server As String, DataBase As String, SIDOrganizzazione As System.Guid, AnnoRiferimento As Short,
                                                   NumeroChiamata As Integer, SIDDocumento As System.Guid, NomeDocumento As String)
        Dim ErroreConnessione As Boolean
        '
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPDocumentoChiamataModificaNome).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0
        Dim Connessione As New SqlConnection(StringaConnessione(Server, DataBase))
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore = ex.Message
        End Try
        If ErroreConnessione = False Then
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"
            Dim Comando As New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando & "]"
            Try
                TabellaSQL = Comando.ExecuteReader
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            If ErroreFunzione = False Then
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
            If ErroreFunzione = False Then
                Try
                    Comando = New SqlCommand(NomeComando, Connessione)
                    Comando.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                If ErroreFunzione = False Then
                    NomeParametroSQL = "@Ritorno"
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    Comando.Parameters(NomeParametroSQL).Value = 0
                    Comando.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput
                    '
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDOrganizzazione
                    '
                    NomeParametroSQL = "@AnnoRiferimento"
                    TipoParametroSQL = SqlDbType.SmallInt
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = AnnoRiferimento
                    '
                    NomeParametroSQL = "@NumeroChiamata"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = NumeroChiamata
                    '
                    NomeParametroSQL = "@SIDDocumento"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    Comando.Parameters(NomeParametroSQL).Value = SIDDocumento
                    '
                    NomeParametroSQL = "@NomeDocumento"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = Comando.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Only the new name is sent. No document content or link flag is involved in a
                    ' rename.
                    Comando.Parameters(NomeParametroSQL).Value = NomeDocumento
                    '
                    Try
                        Comando.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    If ErroreFunzione = False Then
                        NumeroErrore = Comando.Parameters("@Ritorno").Value
                        ' Here too, a positive code means success. Only 1 has a success message,
                        ' so any other positive code falls to Case Else but still counts as
                        ' success.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' The rename procedure has fewer codes than the create-or-modify
                        ' procedures. There is no -2 and no organisation codes, so -4 and -5 mean
                        ' other things here.
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Nome_documento_modificato_correttamente
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            ' -6 means a duplicate name here, while the same value means an empty
                            ' name in the hardware-item routine. The meaning depends entirely on
                            ' which routine ran.
                            Case -6
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Un_oggetto_con_lo_stesso_nome_è_già_presente
                            Case -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
                            Case -4
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_può_avere_un_nome_vuoto
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            ' This covers 0, -2 and any other code not listed. The message
                            ' includes the procedure name and the code so the failure can be
                            ' traced.
                            Case Else
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If
            Connessione.Close()
        Else
            ' Reached only after a failed Open. ErroreFunzione is set here, and StringaErrore
            ' already holds the exception message.
            ErroreFunzione = True
        End If
        '
    End Sub

End Class
