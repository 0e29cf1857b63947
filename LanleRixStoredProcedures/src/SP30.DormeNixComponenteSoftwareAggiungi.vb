' Wraps four SQL Server stored procedures. Two add a software component to a hardware item, and
' two remove the automatically collected hardware and software components of a hardware item; each
' comes in a 300 and a 303 form. Every method takes the same path: open a connection, confirm
' through sysobjects that the procedure exists in dbo, build a StoredProcedure command with named
' parameters, execute it, and turn the integer in the @Ritorno output parameter into
' ErroreFunzione, NumeroErrore and StringaErrore. Those results, NomeComando and the SQL working
' values are not declared in these methods, so each call overwrites what the previous call left
' and the caller must read them before the next call. The 300 forms map codes to fixed resource
' strings, while the 303 forms pass most codes to StringaDescrizioneErrore30.
Imports System.Data.SqlClient
Imports LanleRix.Schema.CostantiDB

Partial Public Class SP30
    '
    '
    Friend Sub SPDormeNixComponenteSoftwareAggiungi300(Server As String, DataBase As String, Organizzazione As Guid, Hardware As Guid, ByRef OggettoSoftware As OggettoHardwareComponenteSoftware)
        ' Adds a software component to the hardware item Hardware in organisation Organizzazione.
        ' Descrizione and Aggiornamento are sent as @DescrizioneComponenteSoftware and @Patch. A
        ' return code of 1 means created; the known negative codes map to fixed localised
        ' messages.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPDormeNixComponenteSoftwareAggiungi).NomeOggetto
        '
        ErroreFunzione = False
        ' Both results are reset on entry so nothing from an earlier call survives. NumeroErrore
        ' stays 0 for every failure before the procedure runs: the sysobjects lookup, a missing
        ' procedure and command setup. The caller can therefore tell those failures apart from
        ' 1001 and from procedure codes. For example, a database without the procedure ends with
        ' ErroreFunzione True, NumeroErrore 0 and the not-available message.
        NumeroErrore = 0
        '
        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(Server, DataBase))
        ' Assigned twice over the same open connection: first to the sysobjects query, then
        ' replaced by the stored procedure command.
        Dim ComandoSQL As SqlCommand
        '
        Dim Errore As Boolean
        '
        Try
            ' A failed Open sets only the local Errore. ErroreFunzione is set in the final Else
            ' branch, so the whole body is skipped and the connection is never used.
            ConnessioneSQL.Open()
        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try
        '
        If Errore = False Then
            ' The procedure's existence is checked first. A database that lacks it then gets a
            ' localised "not available for this version" message instead of a SQL exception.
            StringaSQL = "Select * from Sysobjects"
            ' The object name travels as a parameter rather than being joined into the SQL text,
            ' so NomeComando cannot change the shape of the query.
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            '
            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
            ' Wrapping the name as [dbo].[...] makes object_id look in the dbo schema whatever the
            ' login's default schema is.
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando & "]"
            '
            Try
                ' The reader has to be closed before the same connection runs the stored
                ' procedure, because a plain SqlConnection allows only one open reader. The Close
                ' at the end of the With block does this.
                TabellaSQL = ComandoSQL.ExecuteReader()
            Catch ex As Exception
                ' A failed lookup leaves ErroreFunzione True, so the later blocks are skipped and
                ' control goes straight to ConnessioneSQL.Close.
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            '
            If ErroreFunzione = False Then
                ' No row from sysobjects means the procedure is not installed in this database.
                With TabellaSQL
                    If .HasRows = True Then
                        ' Clears the message so that a run that goes on to succeed does not carry
                        ' text from an earlier call.
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    '
                    .Close()
                End With
            End If
            '
            If ErroreFunzione = False Then
                '
                Try
                    ' The command text is only the procedure name. CommandType.StoredProcedure
                    ' makes SqlClient call it directly with the named parameters added below.
                    ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    ' A failure here leaves NumeroErrore at 0, the same as a missing procedure, so
                    ' only StringaErrore tells the two apart.
                    StringaErrore = ex.Message
                End Try
                '
                If ErroreFunzione = False Then
                    ' Parameters of a stored procedure call are matched by name, so their order
                    ' here does not matter. Each name must still match the procedure's declaration
                    ' exactly, or the call fails and ends as 1001.
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ' Add returns the new parameter, so ParametroSQL can set Direction on it. The
                    ' input parameters below set Value through Parameters.Item instead, which
                    ' reaches the same object.
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ' @Ritorno is an Output parameter, not a ReturnValue, so the procedure must
                    ' declare @Ritorno as an OUTPUT argument for the call to bind.
                    ParametroSQL.Direction = ParameterDirection.Output
                    '
                    NomeParametroSQL = "@SIDOrganizzazione"
                    ' Organizzazione and Hardware are Guid values, so they cannot be Nothing and
                    ' are always sent.
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = Organizzazione
                    '
                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = Hardware
                    '
                    NomeParametroSQL = "@DescrizioneComponenteSoftware"
                    ' VarChar sends the description as non-Unicode text, so characters outside the
                    ' database code page are not kept. If Descrizione is Nothing, ADO.NET omits
                    ' the parameter and the procedure sees its default.
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = OggettoSoftware.Descrizione
                    '
                    NomeParametroSQL = "@Patch"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Only Descrizione and Aggiornamento are read from OggettoSoftware. It is
                    ' taken ByRef but is never reassigned or changed in this method.
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = OggettoSoftware.Aggiornamento
                    '
                    Try
                        ' ExecuteNonQuery fills the output parameters. They are read only if it
                        ' returns without an exception.
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' 1001 marks a failure of the call itself. ErroreFunzione stays True, so
                        ' @Ritorno is not read and StringaErrore keeps the exception text.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    '
                    If ErroreFunzione = False Then
                        ' Value is an Object, so it is converted implicitly when assigned to
                        ' NumeroErrore.
                        NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value
                        ' Only positive codes count as success. 0 and every negative code set
                        ' ErroreFunzione, and 0 falls through to Case Else.
                        If NumeroErrore > 0 Then
                            ' A positive code other than 1, such as 2, still counts as success but
                            ' has no Case of its own. It therefore gets the unspecified-error text
                            ' followed by " (name [2])" while ErroreFunzione stays False.
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        '
                        Select Case NumeroErrore
                            Case 1
                                StringaErrore = My.Resources.Oggetto_creato_correttamente
                            ' -1 gets a fixed resource here because this variant has no
                            ' @StringaErrore parameter to carry the procedure's own text.
                            Case -1
                                StringaErrore = My.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
                            ' Codes belong to each procedure. Here -7 means a null application,
                            ' while in the Elimina procedure below the same number means the
                            ' hardware item is not enabled for automatic updating. -2 has no case
                            ' here and falls to Case Else.
                            Case -8
                                StringaErrore = My.Resources.L_applicazione_è_già_presente
                            Case -7
                                StringaErrore = My.Resources.Non_è_possibile_inserire_una_applicazione_con_valore_nullo
                            Case -6
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_non_presente_nell_organizzazione
                            Case -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                ' Unknown codes keep the procedure name and number in the text.
                                ' For example, -9 gives the unspecified-error message followed by
                                ' " (name [-9])".
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If
            '
            ConnessioneSQL.Close()
        Else
            ' Only a failed Open reaches here. StringaErrore already holds that exception's
            ' message and NumeroErrore stays 0.
            ErroreFunzione = True
        End If
    End Sub
    '
    Friend Sub SPDormeNixComponenteSoftwareAggiungi303(Server As String, DataBase As String, Organizzazione As Guid, Hardware As Guid, ByRef OggettoSoftware As OggettoHardwareComponenteSoftware)
        ' Same call and parameters as the 300 variant, plus the @StringaErrore output parameter.
        ' Here the message text for most codes comes from StringaDescrizioneErrore30 rather than a
        ' fixed table.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPDormeNixComponenteSoftwareAggiungi).NomeOggetto
        '
        ErroreFunzione = False
        ' Same reset as the 300 variant. The flow up to ExecuteNonQuery is identical except for
        ' the extra @StringaErrore output parameter.
        NumeroErrore = 0
        '
        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ComandoSQL As SqlCommand
        '
        Dim Errore As Boolean
        '
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try
        '
        If Errore = False Then
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            '
            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
            ' The same dbo-qualified check as the 300 variant, so both forms report the
            ' not-available message when the procedure is missing.
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando & "]"
            '
            Try
                TabellaSQL = ComandoSQL.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            '
            If ErroreFunzione = False Then
                With TabellaSQL
                    If .HasRows = True Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        ' NumeroErrore is left at 0 here, so the caller sees ErroreFunzione True
                        ' with code 0 and this message.
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    '
                    .Close()
                End With
            End If
            '
            If ErroreFunzione = False Then
                '
                Try
                    ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                '
                If ErroreFunzione = False Then
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output
                    '
                    NomeParametroSQL = "@StringaErrore"
                    ' Unlike the 300 variant, this form sends @StringaErrore. The procedure must
                    ' therefore declare it as an OUTPUT argument, otherwise SQL Server rejects the
                    ' extra argument and the call ends as 1001.
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output
                    '
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = Organizzazione
                    '
                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = Hardware
                    '
                    NomeParametroSQL = "@DescrizioneComponenteSoftware"
                    TipoParametroSQL = SqlDbType.VarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = OggettoSoftware.Descrizione
                    '
                    NomeParametroSQL = "@Patch"
                    TipoParametroSQL = SqlDbType.Bit
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = OggettoSoftware.Aggiornamento
                    '
                    Try
                        ' CommandTimeout is not set, so the SqlCommand default applies. A
                        ' procedure that runs too long ends in the Catch below with code 1001.
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' 1001 is never passed to StringaDescrizioneErrore30, so the caller sees
                        ' the exception text unchanged.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    '
                    If ErroreFunzione = False Then
                        ' @Ritorno is read only after ExecuteNonQuery succeeded.
                        NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value
                        '
                        Try
                            ' Read before the code check because only codes -1 and -2 keep this
                            ' text. For every other code it is overwritten a few lines later.
                            StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try
                        '
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' For -1 and -2 the text already in StringaErrore is kept. Every other
                        ' code, including 1 and 0, is described by StringaDescrizioneErrore30.
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                            ' For example, -6 gives whatever StringaDescrizioneErrore30 returns
                            ' for this procedure name and -6. -2 keeps the procedure's
                            ' @StringaErrore text, or an empty string if that value could not be
                            ' read.
                            StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                        End If
                    End If
                End If
            End If
            '
            ConnessioneSQL.Close()
        Else
            ErroreFunzione = True
        End If
    End Sub
    '
    Friend Sub SPLanleRixConComponentiHardwareSoftwareElimina300(Server As String, DataBase As String, Organizzazione As Guid, Hardware As Guid)
        ' Removes the automatically collected hardware and software components of one hardware
        ' item in the organisation. The procedure also returns its own message text in
        ' @StringaErrore.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPLanleRixConComponentiHardwareSoftwareElimina).NomeOggetto
        '
        ErroreFunzione = False
        ' Unlike the Aggiungi methods, this call takes no OggettoSoftware, so the organisation and
        ' hardware identifiers are the only inputs to the procedure.
        NumeroErrore = 0
        '
        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ComandoSQL As SqlCommand
        '
        Dim Errore As Boolean
        '
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try
        '
        If Errore = False Then
            ' The same existence check as the Aggiungi methods, run against the Elimina procedure
            ' name set in NomeComando above.
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            '
            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando & "]"
            '
            Try
                TabellaSQL = ComandoSQL.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            '
            If ErroreFunzione = False Then
                With TabellaSQL
                    If .HasRows = True Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    '
                    .Close()
                End With
            End If
            '
            If ErroreFunzione = False Then
                '
                Try
                    ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                '
                If ErroreFunzione = False Then
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output
                    '
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Output string parameters need an explicit Size, otherwise execution throws.
                    ' 4000 is the largest non-max NVarChar length.
                    ParametroSQL.Size = 4000
                    ' The empty start value gives the output parameter a defined value before the
                    ' call.
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output
                    '
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = Organizzazione
                    '
                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = Hardware
                    '
                    Try
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        ' With ErroreFunzione True, the reading of the outputs and the Select
                        ' below are skipped, so the exception text is what remains.
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    '
                    If ErroreFunzione = False Then
                        NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value
                        '
                        Try
                            ' A DBNull or unconvertible @StringaErrore leaves the message empty
                            ' rather than failing the call.
                            StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try
                        '
                        If NumeroErrore > 0 Then
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        '
                        Select Case NumeroErrore
                            ' -1 keeps the text the procedure returned in @StringaErrore instead
                            ' of a resource string.
                            Case -1
                                '   Non visualizza il messaggio
                            Case 1
                                StringaErrore = My.Resources.Moduli_software_e_hardware_automatici_eliminati_correttamente
                            Case -7
                                ' -7 is specific to this procedure: the hardware item exists but
                                ' is not enabled for automatic updating.
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_presente_ma_non_abilitato_all_aggiornamento_automatico
                            ' Codes -6 to -3 map to the same resources as in
                            ' SPDormeNixComponenteSoftwareAggiungi300. -8 and -2 have no case here
                            ' and reach Case Else, so a -2 text from the procedure is replaced by
                            ' the unspecified-error message with " (name [-2])".
                            Case -6
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Oggetto_hardware_non_presente_nell_organizzazione
                            Case -5
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
                            Case -4
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
                            Case -3
                                StringaErrore = My.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
                            Case Else
                                ' Unknown codes, including 0, keep the procedure name and number.
                                ' For example, -9 gives " (name [-9])" after the unspecified-error
                                ' message.
                                StringaErrore = My.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
                        End Select
                    End If
                End If
            End If
            '
            ConnessioneSQL.Close()
        Else
            ErroreFunzione = True
        End If
    End Sub
    '
    Friend Sub SPLanleRixConComponentiHardwareSoftwareElimina303(Server As String, DataBase As String, Organizzazione As Guid, Hardware As Guid)
        ' Same call and parameters as the 300 variant. Messages for codes other than -1 and -2
        ' come from StringaDescrizioneErrore30.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto30.SPLanleRixConComponentiHardwareSoftwareElimina).NomeOggetto
        '
        ErroreFunzione = False
        ' Identical flow to SPLanleRixConComponentiHardwareSoftwareElimina300 up to the reading of
        ' @StringaErrore. Only the mapping of codes to text differs.
        NumeroErrore = 0
        '
        Dim ConnessioneSQL As New SqlConnection(StringaConnessione(Server, DataBase))
        Dim ComandoSQL As SqlCommand
        '
        Dim Errore As Boolean
        '
        Try
            ' Each call builds its connection string from Server and DataBase through
            ' StringaConnessione and opens a new SqlConnection. No connection is kept between
            ' calls.
            ConnessioneSQL.Open()
        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try
        '
        If Errore = False Then
            StringaSQL = "Select * from Sysobjects"
            StringaSQL &= " where id = object_id(@NomeOggetto)"
            '
            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar, 776).Value = "[dbo].[" & NomeComando & "]"
            '
            Try
                TabellaSQL = ComandoSQL.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione = True
                StringaErrore = ex.Message
            End Try
            '
            If ErroreFunzione = False Then
                With TabellaSQL
                    If .HasRows = True Then
                        StringaErrore = ""
                        ErroreFunzione = False
                    Else
                        ErroreFunzione = True
                        StringaErrore = My.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    '
                    .Close()
                End With
            End If
            '
            If ErroreFunzione = False Then
                '
                Try
                    ComandoSQL = New SqlCommand(NomeComando, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione = True
                    StringaErrore = ex.Message
                End Try
                '
                If ErroreFunzione = False Then
                    NomeParametroSQL = "@Ritorno"
                    TipoParametroSQL = SqlDbType.Int
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ParametroSQL.Value = 0
                    ParametroSQL.Direction = ParameterDirection.Output
                    '
                    NomeParametroSQL = "@StringaErrore"
                    TipoParametroSQL = SqlDbType.NVarChar
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ' Size must stay set here as well. Without it the output string parameter
                    ' makes ExecuteNonQuery throw, and the call would end as 1001.
                    ParametroSQL.Size = 4000
                    ParametroSQL.Value = ""
                    ParametroSQL.Direction = ParameterDirection.Output
                    '
                    NomeParametroSQL = "@SIDOrganizzazione"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = Organizzazione
                    '
                    NomeParametroSQL = "@SIDHardware"
                    TipoParametroSQL = SqlDbType.UniqueIdentifier
                    ParametroSQL = ComandoSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
                    ComandoSQL.Parameters.Item(NomeParametroSQL).Value = Hardware
                    '
                    Try
                        ' No SqlTransaction is attached, so whether the deletion happens all at
                        ' once rests with the procedure itself.
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione = True
                        NumeroErrore = 1001
                        StringaErrore = ex.Message
                    End Try
                    '
                    If ErroreFunzione = False Then
                        NumeroErrore = ComandoSQL.Parameters("@Ritorno").Value
                        '
                        Try
                            ' A DBNull or unconvertible @StringaErrore leaves the message empty
                            ' rather than failing the call.
                            StringaErrore = ComandoSQL.Parameters("@StringaErrore").Value
                        Catch ex As Exception
                            StringaErrore = ""
                        End Try
                        '
                        If NumeroErrore > 0 Then
                            ' ErroreFunzione is decided by the sign of the code before the text is
                            ' chosen, so StringaDescrizioneErrore30 sets only the message, never
                            ' success or failure.
                            ErroreFunzione = False
                        Else
                            ErroreFunzione = True
                        End If
                        ' For -1 and -2 the text the procedure returned is shown unchanged. Every
                        ' other code is replaced by the description from
                        ' StringaDescrizioneErrore30.
                        If NumeroErrore <> -1 And NumeroErrore <> -2 Then
                            ' Code 1 also takes its text from StringaDescrizioneErrore30 rather
                            ' than from the success resource of the 300 variant. Code -7 is
                            ' described there too, not by the automatic-update message.
                            StringaErrore = StringaDescrizioneErrore30(NomeComando, NumeroErrore)
                        End If
                    End If
                End If
            End If
            '
            ConnessioneSQL.Close()
        Else
            ' Only a failed Open reaches here. StringaErrore holds that exception's message and
            ' NumeroErrore stays 0.
            ErroreFunzione = True
        End If
    End Sub
    '
End Class
