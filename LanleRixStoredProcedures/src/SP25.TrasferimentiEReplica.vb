' Runs one stored procedure per call against the server and database given: two methods move an
' object from one container chain to another, and two change an organization's replica settings.
' Each method follows the same sequence: look up the procedure name from a CodiceOggetto25 code,
' open a connection, and confirm in sysobjects that the procedure exists. It then builds a
' StoredProcedure command with an InputOutput @Ritorno status plus Guid and text inputs, executes
' it, and turns the status into ErroreFunzione, NumeroErrore and StringaErrore. Nothing is
' returned; results are left in those fields, which are not declared in these methods, so every
' call overwrites them and a caller must read them before the next call on the same object.
Imports System.Data.SqlClient

Partial Public Class SP25

    ''' <summary>
    ''' Moves the object identified by Postazione from the chain AreaDa through RoomDa to the chain
    ''' AreaA through RoomA, using the procedure found under SPPostazioneSposta. On return,
    ''' ErroreFunzione is False only when the procedure reported a positive status.
    ''' </summary>
    Friend Sub TrasferisciPostazione(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, _
                                     ByVal AreaDa As Guid, ByVal SitoDa As Guid, ByVal BuildingDa As Guid, ByVal PianoDa As Guid, ByVal RoomDa As Guid, _
                                     ByVal AreaA As Guid, ByVal SitoA As Guid, ByVal BuildingA As Guid, ByVal PianoA As Guid, ByVal RoomA As Guid, ByVal Postazione As Guid)

        Dim objCon As SqlClient.SqlConnection
        Dim objCom As SqlClient.SqlCommand
        ' A local Boolean starts as False, and only the Open catch below sets it, so this flag
        ' alone decides whether any database work is attempted.
        Dim ErroreApertura As Boolean

        ' The name is resolved before the connection is opened, so it is already set for the
        ' existence check and for the Case Else message, even when Open fails.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPPostazioneSposta).NomeOggetto
        ErroreFunzione = False
        ' These resets stop values from an earlier call leaking into this one. Any failure before
        ' execution leaves NumeroErrore at 0, the same value a procedure returning 0 produces;
        ' StringaErrore is then what tells the two apart.
        NumeroErrore = 0

        ' The connection string comes from passing Server and DataBase through StringaConnessione;
        ' the same connection is used for both the existence check and the procedure call.
        objCon = New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Try
            ' When Open throws, the exception text is kept in StringaErrore, and ErroreFunzione is
            ' set to True in the outer Else at the end of the method.
            objCon.Open()
        Catch excType As Exception
            ErroreApertura = True
            StringaErrore = excType.Message
        End Try


        If ErroreApertura = False Then

            ' object_id returns NULL for an unknown name, and "id = NULL" matches no row, so a
            ' missing procedure shows up as an empty result rather than as an exception.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"

            objCom = New SqlClient.SqlCommand(StringaSQL, objCon)
            ' The name is sent as a parameter value rather than spliced into the query text, with
            ' bracket quoting and the dbo schema added here, so object_id resolves it as
            ' dbo.<name>.
            objCom.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                ' The reader is kept in TabellaSQL, which is not declared locally, so it must be
                ' closed here before the next method reuses it.
                TabellaSQL = objCom.ExecuteReader
            Catch excType As Exception
                ErroreFunzione = True
                StringaErrore = excType.Message
            End Try

            If ErroreFunzione = False Then
                With TabellaSQL
                    ' A row means the procedure exists. Without one, the call is skipped and the
                    ' resource Procedura_non_disponibile_per_questa_versione becomes the error
                    ' text.
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the stored procedure runs on this same
                    ' connection, because a SqlConnection allows only one open reader unless
                    ' multiple active result sets are enabled.
                    .Close()
                End With
            End If

            If ErroreFunzione = False Then
                Try
                    ' The check command is replaced: CommandText is only the procedure name, and
                    ' CommandType.StoredProcedure makes SqlClient invoke it as a procedure call
                    ' instead of parsing the name as SQL text.
                    objCom = New SqlClient.SqlCommand(NomeComando, objCon)
                    objCom.CommandType = CommandType.StoredProcedure
                Catch excSQL As Exception
                    ErroreFunzione = True
                    StringaErrore = excSQL.Message
                End Try

                If ErroreFunzione = False Then

                    ' @Ritorno is a smallint (range -32768 to 32767) seeded with 0 and sent
                    ' InputOutput so the procedure can write its status back. If the procedure
                    ' never assigns it, 0 is read back, giving ErroreFunzione True and the Case
                    ' Else text ending in "[0])".
                    NomeParametroSQL = "@Ritorno"
                    ParametroSQL = objCom.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    objCom.Parameters(NomeParametroSQL).Value = 0
                    objCom.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    ' Each parameter is matched to the procedure by its name, so these names must
                    ' stay identical to the procedure's parameter names; a misspelt name makes
                    ' ExecuteNonQuery throw, which ends in the 1001 path.
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = objCom.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    objCom.Parameters(NomeParametroSQL).Value = Organizzazione

                    ' The five source-container Guids, from AreaDa down to RoomDa, are sent in
                    ' this block.
                    NomeParametroSQL = "@SIDAreaDa"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = objCom.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    objCom.Parameters(NomeParametroSQL).Value = AreaDa
                    NomeParametroSQL = "@SIDSitoDa"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = objCom.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    objCom.Parameters(NomeParametroSQL).Value = SitoDa
                    NomeParametroSQL = "@SIDBuildingDa"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = objCom.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    objCom.Parameters(NomeParametroSQL).Value = BuildingDa
                    NomeParametroSQL = "@SIDPianoDa"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = objCom.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    objCom.Parameters(NomeParametroSQL).Value = PianoDa
                    NomeParametroSQL = "@SIDRoomDa"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = objCom.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    objCom.Parameters(NomeParametroSQL).Value = RoomDa

                    ' The five destination-container Guids follow, mirroring the source block name
                    ' for name, with the suffix A in place of Da.
                    NomeParametroSQL = "@SIDAreaA"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = objCom.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    objCom.Parameters(NomeParametroSQL).Value = AreaA
                    NomeParametroSQL = "@SIDSitoA"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = objCom.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    objCom.Parameters(NomeParametroSQL).Value = SitoA
                    NomeParametroSQL = "@SIDBuildingA"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = objCom.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    objCom.Parameters(NomeParametroSQL).Value = BuildingA
                    NomeParametroSQL = "@SIDPianoA"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = objCom.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    objCom.Parameters(NomeParametroSQL).Value = PianoA
                    NomeParametroSQL = "@SIDRoomA"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = objCom.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    objCom.Parameters(NomeParametroSQL).Value = RoomA

                    ' The Guid of the object being moved goes last.
                    NomeParametroSQL = "@SIDPostazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = objCom.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    objCom.Parameters(NomeParametroSQL).Value = Postazione

                    Try
                        ' An exception here, whether from SQL or from parameter binding, sets
                        ' NumeroErrore to 1001 and keeps the exception text. The status block
                        ' below is then skipped, so that text is not replaced by a resource
                        ' message.
                        objCom.ExecuteNonQuery()
                    Catch excSql As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = excSql.Message
                    End Try

                    If ErroreFunzione = False Then

                        ' @Ritorno is read back only after a successful execution, and the
                        ' smallint is widened to Integer.
                        NumeroErrore = CType(objCom.Parameters("@Ritorno").Value, Integer)

                        ' Sign rule: positive means success and zero or negative means failure.
                        ' For example, status 1 leaves ErroreFunzione False, and -6 sets it True.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' Only 1 has a success message. A positive status such as 2 still leaves
                        ' ErroreFunzione False but falls to Case Else, so it gets the
                        ' Errore_non_specificato text with "[2]".
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Oggetto_trasferito_correttamente

                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando

                            ' Codes -9 to -6 concern the source and destination containers and
                            ' appear only in the two transfer methods; -5 to -3 and -1 are shared
                            ' with the replica methods below.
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

                            Case Else
                                ' Builds "<Errore_non_specificato> (<procedure name> [<code>])".
                                ' For example, status -2 has no case and yields "... (<name>
                                ' [-2])".
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If
            ' Close runs on every path once Open has succeeded, including the path where the
            ' existence check found no procedure.
            objCon.Close()
        Else
            ' Open failed: StringaErrore already holds the exception text and NumeroErrore stays
            ' 0.
            ErroreFunzione = True
        End If
    End Sub

    ''' <summary>
    ''' Moves the object identified by Hardware along the same lines as TrasferisciPostazione, using
    ''' the procedure found under SPHardwareSposta. Here each chain has a sixth level, PostazioneDa
    ''' or PostazioneA, and a Causale text is also sent. The status table is the same as the one in
    ''' TrasferisciPostazione.
    ''' </summary>
    Friend Sub TrasferisciHardware(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, _
                                   ByVal AreaDa As Guid, ByVal SitoDa As Guid, ByVal BuildingDa As Guid, ByVal PianoDa As Guid, ByVal RoomDa As Guid, _
                                   ByVal PostazioneDa As Guid, ByVal AreaA As Guid, ByVal SitoA As Guid, ByVal BuildingA As Guid, ByVal PianoA As Guid, ByVal RoomA As Guid, _
                                   ByVal PostazioneA As Guid, ByVal Hardware As Guid, ByVal Causale As String)

        Dim objCon As SqlClient.SqlConnection
        Dim objCom As SqlClient.SqlCommand
        Dim ErroreApertura As Boolean

        ' The only difference in setup from TrasferisciPostazione is the CodiceOggetto25 code used
        ' to look up the procedure name.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPHardwareSposta).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        objCon = New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Try
            ' An Open failure is recorded the same way as in the first method, and ErroreFunzione
            ' is set to True at the end.
            objCon.Open()
        Catch excType As Exception
            ErroreApertura = True
            StringaErrore = excType.Message
        End Try

        If ErroreApertura = False Then

            ' The procedure must exist in sysobjects under dbo; otherwise the call is skipped with
            ' the Procedura_non_disponibile_per_questa_versione message.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"

            objCom = New SqlClient.SqlCommand(StringaSQL, objCon)
            objCom.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = objCom.ExecuteReader
            Catch excType As Exception
                ErroreFunzione = True
                StringaErrore = excType.Message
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
                    ' The reader is closed before the procedure command uses the same connection.
                    .Close()
                End With
            End If

            If ErroreFunzione = False Then
                Try
                    objCom = New SqlClient.SqlCommand(NomeComando, objCon)
                    objCom.CommandType = CommandType.StoredProcedure
                Catch excSQL As Exception
                    ErroreFunzione = True
                    StringaErrore = excSQL.Message
                End Try

                If ErroreFunzione = False Then

                    ' The status is seeded with 0 and sent InputOutput, exactly as in
                    ' TrasferisciPostazione.
                    NomeParametroSQL = "@Ritorno"
                    ParametroSQL = objCom.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    objCom.Parameters(NomeParametroSQL).Value = 0
                    objCom.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = objCom.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    objCom.Parameters(NomeParametroSQL).Value = Organizzazione

                    ' The source chain is sent first, then PostazioneDa, and only after that the
                    ' destination chain.
                    NomeParametroSQL = "@SIDAreaDa"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = objCom.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    objCom.Parameters(NomeParametroSQL).Value = AreaDa
                    NomeParametroSQL = "@SIDSitoDa"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = objCom.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    objCom.Parameters(NomeParametroSQL).Value = SitoDa
                    NomeParametroSQL = "@SIDBuildingDa"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = objCom.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    objCom.Parameters(NomeParametroSQL).Value = BuildingDa
                    NomeParametroSQL = "@SIDPianoDa"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = objCom.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    objCom.Parameters(NomeParametroSQL).Value = PianoDa
                    NomeParametroSQL = "@SIDRoomDa"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = objCom.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    objCom.Parameters(NomeParametroSQL).Value = RoomDa

                    ' PostazioneDa extends the source chain by one level beyond RoomDa.
                    NomeParametroSQL = "@SIDPostazioneDa"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = objCom.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    objCom.Parameters(NomeParametroSQL).Value = PostazioneDa

                    NomeParametroSQL = "@SIDAreaA"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = objCom.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    objCom.Parameters(NomeParametroSQL).Value = AreaA
                    NomeParametroSQL = "@SIDSitoA"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = objCom.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    objCom.Parameters(NomeParametroSQL).Value = SitoA
                    NomeParametroSQL = "@SIDBuildingA"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = objCom.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    objCom.Parameters(NomeParametroSQL).Value = BuildingA
                    NomeParametroSQL = "@SIDPianoA"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = objCom.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    objCom.Parameters(NomeParametroSQL).Value = PianoA
                    NomeParametroSQL = "@SIDRoomA"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = objCom.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    objCom.Parameters(NomeParametroSQL).Value = RoomA

                    ' PostazioneA extends the destination chain in the same way; Hardware then
                    ' identifies the object being moved.
                    NomeParametroSQL = "@SIDPostazioneA"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = objCom.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    objCom.Parameters(NomeParametroSQL).Value = PostazioneA

                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = objCom.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    objCom.Parameters(NomeParametroSQL).Value = Hardware

                    ' Causale is the only non-Guid input. It is sent as VarChar, which is
                    ' non-Unicode, with no declared size, so SqlClient takes the size from the
                    ' value itself.
                    NomeParametroSQL = "@CausaleTrasferimento"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = objCom.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    objCom.Parameters(NomeParametroSQL).Value = Causale

                    Try
                        objCom.ExecuteNonQuery()
                    Catch excSql As Exception
                        ErroreFunzione = True
                        ' The 1001 marker and the exception text are used just as in
                        ' TrasferisciPostazione, and the status mapping is skipped.
                        NumeroErrore = 1001
                        StringaErrore = excSql.Message
                    End Try

                    If ErroreFunzione = False Then

                        ' Read back only after a successful execution; the same sign rule then
                        ' decides ErroreFunzione.
                        NumeroErrore = CType(objCom.Parameters("@Ritorno").Value, Integer)

                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' The code table is identical to TrasferisciPostazione, so the same
                        ' resource texts appear for both kinds of transfer.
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

                            Case Else
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If
            ' Reached on every path after a successful Open.
            objCon.Close()
        Else
            ErroreFunzione = True
        End If

    End Sub

    ''' <summary>
    ''' Calls the procedure found under SPReplicaOrganizzazioneCambiaCallServer with only the
    ''' organization Guid. It sends no new value, so the procedure alone determines the change, and
    ''' the outcome is reported through the same fields and sign rule.
    ''' </summary>
    Friend Sub CambiaServerChiamate(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid)

        Dim objCon As SqlClient.SqlConnection
        Dim objCom As SqlClient.SqlCommand
        Dim ErroreApertura As Boolean

        ' The name lookup, reset, open and existence check follow the same order as in the
        ' transfer methods.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPReplicaOrganizzazioneCambiaCallServer).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        objCon = New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Try
            objCon.Open()
        Catch excType As Exception
            ErroreApertura = True
            StringaErrore = excType.Message
        End Try

        If ErroreApertura = False Then

            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"

            objCom = New SqlClient.SqlCommand(StringaSQL, objCon)
            ' The dbo-qualified name is passed as a parameter to object_id, as before.
            objCom.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = objCom.ExecuteReader
            Catch excType As Exception
                ErroreFunzione = True
                StringaErrore = excType.Message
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
                    ' The reader is closed before the next command runs on this connection.
                    .Close()
                End With
            End If

            If ErroreFunzione = False Then
                Try
                    objCom = New SqlClient.SqlCommand(NomeComando, objCon)
                    objCom.CommandType = CommandType.StoredProcedure
                Catch excSQL As Exception
                    ErroreFunzione = True
                    StringaErrore = excSQL.Message
                End Try

                If ErroreFunzione = False Then

                    ' The status parameter is the same InputOutput smallint seeded with 0.
                    NomeParametroSQL = "@Ritorno"
                    ParametroSQL = objCom.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    objCom.Parameters(NomeParametroSQL).Value = 0
                    objCom.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    ' @SIDOrganizzazione is the only input parameter, so a procedure that declares
                    ' further parameters without defaults would reject this call and land in the
                    ' 1001 path.
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = objCom.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    objCom.Parameters(NomeParametroSQL).Value = Organizzazione

                    Try
                        objCom.ExecuteNonQuery()
                    Catch excSql As Exception
                        ErroreFunzione = True
                        ' 1001 marks an exception from the call rather than a status read from
                        ' @Ritorno.
                        NumeroErrore = 1001
                        StringaErrore = excSql.Message
                    End Try

                    If ErroreFunzione = False Then

                        ' A positive status is success; zero or a negative status is failure.
                        NumeroErrore = CType(objCom.Parameters("@Ritorno").Value, Integer)

                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' This table is shorter than the transfer one. The success text is
                        ' Configurazione_modificata_correttamente, and codes -6 to -9 have no case
                        ' here, so for example -7 gives the Errore_non_specificato text with
                        ' "[-7]".
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Configurazione_modificata_correttamente

                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando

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
            ' Closed on every path once Open has succeeded.
            objCon.Close()
        Else
            ErroreFunzione = True
        End If
    End Sub

    ''' <summary>
    ''' Has the same structure and status table as CambiaServerChiamate; only the procedure looked
    ''' up differs, here the one under SPReplicaOrganizzazioneCambiaStatus. The organization Guid is
    ''' the only input, and no target status is sent.
    ''' </summary>
    Friend Sub CambiaStatusReplica(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid)

        Dim objCon As SqlClient.SqlConnection
        Dim objCom As SqlClient.SqlCommand
        Dim ErroreApertura As Boolean

        ' The procedure name is resolved first so it can also appear in the Case Else message.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPReplicaOrganizzazioneCambiaStatus).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        objCon = New SqlClient.SqlConnection(StringaConnessione(Server, DataBase))
        Try
            objCon.Open()
        Catch excType As Exception
            ErroreApertura = True
            ' The exception text is kept, and ErroreFunzione is set to True at the end of the
            ' method.
            StringaErrore = excType.Message
        End Try

        If ErroreApertura = False Then

            ' An empty result means the procedure is absent, and the call is skipped.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(@NomeOggetto)"

            objCom = New SqlClient.SqlCommand(StringaSQL, objCon)
            objCom.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
            Try
                TabellaSQL = objCom.ExecuteReader
            Catch excType As Exception
                ErroreFunzione = True
                StringaErrore = excType.Message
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
                    ' The reader must be closed before the procedure command runs on the same
                    ' connection.
                    .Close()
                End With
            End If

            If ErroreFunzione = False Then
                Try
                    objCom = New SqlClient.SqlCommand(NomeComando, objCon)
                    objCom.CommandType = CommandType.StoredProcedure
                Catch excSQL As Exception
                    ErroreFunzione = True
                    StringaErrore = excSQL.Message
                End Try

                If ErroreFunzione = False Then

                    NomeParametroSQL = "@Ritorno"
                    ParametroSQL = objCom.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
                    objCom.Parameters(NomeParametroSQL).Value = 0
                    ' Seeded with 0, so a procedure that never writes the status produces a
                    ' failure with "[0]" in the message.
                    objCom.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = objCom.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    objCom.Parameters(NomeParametroSQL).Value = Organizzazione

                    Try
                        objCom.ExecuteNonQuery()
                    Catch excSql As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = excSql.Message
                    End Try

                    If ErroreFunzione = False Then

                        ' Read back only when ExecuteNonQuery did not throw.
                        NumeroErrore = CType(objCom.Parameters("@Ritorno").Value, Integer)

                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' Uses the same codes and texts as CambiaServerChiamate: 1 is the
                        ' configuration-changed text, and -1, -3, -4 and -5 map to their
                        ' resources.
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Configurazione_modificata_correttamente

                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando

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
            ' Every path after a successful Open ends here.
            objCon.Close()
        Else
            ' Open failed: ErroreFunzione is True, NumeroErrore is 0 and StringaErrore holds the
            ' exception text.
            ErroreFunzione = True
        End If
    End Sub

End Class
