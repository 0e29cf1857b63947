' Wraps four SQL Server stored procedure calls, chosen through CodiceOggetto25 entries for
' hardware-model deletion and for creating, modifying and deleting cost centres and sub cost
' centres. Each method follows the same steps: resolve the procedure name through
' Schema.OggettoDataBase, open a connection built by StringaConnessione, confirm through
' Sysobjects that the procedure exists under dbo, then run it with GUID and text parameters plus
' an InputOutput @Ritorno status code. Outcomes come back through class-level state rather than
' return values: ErroreFunzione, NumeroErrore and StringaErrore are reset at the start of each
' call and set before every exit, so callers read them right after the call. Working fields such
' as StringaSQL, TabellaSQL and the parameter fields are shared by all these methods, so
' overlapping calls on one instance would overwrite each other's state.
Imports System.Data.SqlClient


Partial Public Class SP25

#Region " Variabili "

#End Region

#Region " Metodi-funzione "

    Friend Sub EliminaModelloHardware(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal TipoHardware As Guid, ByVal ProduttoreHardware As Guid, ByVal ModelloHardware As Guid)

        Dim CNString As String
        Dim CNSQL As SqlConnection
        Dim CMSQL As SqlCommand
        Dim Errore As Boolean

        ' The name is resolved first because the existence check, the command and the Case Else
        ' message all use it.
        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPModelloHardwareElimina).NomeOggetto
        ' Resetting is needed because the early exits set only some outcome fields; without it, a
        ' previous call's NumeroErrore would survive a connection failure.
        ErroreFunzione = False
        NumeroErrore = 0

        ' Connessione al database
        CNString = StringaConnessione(Server, DataBase)
        CNSQL = New SqlClient.SqlConnection(CNString)
        ' A failed Open exits with NumeroErrore still 0 and the exception text in StringaErrore;
        ' no Close is attempted because the connection never opened.
        Try
            CNSQL.Open()
        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try
        If Errore = True Then
            ErroreFunzione = True
            Exit Sub
        End If

        ' Controllo esistenza oggetto
        StringaSQL = "Select * from Sysobjects"
        ' object_id resolves the bracketed dbo name, so a row comes back only when that object
        ' exists in the target database; a missing procedure is then reported with a localised
        ' message instead of an execution exception.
        StringaSQL &= " where id = object_id(@NomeOggetto)"
        CMSQL = New SqlCommand(StringaSQL, CNSQL)
        ' The name travels as a parameter rather than inside the SQL text, and the brackets let
        ' object_id accept it as a quoted identifier.
        CMSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
        Try
            TabellaSQL = CMSQL.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        If ErroreFunzione = True Then
            CNSQL.Close()
            Exit Sub
        End If
        ' Only whether a row exists matters; no column of the reader is read.
        With TabellaSQL
            If .HasRows = True Then
                StringaErrore = ""
                ErroreFunzione = False
            Else
                ErroreFunzione = True
                StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            ' The reader must be closed before the stored procedure runs on the same connection,
            ' because an open SqlDataReader blocks further commands on it unless MARS is enabled.
            .Close()
        End With
        ' Leaving here means the procedure is absent: StringaErrore holds the version message and
        ' NumeroErrore is still 0.
        If ErroreFunzione = True Then
            CNSQL.Close()
            Exit Sub
        End If

        ' Preparazione comando
        Try
            ' The check command is replaced; with CommandType.StoredProcedure SqlClient calls the
            ' procedure by name and binds the Parameters collection instead of parsing text.
            CMSQL = New SqlCommand(NomeComando, CNSQL)
            CMSQL.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        If ErroreFunzione = True Then
            CNSQL.Close()
            Exit Sub
        End If

        ' Preparazione parametri
        ' Parametro LngRitorno
        NomeParametroSQL = "@Ritorno"
        ' @Ritorno is the status channel: SmallInt, InputOutput and preset to 0, so if the
        ' procedure never assigns it the value read back is 0.
        ParametroSQL = CMSQL.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
        CMSQL.Parameters(NomeParametroSQL).Value = 0
        CMSQL.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

        ' Parametro lngSIDOrganizzazione
        NomeParametroSQL = "@SIDOrganizzazione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = CMSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        CMSQL.Parameters(NomeParametroSQL).Value = Organizzazione

        ' Parametro lngSIDTipoHardware
        NomeParametroSQL = "@SIDTipoHardware"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = CMSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        CMSQL.Parameters(NomeParametroSQL).Value = TipoHardware

        ' SIDProduttoreHardware
        NomeParametroSQL = "@SIDProduttoreHardware"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = CMSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        CMSQL.Parameters(NomeParametroSQL).Value = ProduttoreHardware

        ' Parametro lngSIDModelloHardware
        NomeParametroSQL = "@SIDModelloHardware"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = CMSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        CMSQL.Parameters(NomeParametroSQL).Value = ModelloHardware

        ' Esecuzione della query
        Try
            ' Any exception from the call is folded into the fixed code 1001, which no Select
            ' below handles, and the connection is closed before leaving.
            CMSQL.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione = True
            NumeroErrore = 1001
            StringaErrore = ex.Message
            CNSQL.Close()
            Exit Sub
        End Try

        ' Lettura errore di comando
        NumeroErrore = CMSQL.Parameters("@Ritorno").Value
        ' The sign decides success: a positive code clears ErroreFunzione, zero or negative sets
        ' it. For example @Ritorno = 1 gives False with the deletion message, while -7 gives True
        ' with the message that the model is still assigned to hardware.
        If NumeroErrore > 0 Then ErroreFunzione = False Else ErroreFunzione = True
        ' These meanings belong to this procedure only; the same negative number maps to a
        ' different message in the other methods, so a change to a procedure's codes must be
        ' mirrored in its own Select.
        Select Case NumeroErrore
            Case 1
                StringaErrore = My.Resources.Resources.Oggetto_eliminato_correttamente
            Case -1
                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
            Case -9
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Errori_durante_l_eliminazione_dei_documenti_incorporati_nell_oggetto
            Case -8
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
            Case -7
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Questo_oggetto_risulta_essere_attualmente_assegnato_ad_almeno_un_oggetto_hardware
            Case -6
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
            Case -5
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
            Case -4
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
            Case -3
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
            Case Else
                ' Unlisted codes, including 0 from an untouched @Ritorno, give a generic message
                ' carrying the procedure name and the code; for 0 the text ends with the name
                ' followed by [0] in parentheses.
                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
        End Select

        ' Rilascio delle risorse
        CNSQL.Close()
    End Sub

    ''' <summary>
    ''' Calls the procedure registered as SPCostoCreaOModifica with the organisation and cost-centre
    ''' GUIDs and a description; one call serves both creation and modification, and the returned
    ''' code tells which happened: 1 for created, 2 for modified.
    ''' </summary>
    Friend Sub NuovoCentroCosto(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal CentroCosto As Guid, ByVal Descrizione As String)

        Dim CNString As String
        Dim CNSQL As SqlConnection
        Dim CMSQL As SqlCommand
        Dim Errore As Boolean

        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPCostoCreaOModifica).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        ' Connessione al database
        CNString = StringaConnessione(Server, DataBase)
        CNSQL = New SqlClient.SqlConnection(CNString)
        Try
            CNSQL.Open()
        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try
        ' Same connection-failure path as the other methods: NumeroErrore stays 0 and only
        ' StringaErrore explains the failure.
        If Errore = True Then
            ErroreFunzione = True
            Exit Sub
        End If

        ' Controllo esistenza oggetto
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"
        CMSQL = New SqlCommand(StringaSQL, CNSQL)
        CMSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
        Try
            TabellaSQL = CMSQL.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        If ErroreFunzione = True Then
            CNSQL.Close()
            Exit Sub
        End If
        With TabellaSQL
            If .HasRows = True Then
                StringaErrore = ""
                ErroreFunzione = False
            Else
                ErroreFunzione = True
                StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            .Close()
        End With
        If ErroreFunzione = True Then
            CNSQL.Close()
            Exit Sub
        End If


        ' Preparazione comando
        Try
            CMSQL = New SqlCommand(NomeComando, CNSQL)
            CMSQL.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        If ErroreFunzione = True Then
            CNSQL.Close()
            Exit Sub
        End If

        ' Preparazione parametri
        ' Parametro LngRitorno
        NomeParametroSQL = "@Ritorno"
        ParametroSQL = CMSQL.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
        CMSQL.Parameters(NomeParametroSQL).Value = 0
        CMSQL.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

        ' Parametro lngSIDOrganizzazione
        NomeParametroSQL = "@SIDOrganizzazione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = CMSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        CMSQL.Parameters(NomeParametroSQL).Value = Organizzazione

        ' Parametro lngSIDCentroCosto
        NomeParametroSQL = "@SIDCentroCosto"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = CMSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        CMSQL.Parameters(NomeParametroSQL).Value = CentroCosto

        ' Parametro strDescrizioneCentroCosto
        NomeParametroSQL = "@DescrizioneCentroCosto"
        ' No size is given, so SqlClient sizes the VarChar parameter from the Descrizione value at
        ' execution time.
        TipoParametroSQL = SqlDbType.VarChar
        ParametroSQL = CMSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        CMSQL.Parameters(NomeParametroSQL).Value = Descrizione

        ' Esecuzione della query
        Try
            CMSQL.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione = True
            NumeroErrore = 1001
            StringaErrore = ex.Message
            CNSQL.Close()
            Exit Sub
        End Try

        ' Lettura errore di comando
        NumeroErrore = CMSQL.Parameters("@Ritorno").Value
        ' Both 1 and 2 are positive, so both clear ErroreFunzione; callers learn whether a record
        ' was created or modified only from NumeroErrore or StringaErrore.
        If NumeroErrore > 0 Then ErroreFunzione = False Else ErroreFunzione = True
        Select Case NumeroErrore
            Case 1
                StringaErrore = My.Resources.Resources.Oggetto_creato_correttamente
            Case -1
                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
            ' -1 and -2 produce the same message, so only NumeroErrore tells them apart.
            Case 2
                StringaErrore = My.Resources.Resources.Oggetto_modificato_correttamente
            Case -2
                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
            ' Here -7 means the object does not exist, whereas the deletion methods tie that
            ' message to -8; a -8 from this procedure falls to Case Else.
            Case -7
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
            Case -6
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
            Case -5
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
            Case -4
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
            Case -3
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
            Case Else
                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
        End Select

        ' Rilascio delle risorse
        CNSQL.Close()
    End Sub

    ''' <summary>
    ''' Calls the procedure registered as SPCostoElimina with the organisation and cost-centre
    ''' GUIDs, following the same steps as EliminaModelloHardware with its own parameters and code
    ''' table.
    ''' </summary>
    Friend Sub EliminaCentroCosto(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal CentroCosto As Guid)

        Dim CNString As String
        Dim CNSQL As SqlConnection
        Dim CMSQL As SqlCommand
        Dim Errore As Boolean

        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPCostoElimina).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        ' Connessione al database
        CNString = StringaConnessione(Server, DataBase)
        CNSQL = New SqlClient.SqlConnection(CNString)
        Try
            CNSQL.Open()
        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try
        If Errore = True Then
            ErroreFunzione = True
            Exit Sub
        End If

        ' Controllo esistenza oggetto
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"
        CMSQL = New SqlCommand(StringaSQL, CNSQL)
        CMSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
        Try
            TabellaSQL = CMSQL.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        If ErroreFunzione = True Then
            CNSQL.Close()
            Exit Sub
        End If
        With TabellaSQL
            If .HasRows = True Then
                StringaErrore = ""
                ErroreFunzione = False
            Else
                ErroreFunzione = True
                StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            .Close()
        End With
        ' As elsewhere, a missing procedure ends the call here with the connection closed and
        ' NumeroErrore left at 0.
        If ErroreFunzione = True Then
            CNSQL.Close()
            Exit Sub
        End If


        ' Preparazione comando
        Try
            CMSQL = New SqlCommand(NomeComando, CNSQL)
            CMSQL.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        If ErroreFunzione = True Then
            CNSQL.Close()
            Exit Sub
        End If

        ' Preparazione parametri
        ' Parametro LngRitorno
        NomeParametroSQL = "@Ritorno"
        ParametroSQL = CMSQL.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
        CMSQL.Parameters(NomeParametroSQL).Value = 0
        CMSQL.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

        ' Parametro lngSIDOrganizzazione
        NomeParametroSQL = "@SIDOrganizzazione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = CMSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        CMSQL.Parameters(NomeParametroSQL).Value = Organizzazione

        ' Parametro lngSIDCentroCosto
        NomeParametroSQL = "@SIDCentroCosto"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = CMSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        CMSQL.Parameters(NomeParametroSQL).Value = CentroCosto

        ' Esecuzione della query
        Try
            CMSQL.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione = True
            NumeroErrore = 1001
            StringaErrore = ex.Message
            CNSQL.Close()
            Exit Sub
        End Try

        ' Lettura errore di comando
        NumeroErrore = CMSQL.Parameters("@Ritorno").Value
        ' Only 1 is a listed success code; for example -7 sets ErroreFunzione and reports that the
        ' cost centre is still assigned to hardware or has child sub cost centres.
        If NumeroErrore > 0 Then ErroreFunzione = False Else ErroreFunzione = True
        ' Unlike EliminaModelloHardware there is no -9 case, so a -9 from this procedure reaches
        ' Case Else and its generic message.
        Select Case NumeroErrore
            Case 1
                StringaErrore = My.Resources.Resources.Oggetto_eliminato_correttamente
            Case -1
                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
            Case -8
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
            Case -7
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Questo_centro_di_costo_risulta_essere_attualmente_assegnato_ad_almeno_un_oggetto_hardware_oppure_contiene_almeno_un_centro_sub_costo_figlio
            Case -6
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
            Case -5
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
            Case -4
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
            Case -3
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
            Case Else
                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
        End Select

        ' Rilascio delle risorse
        CNSQL.Close()
    End Sub

    ''' <summary>
    ''' Calls the procedure registered as SPSubCostoCreaOModifica, passing the parent cost-centre
    ''' GUID together with the sub-cost-centre GUID and description; like NuovoCentroCosto it covers
    ''' both creation and modification, returning 1 or 2 on success.
    ''' </summary>
    Friend Sub NuovoCentroSubCosto(ByVal Server As String, ByVal DataBase As String, ByVal Organizzazione As Guid, ByVal CentroCosto As Guid, ByVal CentroSubCosto As Guid, ByVal Descrizione As String)

        Dim CNString As String
        Dim CNSQL As SqlConnection
        Dim CMSQL As SqlCommand
        Dim Errore As Boolean

        NomeComando = Schema.OggettoDataBase(CodiceOggetto25.SPSubCostoCreaOModifica).NomeOggetto
        ErroreFunzione = False
        NumeroErrore = 0

        ' Connessione al database
        CNString = StringaConnessione(Server, DataBase)
        CNSQL = New SqlClient.SqlConnection(CNString)
        Try
            CNSQL.Open()
        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try
        If Errore = True Then
            ErroreFunzione = True
            Exit Sub
        End If

        ' Controllo esistenza oggetto
        StringaSQL = "Select * from Sysobjects"
        StringaSQL &= " where id = object_id(@NomeOggetto)"
        CMSQL = New SqlCommand(StringaSQL, CNSQL)
        CMSQL.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando & "]")
        Try
            TabellaSQL = CMSQL.ExecuteReader()
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        If ErroreFunzione = True Then
            CNSQL.Close()
            Exit Sub
        End If
        With TabellaSQL
            If .HasRows = True Then
                StringaErrore = ""
                ErroreFunzione = False
            Else
                ErroreFunzione = True
                StringaErrore = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            .Close()
        End With
        If ErroreFunzione = True Then
            CNSQL.Close()
            Exit Sub
        End If


        ' Preparazione comando
        Try
            CMSQL = New SqlCommand(NomeComando, CNSQL)
            CMSQL.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione = True
            StringaErrore = ex.Message
        End Try
        If ErroreFunzione = True Then
            CNSQL.Close()
            Exit Sub
        End If

        ' Preparazione parametri
        ' Parametro LngRitorno
        NomeParametroSQL = "@Ritorno"
        ParametroSQL = CMSQL.Parameters.Add(NomeParametroSQL, SqlDbType.SmallInt)
        CMSQL.Parameters(NomeParametroSQL).Value = 0
        CMSQL.Parameters(NomeParametroSQL).Direction = ParameterDirection.InputOutput

        ' Parametro lngSIDOrganizzazione
        NomeParametroSQL = "@SIDOrganizzazione"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = CMSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        CMSQL.Parameters(NomeParametroSQL).Value = Organizzazione

        ' Parametro lngSIDCentroCosto
        NomeParametroSQL = "@SIDCentroCosto"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = CMSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        ' The parent cost-centre GUID is sent with the child's, and code -6 below reports that
        ' this parent does not exist.
        CMSQL.Parameters(NomeParametroSQL).Value = CentroCosto

        ' Parametro lngSIDCentroSubCosto
        NomeParametroSQL = "@SIDCentroSubCosto"
        TipoParametroSQL = SqlDbType.UniqueIdentifier
        ParametroSQL = CMSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        CMSQL.Parameters(NomeParametroSQL).Value = CentroSubCosto

        ' Parametro strDescrizioneCentroSubCosto
        NomeParametroSQL = "@DescrizioneCentroSubCosto"
        ' As in NuovoCentroCosto, the VarChar length comes from the Descrizione value because no
        ' size is set.
        TipoParametroSQL = SqlDbType.VarChar
        ParametroSQL = CMSQL.Parameters.Add(NomeParametroSQL, TipoParametroSQL)
        CMSQL.Parameters(NomeParametroSQL).Value = Descrizione

        ' Esecuzione della query
        Try
            CMSQL.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione = True
            NumeroErrore = 1001
            StringaErrore = ex.Message
            CNSQL.Close()
            Exit Sub
        End Try

        ' Lettura errore di comando
        NumeroErrore = CMSQL.Parameters("@Ritorno").Value
        ' 1 and 2 clear ErroreFunzione; any zero or negative code, listed or not, leaves it True.
        If NumeroErrore > 0 Then ErroreFunzione = False Else ErroreFunzione = True
        Select Case NumeroErrore
            Case 1
                StringaErrore = My.Resources.Resources.Oggetto_creato_correttamente
            Case -1
                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
            Case 2
                StringaErrore = My.Resources.Resources.Oggetto_modificato_correttamente
            Case -2
                StringaErrore = My.Resources.Resources.Errori_riscontrati_durante_l_esecuzione_del_comando
            ' This table is shifted from NuovoCentroCosto: not-found is -8, system object is -7
            ' and -6 is the missing parent, so codes cannot be copied between the two Selects.
            Case -8
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_non_esiste
            Case -7
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Oggetto_di_sistema
            Case -6
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_L_oggetto_padre_non_esiste
            Case -5
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_di_sola_lettura
            Case -4
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Organizzazione_non_presente
            Case -3
                StringaErrore = My.Resources.Resources.Impossibile_eseguire_il_comando_Operazione_fuori_dai_termini_della_licenza_del_software
            ' Any other code, including 0 or a positive value other than 1 and 2, yields the
            ' generic message with procedure name and code; ErroreFunzione stays False in the
            ' positive case.
            Case Else
                StringaErrore = My.Resources.Resources.Errore_non_specificato & " (" & NomeComando & " [" & NumeroErrore & "])"
        End Select

        ' Rilascio delle risorse
        CNSQL.Close()
    End Sub

#End Region

End Class
