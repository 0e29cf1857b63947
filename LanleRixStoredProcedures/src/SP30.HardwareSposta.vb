' Runs the stored procedures that transfer an item, a Postazione or a Hardware identifier, from
' one source chain of Area, Sito, Building, Piano and Room identifiers to a destination chain.
' Each routine opens its own connection and checks that the procedure, whose name is looked up in
' Schema, exists in dbo. It then binds every identifier as a UniqueIdentifier parameter, runs the
' procedure, and turns the integer @Ritorno output into the class fields ErroreFunzione,
' NumeroErrore and StringaErrore. Results come back only through those fields, along with
' NomeComando and the shared SQL helper fields, so a caller reads them after a call and before
' starting another on the same object. The two hardware routines resolve the same procedure name
' but send different parameter sets and read the return codes through different tables.
Imports System.Data.SqlClient

Imports LanleRix.StoredProcedures.FunzioniComuni30
Imports LanleRix.Oggetti

Partial Public Class SP30

    'Dichiarazione di variabili generiche

    '----------------------------------------------------------------------------------------------------
    ' Routine di esecuzione Store Procedure SQL Server
    '---------------------=======================----------------------------------------------------------------------

    Friend Sub SPPostazioneSposta303(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal AreaDa As Guid, ByVal SitoDa As Guid, ByVal BuildingDa As Guid, ByVal PianoDa As Guid, ByVal RoomDa As Guid, ByVal AreaA As Guid, ByVal SitoA As Guid, ByVal BuildingA As Guid, ByVal PianoA As Guid, ByVal RoomA As Guid, ByVal Postazione As Guid)

        ' Calls the procedure registered under CodiceOggetto30.SPPostazioneSposta and leaves
        ' ErroreFunzione False only when @Ritorno comes back greater than zero. Errore is a local
        ' that starts False and tracks only the opening of the connection, while ErroreFunzione
        ' tracks every step after it.
        Dim Errore As Boolean
        Dim SqlCnLocale As SqlConnection

        ' NomeComando is a class field used later by the existence check, as the command text and
        ' by the error description, so it must be set before any of those steps.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPPostazioneSposta).NomeOggetto

        ' The reset keeps a previous call's outcome from leaking into this one. StringaErrore is
        ' not cleared here, but every path below assigns it.
        ErroreFunzione = False
        NumeroErrore = 0
        ' Each call builds its own connection. It is closed at the end only on the branch where
        ' Open succeeded.
        SqlCnLocale = New System.Data.SqlClient.SqlConnection(StringaConnessione(Server, DataBase))

        Try
            SqlCnLocale.Open()
        Catch ex As Exception
            ' On failure every database step is skipped and ErroreFunzione is set in the Else
            ' branch at the end. NumeroErrore stays 0 and StringaErrore carries the exception
            ' text.
            Errore = True
            StringaErrore = ex.Message
        End Try

        If Errore = False Then
            'Verifica l'esistenza della stored Procedure SQL Server 
            StringaSQL = "Select * from Sysobjects"
            ' QUOTENAME brackets the name and the [dbo]. prefix fixes the schema, so object_id
            ' yields NULL and the query returns no rows when the procedure is missing from dbo.
            ' The name is sent as a parameter rather than spliced into the SQL text.
            StringaSQL += " where id = object_id(N'[dbo].' + QUOTENAME(@NomeComando))"
            Dim SqlCmdLocale As New SqlCommand(StringaSQL, SqlCnLocale)
            SqlCmdLocale.Parameters.AddWithValue("@NomeComando", NomeComando)
            Try
                ' TabellaSQL is a shared reader field. It has to be closed before this connection
                ' runs another command, because a connection normally allows only one open reader
                ' at a time.
                TabellaSQL = SqlCmdLocale.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If ErroreFunzione = False Then
                With TabellaSQL
                    ' Only the presence of a row matters; no column is read. With no row, the
                    ' version resource becomes the message and the procedure is never called.
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' Closing the reader here frees the connection for the ExecuteNonQuery further
                    ' down.
                    .Close()
                End With
            End If

            If ErroreFunzione = False Then

                'Prepara l'invocazione della Store Procedure
                Try
                    ' The same variable now holds the procedure call. With CommandType set to
                    ' StoredProcedure, the bare name becomes the command text.
                    SqlCmdLocale = New SqlClient.SqlCommand(NomeComando, SqlCnLocale)
                    SqlCmdLocale.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If ErroreFunzione = False Then
                    ' @Ritorno is the status code written back by the procedure, and its sign
                    ' decides success below. The initial 0 only matters if nothing is written.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = SqlCmdLocale.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = SqlCmdLocale.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' A variable-length output parameter needs an explicit Size, or SqlClient
                    ' throws when the command executes. 4000 is the longest NVarChar below MAX.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SqlCmdLocale.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The source chain (the ...Da names) comes first, then the destination chain
                    ' (the ...A names), then the item itself. SqlClient binds procedure parameters
                    ' by name, so the order of the Add calls is free, but each name must be one
                    ' the procedure declares.
                    SqlCmdLocale.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDAreaDa"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SqlCmdLocale.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SqlCmdLocale.Parameters(NomeParametroSQL).Value = AreaDa

                    NomeParametroSQL = "@SIDSitoDa"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SqlCmdLocale.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SqlCmdLocale.Parameters(NomeParametroSQL).Value = SitoDa

                    NomeParametroSQL = "@SIDBuildingDa"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SqlCmdLocale.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SqlCmdLocale.Parameters(NomeParametroSQL).Value = BuildingDa

                    NomeParametroSQL = "@SIDPianoDa"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SqlCmdLocale.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SqlCmdLocale.Parameters(NomeParametroSQL).Value = PianoDa

                    NomeParametroSQL = "@SIDRoomDa"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SqlCmdLocale.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SqlCmdLocale.Parameters(NomeParametroSQL).Value = RoomDa

                    NomeParametroSQL = "@SIDAreaA"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SqlCmdLocale.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SqlCmdLocale.Parameters(NomeParametroSQL).Value = AreaA

                    NomeParametroSQL = "@SIDSitoA"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SqlCmdLocale.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SqlCmdLocale.Parameters(NomeParametroSQL).Value = SitoA

                    NomeParametroSQL = "@SIDBuildingA"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SqlCmdLocale.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SqlCmdLocale.Parameters(NomeParametroSQL).Value = BuildingA

                    NomeParametroSQL = "@SIDPianoA"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SqlCmdLocale.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SqlCmdLocale.Parameters(NomeParametroSQL).Value = PianoA

                    NomeParametroSQL = "@SIDRoomA"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SqlCmdLocale.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SqlCmdLocale.Parameters(NomeParametroSQL).Value = RoomA

                    NomeParametroSQL = "@SIDPostazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SqlCmdLocale.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SqlCmdLocale.Parameters(NomeParametroSQL).Value = Postazione

                    Try
                        ' Every failure in the call ends up here, including a server error raised
                        ' inside the procedure and a parameter name the procedure does not
                        ' declare.
                        SqlCmdLocale.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' 1001 marks a failed execution. It is positive, yet ErroreFunzione stays
                        ' True, because the sign test below runs only when execution succeeded.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If ErroreFunzione = False Then
                        ' Output values are filled in only after ExecuteNonQuery returns, which is
                        ' why they are read here.
                        NumeroErrore = SqlCmdLocale.Parameters("@Ritorno").Value
                        Try
                            ' The Try covers an output that comes back as DBNull, which does not
                            ' convert to String. In that case the message falls back to an empty
                            ' string.
                            StringaErrore = SqlCmdLocale.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try

                        ' Any positive code counts as success, and 0 or any negative code counts
                        ' as an error. For example, a return of 1 gives ErroreFunzione False, and
                        ' a return of -3 gives True.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' For -1 and -2 the text the procedure wrote into @StringaErrore is kept.
                        ' Every other code, success included, takes its text from
                        ' StringaDescrizioneErrore30, keyed by procedure name and number. For
                        ' example, a return of 1 is described there, while a return of -2 keeps
                        ' the procedure's own message.
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                            StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                        End If

                    End If

                End If
            End If

            ' This line is reached whether the existence check or the call succeeded or failed, so
            ' the connection is released on all of those paths.
            SqlCnLocale.Close()

        Else
            ' Open failed here, so the connection was never opened and nothing is closed.
            ErroreFunzione = True
        End If

    End Sub

    Friend Sub SPHardwareSposta300(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal AreaDa As Guid, ByVal SitoDa As Guid, ByVal BuildingDa As Guid, ByVal PianoDa As Guid, ByVal RoomDa As Guid, ByVal PostazioneDa As Guid, ByVal AreaA As Guid, ByVal SitoA As Guid, ByVal BuildingA As Guid, ByVal PianoA As Guid, ByVal RoomA As Guid, ByVal PostazioneA As Guid, ByVal Hardware As Guid, ByVal Causale As String)

        Dim Errore As Boolean
        Dim SqlCnLocale As SqlConnection

        ' This uses the same object code as SPHardwareSposta302, so both routines call the same
        ' procedure name. The parameters sent here must match what that procedure declares, or
        ' execution fails into the 1001 branch.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPHardwareSposta).NomeOggetto

        ' Same reset as in SPPostazioneSposta303. Here, too, StringaErrore is assigned on every
        ' later path, through the Case Else at the latest.
        ErroreFunzione = False
        NumeroErrore = 0
        SqlCnLocale = New System.Data.SqlClient.SqlConnection(StringaConnessione(Server, DataBase))

        Try
            ' Errore is False by default and becomes True only when Open throws.
            SqlCnLocale.Open()
        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try

        If Errore = False Then
            'Verifica l'esistenza della stored Procedure SQL Server 
            StringaSQL = "Select * from Sysobjects"
            ' This is the same dbo existence check as in SPPostazioneSposta303. If no row comes
            ' back, the call below is skipped.
            StringaSQL += " where id = object_id(N'[dbo].' + QUOTENAME(@NomeComando))"
            Dim SqlCmdLocale As New SqlCommand(StringaSQL, SqlCnLocale)
            SqlCmdLocale.Parameters.AddWithValue("@NomeComando", NomeComando)
            Try
                TabellaSQL = SqlCmdLocale.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try

            If ErroreFunzione = False Then
                With TabellaSQL
                    ' Only whether a row exists is tested here.
                    If .HasRows Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader is closed so the connection is free for the procedure call that
                    ' follows.
                    .Close()
                End With
            End If

            If ErroreFunzione = False Then

                'Prepara l'invocazione della Store Procedure
                Try
                    ' The check command is replaced by the procedure call on the same connection.
                    SqlCmdLocale = New SqlClient.SqlCommand(NomeComando, SqlCnLocale)
                    SqlCmdLocale.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If ErroreFunzione = False Then
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = SqlCmdLocale.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ' @Ritorno is the only output parameter this routine reads back.
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SqlCmdLocale.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SqlCmdLocale.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDAreaDa"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SqlCmdLocale.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SqlCmdLocale.Parameters(NomeParametroSQL).Value = AreaDa

                    NomeParametroSQL = "@SIDSitoDa"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SqlCmdLocale.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SqlCmdLocale.Parameters(NomeParametroSQL).Value = SitoDa

                    NomeParametroSQL = "@SIDBuildingDa"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SqlCmdLocale.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SqlCmdLocale.Parameters(NomeParametroSQL).Value = BuildingDa

                    NomeParametroSQL = "@SIDPianoDa"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SqlCmdLocale.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SqlCmdLocale.Parameters(NomeParametroSQL).Value = PianoDa

                    NomeParametroSQL = "@SIDRoomDa"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SqlCmdLocale.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SqlCmdLocale.Parameters(NomeParametroSQL).Value = RoomDa

                    NomeParametroSQL = "@SIDPostazioneDa"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SqlCmdLocale.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' The source chain here ends with PostazioneDa and the destination chain with
                    ' PostazioneA, which SPPostazioneSposta303 does not send.
                    SqlCmdLocale.Parameters(NomeParametroSQL).Value = PostazioneDa

                    NomeParametroSQL = "@SIDAreaA"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SqlCmdLocale.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SqlCmdLocale.Parameters(NomeParametroSQL).Value = AreaA

                    NomeParametroSQL = "@SIDSitoA"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SqlCmdLocale.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SqlCmdLocale.Parameters(NomeParametroSQL).Value = SitoA

                    NomeParametroSQL = "@SIDBuildingA"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SqlCmdLocale.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SqlCmdLocale.Parameters(NomeParametroSQL).Value = BuildingA

                    NomeParametroSQL = "@SIDPianoA"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SqlCmdLocale.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SqlCmdLocale.Parameters(NomeParametroSQL).Value = PianoA

                    NomeParametroSQL = "@SIDRoomA"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SqlCmdLocale.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SqlCmdLocale.Parameters(NomeParametroSQL).Value = RoomA

                    NomeParametroSQL = "@SIDPostazioneA"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SqlCmdLocale.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SqlCmdLocale.Parameters(NomeParametroSQL).Value = PostazioneA

                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SqlCmdLocale.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SqlCmdLocale.Parameters(NomeParametroSQL).Value = Hardware

                    NomeParametroSQL = "@CausaleTrasferimento"
                    ' No Size is set, so SqlClient takes the parameter length from the Causale
                    ' value assigned to it.
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = SqlCmdLocale.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SqlCmdLocale.Parameters(NomeParametroSQL).Value = Causale

                    Try
                        SqlCmdLocale.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' As in SPPostazioneSposta303, this positive code still leaves
                        ' ErroreFunzione True, because the sign test below is skipped.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If ErroreFunzione = False Then
                        ' The Int output is assigned to NumeroErrore without an explicit
                        ' conversion.
                        NumeroErrore = SqlCmdLocale.Parameters("@Ritorno").Value

                        ' Any positive code is success, and 0 or any negative code is an error,
                        ' whatever message the Select Case picks.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' This code table belongs to this parameter set. For example, -9 here
                        ' selects the departure-container-lacks-item resource, whereas
                        ' SPHardwareSposta302 reports that case as -10.
                        Select Case NumeroErrore

                            Case 1
                                ' 1 is the only positive code with its own success message.
                                StringaErrore = My.Resources.Resources.Oggetto_trasferito_correttamente

                            Case -1
                                ' -1 gets a fixed resource text here, because this routine has no
                                ' procedure message to keep.
                                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando

                            Case -9
                                StringaErrore = My.Resources.Resources.L_oggetto_contenitore_di_partenza_non_contiene_l_oggetto_da_trasferire

                            Case -8
                                StringaErrore = My.Resources.Resources.L_oggetto_contenitore_di_arrivo_non_esiste

                            Case -7
                                StringaErrore = My.Resources.Resources.L_oggetto_contenitore_di_partenza_non_esiste

                            Case -6
                                StringaErrore = My.Resources.Resources.L_oggetto_contenitore_di_arrivo_coincide_con_quello_di_partenza

                            Case -5
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura

                            Case -4
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente

                            Case -3
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software

                            Case Else

                                ' Codes not listed take the unspecified-error text followed by the
                                ' procedure name and the number. For example, a return of 2 leaves
                                ' ErroreFunzione False with a message ending in "[2])", and a
                                ' return of 0 or -2 gives the same kind of text with
                                ' ErroreFunzione True.
                                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"

                        End Select

                    End If

                End If
            End If

            ' This line is reached on every path where Open succeeded.
            SqlCnLocale.Close()

        Else
            ' When Open fails, StringaErrore keeps the exception text and NumeroErrore stays 0.
            ErroreFunzione = True
        End If

    End Sub

    Friend Sub SPHardwareSposta302(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal AreaDa As Guid, ByVal SitoDa As Guid, ByVal BuildingDa As Guid, ByVal PianoDa As Guid, ByVal RoomDa As Guid, ByVal PostazioneDa As Guid, ByVal AreaA As Guid, ByVal SitoA As Guid, ByVal BuildingA As Guid, ByVal PianoA As Guid, ByVal RoomA As Guid, ByVal PostazioneA As Guid, ByVal Hardware As Guid, ByVal Causale As String, ByVal NoLogModifiche As Boolean)

        Dim Errore As Boolean
        Dim SqlCnLocale As SqlConnection

        ' This is the same procedure name as in SPHardwareSposta300, but a larger parameter set is
        ' sent. A procedure that does not declare @StringaErrore or @NoLogModifiche makes
        ' ExecuteNonQuery throw, which leads to code 1001.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPHardwareSposta).NomeOggetto

        ErroreFunzione = False
        NumeroErrore = 0
        SqlCnLocale = New System.Data.SqlClient.SqlConnection(StringaConnessione(Server, DataBase))

        Try
            SqlCnLocale.Open()
        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try

        ' From here the flow matches SPHardwareSposta300 up to the parameter binding.
        If Errore = False Then
            'Verifica l'esistenza della stored Procedure SQL Server 
            StringaSQL = "Select * from Sysobjects"
            StringaSQL += " where id = object_id(N'[dbo].' + QUOTENAME(@NomeComando))"
            Dim SqlCmdLocale As New SqlCommand(StringaSQL, SqlCnLocale)
            SqlCmdLocale.Parameters.AddWithValue("@NomeComando", NomeComando)
            Try
                TabellaSQL = SqlCmdLocale.ExecuteReader()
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
                        StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the procedure runs on the same connection.
                    .Close()
                End With
            End If

            If ErroreFunzione = False Then

                'Prepara l'invocazione della Store Procedure
                Try
                    SqlCmdLocale = New SqlClient.SqlCommand(NomeComando, SqlCnLocale)
                    SqlCmdLocale.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try

                If ErroreFunzione = False Then
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = SqlCmdLocale.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output

                    ' This routine also asks for the procedure's own message, but that text
                    ' survives only for the -1 code in the Select Case below.
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = SqlCmdLocale.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' An explicit Size is required for a variable-length output, as in
                    ' SPPostazioneSposta303.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output

                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SqlCmdLocale.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SqlCmdLocale.Parameters(NomeParametroSQL).Value = Organizzazione

                    NomeParametroSQL = "@SIDAreaDa"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SqlCmdLocale.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SqlCmdLocale.Parameters(NomeParametroSQL).Value = AreaDa

                    NomeParametroSQL = "@SIDSitoDa"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SqlCmdLocale.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SqlCmdLocale.Parameters(NomeParametroSQL).Value = SitoDa

                    NomeParametroSQL = "@SIDBuildingDa"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SqlCmdLocale.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SqlCmdLocale.Parameters(NomeParametroSQL).Value = BuildingDa

                    NomeParametroSQL = "@SIDPianoDa"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SqlCmdLocale.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SqlCmdLocale.Parameters(NomeParametroSQL).Value = PianoDa

                    NomeParametroSQL = "@SIDRoomDa"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SqlCmdLocale.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SqlCmdLocale.Parameters(NomeParametroSQL).Value = RoomDa

                    NomeParametroSQL = "@SIDPostazioneDa"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SqlCmdLocale.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SqlCmdLocale.Parameters(NomeParametroSQL).Value = PostazioneDa

                    NomeParametroSQL = "@SIDAreaA"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SqlCmdLocale.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SqlCmdLocale.Parameters(NomeParametroSQL).Value = AreaA

                    NomeParametroSQL = "@SIDSitoA"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SqlCmdLocale.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SqlCmdLocale.Parameters(NomeParametroSQL).Value = SitoA

                    NomeParametroSQL = "@SIDBuildingA"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SqlCmdLocale.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SqlCmdLocale.Parameters(NomeParametroSQL).Value = BuildingA

                    NomeParametroSQL = "@SIDPianoA"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SqlCmdLocale.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SqlCmdLocale.Parameters(NomeParametroSQL).Value = PianoA

                    NomeParametroSQL = "@SIDRoomA"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SqlCmdLocale.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SqlCmdLocale.Parameters(NomeParametroSQL).Value = RoomA

                    NomeParametroSQL = "@SIDPostazioneA"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SqlCmdLocale.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SqlCmdLocale.Parameters(NomeParametroSQL).Value = PostazioneA

                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = SqlCmdLocale.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SqlCmdLocale.Parameters(NomeParametroSQL).Value = Hardware

                    NomeParametroSQL = "@CausaleTrasferimento"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = SqlCmdLocale.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SqlCmdLocale.Parameters(NomeParametroSQL).Value = Causale

                    ' The Boolean maps to Bit, with True sent as 1 and False as 0.
                    NomeParametroSQL = "@NoLogModifiche"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = SqlCmdLocale.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    SqlCmdLocale.Parameters(NomeParametroSQL).Value = NoLogModifiche

                    Try
                        SqlCmdLocale.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' The 1001 code and the exception text replace any outcome from the
                        ' procedure, and ErroreFunzione stays True.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try

                    If ErroreFunzione = False Then
                        ' The outputs are valid only after ExecuteNonQuery returns without
                        ' throwing.
                        NumeroErrore = SqlCmdLocale.Parameters("@Ritorno").Value
                        Try
                            ' A DBNull message cannot become a String, so the Catch falls back to
                            ' an empty message.
                            StringaErrore = SqlCmdLocale.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try

                        ' Success again means any positive code. The Select Case below changes
                        ' only the text.
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If

                        ' Compared with SPHardwareSposta300, the meanings from -4 to -9 there move
                        ' one step down to -5 to -10 here. -4 now selects the database-update
                        ' resource and -11 the change-log server resource.
                        Select Case NumeroErrore
                            ' This case is deliberately empty, so a return of -1 keeps the text
                            ' the procedure wrote into @StringaErrore, with ErroreFunzione True.
                            Case -1

                            Case 1
                                StringaErrore = My.Resources.Resources.Oggetto_trasferito_correttamente

                            Case -11
                                ' -11 is a code only this routine knows, and it selects the
                                ' change-log resource.
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Il_log_delle_modifiche_è_attivato_ma_il_server_delegato_per_fornire_il_numero_univoco_di_modifica_è_diverso

                            Case -10
                                StringaErrore = My.Resources.Resources.L_oggetto_contenitore_di_partenza_non_contiene_l_oggetto_da_trasferire

                            Case -9
                                StringaErrore = My.Resources.Resources.L_oggetto_contenitore_di_arrivo_non_esiste

                            Case -8
                                StringaErrore = My.Resources.Resources.L_oggetto_contenitore_di_partenza_non_esiste

                            Case -7
                                StringaErrore = My.Resources.Resources.L_oggetto_contenitore_di_arrivo_coincide_con_quello_di_partenza

                            Case -6
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura

                            Case -5
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente

                            Case -4
                                ' Here -4 selects the database-update resource, whereas in
                                ' SPHardwareSposta300 it means the organization is not present.
                                StringaErrore = My.Resources.Resources.Il_database_è_in_fase_di_aggiornamento
                            Case -3
                                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software

                            Case Else

                                ' -2, 0 and any positive code other than 1 end up here, which
                                ' replaces the procedure's own message with the generic text, the
                                ' procedure name and the number in brackets.
                                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"

                        End Select

                    End If

                End If
            End If

            ' This line is reached after the existence check or the call, whatever their outcome.
            SqlCnLocale.Close()

        Else
            ' Open failed, so the exception text stays in StringaErrore and no database step ran.
            ErroreFunzione = True
        End If

    End Sub

End Class
