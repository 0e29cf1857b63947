' Loads, from SQL Server, the data that the print preview's symbols need and stores it in the
' form's _internal fields, where other code of the form can read it. The loaders share one path:
' build a connection string through SP with the form's timeout, open a SqlConnection, run a
' parameterized SELECT filtered by SIDOrganizzazione_internal, copy the first row column by column
' into fields, then close the reader and the connection. The dispatchers without a version suffix
' do nothing once their Sw flag is True, set that flag before loading, and choose a loader from
' VersioneDatabase_internal. The workstation loaders answer sentinel GUIDs without touching the
' database, and on a failed open or query they write the exception message into their text fields
' instead of raising.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures


Partial Public Class FormAnteprimaDiStampa
    Inherits System.Windows.Forms.Form

#Region "Routine di Gestione"
#Region "Simboli"
#Region "Inizializzazione Dati Simbolo"
    ''' <summary>
    ''' Fills the HOO_ fields from the Postazioni row identified by
    ''' HOO_SIDPostazioneProprietario_internal and SIDOrganizzazione_internal, so both must be set
    ''' before the call. Sentinel GUIDs are answered without a query. A missing row leaves every
    ''' HOO_ field as it was. A failed open or query puts the error text into the string fields and
    ''' leaves the GUID fields unchanged. An exception from any column read other than the domain
    ''' user propagates out of the method after the Finally has closed the reader and the
    ''' connection.
    ''' </summary>
    Public Sub RecuperaDatiInizialiPostazioneProprietarioOggettoHardware350()
        ' Within this method SP is used only to build the connection string from
        ' NomeServer_internal and NomeDatabase_internal with the form's timeout.
        Dim sqlServer As LanleRix.StoredProcedures.SP = New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        Dim cnSQL As SqlConnection
        Dim cmSQL As SqlCommand
        Dim drSQL As SqlClient.SqlDataReader = Nothing
        Dim errore As Boolean
        Dim StringaSQL As String = ""
        Dim descrizioneErrore As String = ""
        ' Ordinal of the column being read; it advances by one after each read, so each field
        ' lines up with its position in the SELECT list.
        Dim camp As Integer

        ' Selecting on a Guid compares it by value; both handled cases end the method with Exit
        ' Sub before any connection object is created.
        Select Case HOO_SIDPostazioneProprietario_internal
            ' An empty workstation resets every location, type, contact, flag and cost-centre
            ' field to GUID_NULLO or an empty string, so no value left by an earlier call
            ' survives.
            Case FunzioniDiStampa.GUID_NULLO
                HOO_SIDArea_internal = FunzioniDiStampa.GUID_NULLO
                HOO_SIDSito_internal = FunzioniDiStampa.GUID_NULLO
                HOO_SIDBuilding_internal = FunzioniDiStampa.GUID_NULLO
                HOO_SIDPiano_internal = FunzioniDiStampa.GUID_NULLO
                HOO_SIDRoom_internal = FunzioniDiStampa.GUID_NULLO
                HOO_DescrizionePostazione_internal = ""
                HOO_SIDTipoPostazione_internal = FunzioniDiStampa.GUID_NULLO
                HOO_Prefisso_internal = ""
                HOO_DescrizioneTipoPostazione_internal = ""
                HOO_Ruolo_internal = ""
                HOO_UtenteDominioAssociato_internal = ""
                HOO_Telefono_internal = ""
                HOO_Telefono2_internal = ""
                HOO_TelefonoMobile_internal = ""
                HOO_TelefonoFax_internal = ""
                HOO_TelefonoAbitazione_internal = ""
                HOO_TelefonoAbitazione2_internal = ""
                HOO_eMail_internal = ""
                HOO_Dipartimento_internal = ""
                HOO_MatricolaAziendale_internal = ""
                HOO_NotePostazione_internal = ""
                HOO_SIDFlag1Postazione_internal = FunzioniDiStampa.GUID_NULLO
                HOO_SIDFlag2Postazione_internal = FunzioniDiStampa.GUID_NULLO
                HOO_SIDFlag3Postazione_internal = FunzioniDiStampa.GUID_NULLO
                HOO_NoteFlag1Postazione_internal = ""
                HOO_NoteFlag2Postazione_internal = ""
                HOO_NoteFlag3Postazione_internal = ""
                HOO_SIDCentroCosto_internal = FunzioniDiStampa.GUID_NULLO
                HOO_SIDCentroSubCosto_internal = FunzioniDiStampa.GUID_NULLO
                HOO_SIDCentroSubSubCosto_internal = FunzioniDiStampa.GUID_NULLO
                Exit Sub
            ' Both sentinel workstation GUIDs get the same fixed values: GUID_SISTEMA for the
            ' location, flag and cost-centre IDs, GUID_POSTAZIONE_PREDEFINITA as the type, and
            ' empty strings for all text.
            Case FunzioniDiStampa.GUID_POSTAZIONE_CARICO, FunzioniDiStampa.GUID_POSTAZIONE_SCARICO
                HOO_SIDArea_internal = FunzioniDiStampa.GUID_SISTEMA
                HOO_SIDSito_internal = FunzioniDiStampa.GUID_SISTEMA
                HOO_SIDBuilding_internal = FunzioniDiStampa.GUID_SISTEMA
                HOO_SIDPiano_internal = FunzioniDiStampa.GUID_SISTEMA
                HOO_SIDRoom_internal = FunzioniDiStampa.GUID_SISTEMA
                HOO_DescrizionePostazione_internal = ""
                HOO_SIDTipoPostazione_internal = FunzioniDiStampa.GUID_POSTAZIONE_PREDEFINITA
                HOO_Prefisso_internal = ""
                HOO_DescrizioneTipoPostazione_internal = ""
                HOO_Ruolo_internal = ""
                HOO_UtenteDominioAssociato_internal = ""
                HOO_Telefono_internal = ""
                HOO_Telefono2_internal = ""
                HOO_TelefonoMobile_internal = ""
                HOO_TelefonoFax_internal = ""
                HOO_TelefonoAbitazione_internal = ""
                HOO_TelefonoAbitazione2_internal = ""
                HOO_eMail_internal = ""
                HOO_Dipartimento_internal = ""
                HOO_MatricolaAziendale_internal = ""
                HOO_NotePostazione_internal = ""
                HOO_SIDFlag1Postazione_internal = FunzioniDiStampa.GUID_SISTEMA
                HOO_SIDFlag2Postazione_internal = FunzioniDiStampa.GUID_SISTEMA
                HOO_SIDFlag3Postazione_internal = FunzioniDiStampa.GUID_SISTEMA
                HOO_NoteFlag1Postazione_internal = ""
                HOO_NoteFlag2Postazione_internal = ""
                HOO_NoteFlag3Postazione_internal = ""
                HOO_SIDCentroCosto_internal = FunzioniDiStampa.GUID_SISTEMA
                HOO_SIDCentroSubCosto_internal = FunzioniDiStampa.GUID_SISTEMA
                HOO_SIDCentroSubSubCosto_internal = FunzioniDiStampa.GUID_SISTEMA
                Exit Sub
        End Select

        ' The connection is built only after the sentinel checks, so those cases never reach the
        ' database.
        cnSQL = New SqlConnection(sqlServer.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

        Try
            ' A failed open is caught rather than raised: errore and descrizioneErrore carry the
            ' failure to the outer Else at the end of the method, which writes the message into
            ' the text fields.
            cnSQL.Open()

        Catch ex As Exception
            errore = True
            descrizioneErrore = ex.Message

        End Try

        If Not errore Then
            ' The column order of this SELECT is the contract for the ordinal reads below: 29
            ' columns, from SIDArea at 0 to SIDCentroSubSubCosto at 28. Adding, removing or moving
            ' a column means shifting every later camp read to match.
            StringaSQL = "Select SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, Prefisso, DescrizionePostazione, Ruolo,"
            ' suser_sname turns the stored security identifier into a login name; SQL Server
            ' returns NULL when it cannot resolve it, which is why ordinal 9 is read inside its
            ' own Try.
            StringaSQL = StringaSQL & "   SIDTipoPostazione, suser_sname(SIDUtenteDominioAssociato), Telefono, Telefono2, TelefonoMobile,"
            StringaSQL = StringaSQL & "   TelefonoFax, TelefonoAbitazione, TelefonoAbitazione2, EMail, Dipartimento, MatricolaAziendale, NotePostazione,"
            StringaSQL = StringaSQL & "   SIDFlag1Postazione, NoteFlag1Postazione, SIDFlag2Postazione, NoteFlag2Postazione, SIDFlag3Postazione, NoteFlag3Postazione,"
            StringaSQL = StringaSQL & "   SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto"
            StringaSQL = StringaSQL & " from Postazioni"
            StringaSQL = StringaSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL = StringaSQL & "   and SIDPostazione = @SIDPostazione"

            cmSQL = New SqlCommand(StringaSQL, cnSQL)
            ' Both values are passed as parameters, so the GUIDs never become part of the SQL
            ' text; AddWithValue infers the SQL type from the .NET value.
            cmSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            cmSQL.Parameters.AddWithValue("@SIDPostazione", HOO_SIDPostazioneProprietario_internal)

            Try
                ' A failure here sets the same error pair as a failed open, but the connection is
                ' already open at this point and is closed after the If below.
                drSQL = cmSQL.ExecuteReader()

            Catch ex As Exception
                errore = True
                descrizioneErrore = ex.Message

            End Try

            If Not errore Then
                With drSQL
                    Try
                    ' HasRows guards the single Read; with no matching row nothing is assigned and
                    ' the HOO_ fields keep their earlier values. If more than one row matched,
                    ' only the first is used.
                    If .HasRows Then
                        .Read()

                        ' Worked trace: camp is 0 for SIDArea, 5 for Prefisso, 8 for
                        ' SIDTipoPostazione, 9 for the domain user, 19 for NotePostazione and 28
                        ' for SIDCentroSubSubCosto, matching the SELECT list one to one.
                        camp = 0
                        HOO_SIDArea_internal = .GetGuid(camp)           'SIDArea                        OK
                        camp = camp + 1
                        HOO_SIDSito_internal = .GetGuid(camp)           'SIDSito                        OK
                        camp = camp + 1
                        HOO_SIDBuilding_internal = .GetGuid(camp)       'SIDBuilding                    OK
                        camp = camp + 1
                        HOO_SIDPiano_internal = .GetGuid(camp)          'SIDPiano                       OK
                        camp = camp + 1
                        HOO_SIDRoom_internal = .GetGuid(camp)           'SIDRoom                        OK
                        camp = camp + 1
                        ' Text columns are trimmed, so leading and trailing blanks stored in the
                        ' column are dropped before the value is kept.
                        HOO_Prefisso_internal = (.GetString(camp)).Trim   'Prefisso                       OK
                        camp = camp + 1
                        HOO_DescrizionePostazione_internal = (.GetString(camp)).Trim   'DescrizionePostazione             OK
                        camp = camp + 1
                        HOO_Ruolo_internal = (.GetString(camp)).Trim   'Ruolo                            OK
                        camp = camp + 1
                        ' GetGuid does no conversion, so this column must come back as a non-NULL
                        ' uniqueidentifier for the read to succeed.
                        HOO_SIDTipoPostazione_internal = .GetGuid(camp)             'SIDTipoPostazione              OK
                        camp = camp + 1
                        ' Only this column has a fallback: if GetString fails, for example on the
                        ' NULL that suser_sname yields for an unknown SID, the user name becomes
                        ' an empty string and reading continues at ordinal 10.
                        Try
                            HOO_UtenteDominioAssociato_internal = (.GetString(camp)).Trim  'UtenteDominioAssociato
                        Catch ex As Exception
                            HOO_UtenteDominioAssociato_internal = ""
                        End Try

                        camp = camp + 1
                        HOO_Telefono_internal = (.GetString(camp)).Trim         'Telefono                       OK
                        camp = camp + 1
                        HOO_Telefono2_internal = (.GetString(camp)).Trim        'Telefono2                      OK
                        camp = camp + 1
                        HOO_TelefonoMobile_internal = (.GetString(camp)).Trim   'TelefonoMobile                 OK
                        camp = camp + 1
                        HOO_TelefonoFax_internal = (.GetString(camp)).Trim      'TelefonoFax                    OK
                        camp = camp + 1
                        HOO_TelefonoAbitazione_internal = (.GetString(camp)).Trim        'TelefonoAbitazione             OK
                        camp = camp + 1
                        HOO_TelefonoAbitazione2_internal = (.GetString(camp)).Trim       'TelefonoAbitazione2            OK
                        camp = camp + 1
                        HOO_eMail_internal = (.GetString(camp)).Trim            'EMail                          OK
                        camp = camp + 1
                        HOO_Dipartimento_internal = (.GetString(camp)).Trim     'Dipartimento                   OK
                        camp = camp + 1
                        HOO_MatricolaAziendale_internal = (.GetString(camp)).Trim       'MatricolaAziendale
                        camp = camp + 1
                        HOO_NotePostazione_internal = (.GetString(camp)).Trim   'NotePostazione                 OK
                        camp = camp + 1
                        ' Flag IDs and their notes alternate in the SELECT, IDs at 20, 22 and 24
                        ' and notes at 21, 23 and 25, so the reads follow the query order rather
                        ' than the order of the resets above.
                        HOO_SIDFlag1Postazione_internal = .GetGuid(camp)         'SIDFlag1Postazione             OK
                        camp = camp + 1
                        HOO_NoteFlag1Postazione_internal = (.GetString(camp)).Trim          'NoteFlag1Postazione            OK
                        camp = camp + 1
                        HOO_SIDFlag2Postazione_internal = .GetGuid(camp)         'SIDFlag2Postazione             OK
                        camp = camp + 1
                        HOO_NoteFlag2Postazione_internal = (.GetString(camp)).Trim          'NoteFlag2Postazione            OK
                        camp = camp + 1
                        HOO_SIDFlag3Postazione_internal = .GetGuid(camp)        'SIDFlag3Postazione             OK
                        camp = camp + 1
                        HOO_NoteFlag3Postazione_internal = (.GetString(camp)).Trim          'NoteFlag3Postazione            OK
                        camp = camp + 1
                        ' The three cost-centre GUIDs close the row at ordinals 26 to 28; their
                        ' description fields are not filled by this query.
                        HOO_SIDCentroCosto_internal = .GetGuid(camp)            'SIDCentroCosto                 OK
                        camp = camp + 1
                        HOO_SIDCentroSubCosto_internal = .GetGuid(camp)         'SIDCentroSubCosto              OK
                        camp = camp + 1
                        HOO_SIDCentroSubSubCosto_internal = .GetGuid(camp)      'SIDCentroSubSubCosto           OK

                    End If

                    Finally
                    ' Finally closes the reader and the connection even when a getter throws, so
                    ' an exception leaves the method without the connection staying open.
                    .Close()
                    cnSQL.Close()
                    End Try

                End With

            Else
                ' Reached when ExecuteReader failed: every text field, including the cost-centre
                ' descriptions, shows the exception message while the GUID fields keep their
                ' previous values; the connection is still open here and is closed just after the
                ' If.
                HOO_Prefisso_internal = descrizioneErrore
                HOO_DescrizionePostazione_internal = descrizioneErrore
                HOO_Ruolo_internal = descrizioneErrore
                HOO_UtenteDominioAssociato_internal = descrizioneErrore
                HOO_Telefono_internal = descrizioneErrore
                HOO_Telefono2_internal = descrizioneErrore
                HOO_TelefonoMobile_internal = descrizioneErrore
                HOO_TelefonoFax_internal = descrizioneErrore
                HOO_TelefonoAbitazione_internal = descrizioneErrore
                HOO_TelefonoAbitazione2_internal = descrizioneErrore
                HOO_eMail_internal = descrizioneErrore
                HOO_Dipartimento_internal = descrizioneErrore
                HOO_MatricolaAziendale_internal = descrizioneErrore
                HOO_NotePostazione_internal = descrizioneErrore
                HOO_NoteFlag1Postazione_internal = descrizioneErrore
                HOO_NoteFlag2Postazione_internal = descrizioneErrore
                HOO_NoteFlag3Postazione_internal = descrizioneErrore
                HOO_DescrizioneCentroCosto_internal = descrizioneErrore
                HOO_DescrizioneCentroSubCosto_internal = descrizioneErrore
                HOO_DescrizioneCentroSubSubCosto_internal = descrizioneErrore
            End If

            ' On the success path the Finally has already closed the connection and a second Close
            ' does nothing; when ExecuteReader failed, this is the call that releases it.
            cnSQL.Close()

        Else
            ' Reached when Open failed: the same message goes into the text fields, and there is
            ' no open connection to close.
            HOO_Prefisso_internal = descrizioneErrore
            HOO_DescrizionePostazione_internal = descrizioneErrore
            HOO_Ruolo_internal = descrizioneErrore
            HOO_UtenteDominioAssociato_internal = descrizioneErrore
            HOO_Telefono_internal = descrizioneErrore
            HOO_Telefono2_internal = descrizioneErrore
            HOO_TelefonoMobile_internal = descrizioneErrore
            HOO_TelefonoFax_internal = descrizioneErrore
            HOO_TelefonoAbitazione_internal = descrizioneErrore
            HOO_TelefonoAbitazione2_internal = descrizioneErrore
            HOO_eMail_internal = descrizioneErrore
            HOO_Dipartimento_internal = descrizioneErrore
            HOO_MatricolaAziendale_internal = descrizioneErrore
            HOO_NotePostazione_internal = descrizioneErrore
            HOO_NoteFlag1Postazione_internal = descrizioneErrore
            HOO_NoteFlag2Postazione_internal = descrizioneErrore
            HOO_NoteFlag3Postazione_internal = descrizioneErrore
            HOO_DescrizioneCentroCosto_internal = descrizioneErrore
            HOO_DescrizioneCentroSubCosto_internal = descrizioneErrore
            HOO_DescrizioneCentroSubSubCosto_internal = descrizioneErrore
        End If

    End Sub

#End Region
#End Region
#Region "Inizializzazione Dati Simbolo Storico Chiamate"
    ''' <summary>
    ''' Resolves which object the current call-history record refers to, identified by
    ''' ST_AnnoRiferimento_internal and ST_NumeroChiamata_internal within the organization; the
    ''' loader is chosen by database version.
    ''' </summary>
    Public Sub RecuperaDatiIniziali_ST_OggettoChiamata()
        If ST_SwDatiCaricati_OggettoChiamata_internal Then Exit Sub

        ' The flag is raised before loading, so a load that fails is not attempted again on later
        ' calls while the flag stays True.
        ST_SwDatiCaricati_OggettoChiamata_internal = True

        ' Any version below 3.5.0, such as 3.4.9, uses the layout that stores only SIDHardware.
        ' 3.5.0 fails Is < 3.5.0 and, like every later version, goes to Case Else and the
        ' TipoOggetto/SIDOggetto layout.
        Select Case VersioneDatabase_internal
            Case Is < New Version(3, 5, 0)
                RecuperaDatiIniziali_ST_OggettoChiamata_250()

            Case Else
                RecuperaDatiIniziali_ST_OggettoChiamata_350()

        End Select


    End Sub
    ''' <summary>
    ''' Reads SIDHardware for the call identified by organization, AnnoRiferimento and
    ''' NumeroChiamata. Because this query reads only SIDHardware, a found row always means a
    ''' hardware object. With a failed open or query, or no row, HO_SIDHardware_internal stays
    ''' GUID_NULLO and ST_TipoOggetto_internal is not changed.
    ''' </summary>
    Public Sub RecuperaDatiIniziali_ST_OggettoChiamata_250()
        Dim sqlServer As New SP(ConnectionTimeOut_internal)
        Dim cnSQL As SqlConnection
        Dim cmSQL As SqlCommand
        Dim drSQL As SqlClient.SqlDataReader = Nothing
        Dim errore As Boolean = False
        Dim StringaSQL As String = ""
        Dim descrizioneErrore As String

        ' Reset first, so every path that reads no row leaves the ID as GUID_NULLO rather than a
        ' value from an earlier call.
        HO_SIDHardware_internal = FunzioniDiStampa.GUID_NULLO

        cnSQL = New SqlConnection(sqlServer.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

        Try
            cnSQL.Open()

        Catch ex As Exception
            errore = True
            descrizioneErrore = ex.Message

        End Try


        If Not errore Then
            StringaSQL = "Select SIDHardware"
            StringaSQL = StringaSQL & " from StoricoChiamate"
            StringaSQL = StringaSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL = StringaSQL & "   and AnnoRiferimento = @AnnoRiferimento"
            ' Unlike the 3.5 query, the call is identified here without SIDTipoChiamata.
            StringaSQL = StringaSQL & "   and NumeroChiamata = @NumeroChiamata"

            cmSQL = New SqlCommand(StringaSQL, cnSQL)
            cmSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            cmSQL.Parameters.AddWithValue("@AnnoRiferimento", ST_AnnoRiferimento_internal)
            cmSQL.Parameters.AddWithValue("@NumeroChiamata", ST_NumeroChiamata_internal)

            Try
                drSQL = cmSQL.ExecuteReader()

            Catch ex As Exception
                errore = True
                descrizioneErrore = ex.Message

            End Try

            If Not errore Then
                With drSQL
                    Try
                    If .HasRows Then
                        .Read()

                        ' The type is set only when a row exists, so ST_TipoOggetto_internal keeps
                        ' its previous value when the call is not found.
                        ST_TipoOggetto_internal = TipoOggettoChiamata.OGGETTO_HARDWARE
                        HO_SIDHardware_internal = .GetGuid(0)

                    End If

                    Finally
                    .Close()
                    cnSQL.Close()
                    End Try

                End With

            End If

            ' Second Close after the Finally: it does nothing when the connection is already
            ' closed and releases it when ExecuteReader failed.
            cnSQL.Close()

        End If

    End Sub
    ''' <summary>
    ''' Reads TipoOggetto and SIDOggetto for the call identified by organization, SIDTipoChiamata,
    ''' year and number, then routes SIDOggetto to the ID field of the matching object kind. Trace:
    ''' a row with TipoOggetto equal to TipoOggettoChiamata.Postazione and SIDOggetto G sets
    ''' WS_SIDPostazione_internal to G and leaves the ES_ and HO_ IDs untouched.
    ''' </summary>
    Public Sub RecuperaDatiIniziali_ST_OggettoChiamata_350()
        ' Column ordinals into the two-column SELECT below; they must follow its order,
        ' TipoOggetto first and SIDOggetto second.
        Const TIPO_STORICO As Byte = 0
        Const ID_STORICO As Byte = 1
        Dim sqlServer As New SP(ConnectionTimeOut_internal)
        Dim cnSQL As SqlConnection
        Dim cmSQL As SqlCommand
        Dim drSQL As SqlClient.SqlDataReader = Nothing
        Dim errore As Boolean = False
        Dim StringaSQL As String = ""
        Dim descrizioneErrore As String
        ' Starts at GUID_NULLO, so the routing at the end assigns GUID_NULLO when no row was read
        ' or the query failed.
        Dim IDStorico As Guid = FunzioniDiStampa.GUID_NULLO

        cnSQL = New SqlConnection(sqlServer.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

        Try
            cnSQL.Open()

        Catch ex As Exception
            errore = True
            descrizioneErrore = ex.Message

        End Try


        If Not errore Then
            StringaSQL = "Select TipoOggetto, SIDOggetto"
            StringaSQL = StringaSQL & " from StoricoChiamate"
            StringaSQL = StringaSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL = StringaSQL & "   and SIDTipoChiamata = @SIDTipoChiamata"
            StringaSQL = StringaSQL & "   and AnnoRiferimento = @AnnoRiferimento"
            StringaSQL = StringaSQL & "   and NumeroChiamata = @NumeroChiamata"

            cmSQL = New SqlCommand(StringaSQL, cnSQL)
            cmSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            cmSQL.Parameters.AddWithValue("@SIDTipoChiamata", ST_SIDTipoChiamata_internal)
            cmSQL.Parameters.AddWithValue("@AnnoRiferimento", ST_AnnoRiferimento_internal)
            cmSQL.Parameters.AddWithValue("@NumeroChiamata", ST_NumeroChiamata_internal)

            Try
                drSQL = cmSQL.ExecuteReader()

            Catch ex As Exception
                errore = True
                descrizioneErrore = ex.Message

            End Try

            If Not errore Then
                With drSQL
                    Try
                    If .HasRows Then
                        .Read()

                        ' GetByte does no conversion, so TipoOggetto must come back as a tinyint;
                        ' the byte is then compared with the TipoOggettoChiamata members below.
                        ST_TipoOggetto_internal = .GetByte(TIPO_STORICO)
                        ' SIDOggetto is kept in a local first because which field receives it
                        ' depends on the type just read.
                        IDStorico = .GetGuid(ID_STORICO)

                    End If

                    Finally
                    .Close()
                    cnSQL.Close()
                    End Try

                End With

            End If

            cnSQL.Close()

        End If

        ' The routing runs even after a failure or an empty result: ST_TipoOggetto_internal then
        ' still holds its earlier value and the matching ID field receives GUID_NULLO. A type not
        ' listed here leaves all three ID fields unchanged.
        Select Case ST_TipoOggetto_internal
            Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                ES_SIDServizioEnterprise_internal = IDStorico

            Case TipoOggettoChiamata.Postazione
                WS_SIDPostazione_internal = IDStorico

            Case TipoOggettoChiamata.OGGETTO_HARDWARE
                HO_SIDHardware_internal = IDStorico

        End Select

    End Sub

#End Region
#Region "Inizializzazione Dati Postazione Chiamante Storico Chiamate"
    ''' <summary>
    ''' Loads the caller workstation of the call-history record, guarded by its own flag, which is
    ''' set before the load runs so a failed load is not repeated.
    ''' </summary>
    Public Sub RecuperaDatiIniziali_STC_Postazioni()
        If STC_SwDatiCaricati_Postazioni_internal Then Exit Sub

        STC_SwDatiCaricati_Postazioni_internal = True

        ' The Select has only Case Else, so every database version uses the 3.5 loader.
        Select Case VersioneDatabase_internal
            Case Else
                RecuperaDatiInizialiPostazioneContattoChiamata350()

        End Select
    End Sub
    ''' <summary>
    ''' Same steps as the owner-workstation loader above, over the STC_ fields and keyed by
    ''' STC_SIDPostazioneContatto_internal: sentinels without a query, 29 ordinal reads from
    ''' Postazioni on success, error text into the string fields on failure. A missing row leaves
    ''' every STC_ field unchanged.
    ''' </summary>
    Public Sub RecuperaDatiInizialiPostazioneContattoChiamata350()
        Dim sqlServer As LanleRix.StoredProcedures.SP = New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        Dim cnSQL As SqlConnection
        Dim cmSQL As SqlCommand
        Dim drSQL As SqlClient.SqlDataReader = Nothing
        Dim errore As Boolean
        Dim StringaSQL As String = ""
        Dim descrizioneErrore As String = ""
        Dim camp As Integer

        ' GUID_NULLO clears every field; GUID_POSTAZIONE_CARICO and GUID_POSTAZIONE_SCARICO fill
        ' the IDs with GUID_SISTEMA and the type with GUID_POSTAZIONE_PREDEFINITA. Both cases end
        ' the method before any connection is made.
        Select Case STC_SIDPostazioneContatto_internal
            Case FunzioniDiStampa.GUID_NULLO
                STC_SIDArea_internal = FunzioniDiStampa.GUID_NULLO
                STC_SIDSito_internal = FunzioniDiStampa.GUID_NULLO
                STC_SIDBuilding_internal = FunzioniDiStampa.GUID_NULLO
                STC_SIDPiano_internal = FunzioniDiStampa.GUID_NULLO
                STC_SIDRoom_internal = FunzioniDiStampa.GUID_NULLO
                STC_DescrizionePostazione_internal = ""
                STC_SIDTipoPostazione_internal = FunzioniDiStampa.GUID_NULLO
                STC_Prefisso_internal = ""
                STC_DescrizioneTipoPostazione_internal = ""
                STC_Ruolo_internal = ""
                STC_UtenteDominioAssociato_internal = ""
                STC_Telefono_internal = ""
                STC_Telefono2_internal = ""
                STC_TelefonoMobile_internal = ""
                STC_TelefonoFax_internal = ""
                STC_TelefonoAbitazione_internal = ""
                STC_TelefonoAbitazione2_internal = ""
                STC_Email_internal = ""
                STC_Dipartimento_internal = ""
                STC_MatricolaAziendale_internal = ""
                STC_NotePostazione_internal = ""
                STC_SIDFlag1Postazione_internal = FunzioniDiStampa.GUID_NULLO
                STC_SIDFlag2Postazione_internal = FunzioniDiStampa.GUID_NULLO
                STC_SIDFlag3Postazione_internal = FunzioniDiStampa.GUID_NULLO
                STC_NoteFlag1Postazione_internal = ""
                STC_NoteFlag2Postazione_internal = ""
                STC_NoteFlag3Postazione_internal = ""
                STC_SIDCentroCosto_internal = FunzioniDiStampa.GUID_NULLO
                STC_SIDCentroSubCosto_internal = FunzioniDiStampa.GUID_NULLO
                STC_SIDCentroSubSubCosto_internal = FunzioniDiStampa.GUID_NULLO
                Exit Sub
            Case FunzioniDiStampa.GUID_POSTAZIONE_CARICO, FunzioniDiStampa.GUID_POSTAZIONE_SCARICO
                STC_SIDArea_internal = FunzioniDiStampa.GUID_SISTEMA
                STC_SIDSito_internal = FunzioniDiStampa.GUID_SISTEMA
                STC_SIDBuilding_internal = FunzioniDiStampa.GUID_SISTEMA
                STC_SIDPiano_internal = FunzioniDiStampa.GUID_SISTEMA
                STC_SIDRoom_internal = FunzioniDiStampa.GUID_SISTEMA
                STC_Prefisso_internal = ""
                STC_DescrizionePostazione_internal = ""
                STC_Ruolo_internal = ""
                STC_SIDTipoPostazione_internal = FunzioniDiStampa.GUID_POSTAZIONE_PREDEFINITA
                STC_DescrizioneTipoPostazione_internal = ""
                STC_UtenteDominioAssociato_internal = ""
                STC_Telefono_internal = ""
                STC_Telefono2_internal = ""
                STC_TelefonoMobile_internal = ""
                STC_TelefonoFax_internal = ""
                STC_TelefonoAbitazione_internal = ""
                STC_TelefonoAbitazione2_internal = ""
                STC_Email_internal = ""
                STC_Dipartimento_internal = ""
                STC_MatricolaAziendale_internal = ""
                STC_NotePostazione_internal = ""
                STC_SIDFlag1Postazione_internal = FunzioniDiStampa.GUID_SISTEMA
                STC_SIDFlag2Postazione_internal = FunzioniDiStampa.GUID_SISTEMA
                STC_SIDFlag3Postazione_internal = FunzioniDiStampa.GUID_SISTEMA
                STC_NoteFlag1Postazione_internal = ""
                STC_NoteFlag2Postazione_internal = ""
                STC_NoteFlag3Postazione_internal = ""
                STC_SIDCentroCosto_internal = FunzioniDiStampa.GUID_SISTEMA
                STC_SIDCentroSubCosto_internal = FunzioniDiStampa.GUID_SISTEMA
                STC_SIDCentroSubSubCosto_internal = FunzioniDiStampa.GUID_SISTEMA
                Exit Sub
        End Select

        ' Reached only for a real workstation GUID; a failed open is captured in errore and
        ' descrizioneErrore rather than raised.
        cnSQL = New SqlConnection(sqlServer.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

        Try
            cnSQL.Open()

        Catch ex As Exception
            errore = True
            descrizioneErrore = ex.Message

        End Try

        If Not errore Then
            ' Same 29-column list as the owner-workstation query; the camp reads below depend on
            ' this exact order.
            StringaSQL = "Select SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, Prefisso, DescrizionePostazione, Ruolo,"
            StringaSQL = StringaSQL & "   SIDTipoPostazione, suser_sname(SIDUtenteDominioAssociato), Telefono, Telefono2, TelefonoMobile,"
            StringaSQL = StringaSQL & "   TelefonoFax, TelefonoAbitazione, TelefonoAbitazione2, EMail, Dipartimento, MatricolaAziendale, NotePostazione,"
            StringaSQL = StringaSQL & "   SIDFlag1Postazione, NoteFlag1Postazione, SIDFlag2Postazione, NoteFlag2Postazione, SIDFlag3Postazione, NoteFlag3Postazione,"
            StringaSQL = StringaSQL & "   SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto"
            StringaSQL = StringaSQL & " from Postazioni"
            StringaSQL = StringaSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL = StringaSQL & "   and SIDPostazione = @SIDPostazione"

            cmSQL = New SqlCommand(StringaSQL, cnSQL)
            cmSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            ' The caller workstation GUID is the key here, so it must be set before the call.
            cmSQL.Parameters.AddWithValue("@SIDPostazione", STC_SIDPostazioneContatto_internal)

            Try
                drSQL = cmSQL.ExecuteReader()

            Catch ex As Exception
                errore = True
                descrizioneErrore = ex.Message

            End Try

            If Not errore Then
                With drSQL
                    Try
                    ' No row means no assignment and the STC_ fields keep their earlier values;
                    ' only the first matching row is read.
                    If .HasRows Then
                        .Read()

                        ' camp walks the same ordinals as the owner loader, from 0 for SIDArea to
                        ' 28 for SIDCentroSubSubCosto.
                        camp = 0
                        STC_SIDArea_internal = .GetGuid(camp)           'SIDArea                        OK
                        camp = camp + 1
                        STC_SIDSito_internal = .GetGuid(camp)           'SIDSito                        OK
                        camp = camp + 1
                        STC_SIDBuilding_internal = .GetGuid(camp)       'SIDBuilding                    OK
                        camp = camp + 1
                        STC_SIDPiano_internal = .GetGuid(camp)          'SIDPiano                       OK
                        camp = camp + 1
                        STC_SIDRoom_internal = .GetGuid(camp)           'SIDRoom                        OK
                        camp = camp + 1
                        STC_Prefisso_internal = (.GetString(camp)).Trim   'Prefisso                       OK
                        camp = camp + 1
                        STC_DescrizionePostazione_internal = (.GetString(camp)).Trim   'DescrizionePostazione             OK
                        camp = camp + 1
                        STC_Ruolo_internal = .GetString(camp)   'Ruolo                            OK
                        camp = camp + 1
                        STC_SIDTipoPostazione_internal = .GetGuid(camp)             'SIDTipoPostazione              OK
                        camp = camp + 1
                        ' Ordinal 9, the suser_sname result, is the only column with a fallback to
                        ' an empty string; a failure on any other column leaves the method as an
                        ' exception.
                        Try
                            STC_UtenteDominioAssociato_internal = (.GetString(camp)).Trim  'UtenteDominioAssociato
                        Catch ex As Exception
                            STC_UtenteDominioAssociato_internal = ""
                        End Try
                        camp = camp + 1
                        STC_Telefono_internal = (.GetString(camp)).Trim         'Telefono                       OK
                        camp = camp + 1
                        STC_Telefono2_internal = (.GetString(camp)).Trim        'Telefono2                      OK
                        camp = camp + 1
                        STC_TelefonoMobile_internal = (.GetString(camp)).Trim   'TelefonoMobile                 OK
                        camp = camp + 1
                        STC_TelefonoFax_internal = (.GetString(camp)).Trim      'TelefonoFax                    OK
                        camp = camp + 1
                        STC_TelefonoAbitazione_internal = (.GetString(camp)).Trim        'TelefonoAbitazione             OK
                        camp = camp + 1
                        STC_TelefonoAbitazione2_internal = (.GetString(camp)).Trim       'TelefonoAbitazione2            OK
                        camp = camp + 1
                        STC_Email_internal = (.GetString(camp)).Trim            'EMail                          OK
                        camp = camp + 1
                        STC_Dipartimento_internal = (.GetString(camp)).Trim     'Dipartimento                   OK
                        camp = camp + 1
                        STC_MatricolaAziendale_internal = (.GetString(camp)).Trim       'MatricolaAziendale
                        camp = camp + 1
                        STC_NotePostazione_internal = (.GetString(camp)).Trim   'NotePostazione                 OK
                        camp = camp + 1
                        STC_SIDFlag1Postazione_internal = .GetGuid(camp)         'SIDFlag1Postazione             OK
                        camp = camp + 1
                        STC_NoteFlag1Postazione_internal = (.GetString(camp)).Trim          'NoteFlag1Postazione            OK
                        camp = camp + 1
                        STC_SIDFlag2Postazione_internal = .GetGuid(camp)         'SIDFlag2Postazione             OK
                        camp = camp + 1
                        STC_NoteFlag2Postazione_internal = (.GetString(camp)).Trim          'NoteFlag2Postazione            OK
                        camp = camp + 1
                        STC_SIDFlag3Postazione_internal = .GetGuid(camp)        'SIDFlag3Postazione             OK
                        camp = camp + 1
                        STC_NoteFlag3Postazione_internal = (.GetString(camp)).Trim          'NoteFlag3Postazione            OK
                        camp = camp + 1
                        STC_SIDCentroCosto_internal = .GetGuid(camp)            'SIDCentroCosto                 OK
                        camp = camp + 1
                        STC_SIDCentroSubCosto_internal = .GetGuid(camp)         'SIDCentroSubCosto              OK
                        camp = camp + 1
                        STC_SIDCentroSubSubCosto_internal = .GetGuid(camp)      'SIDCentroSubSubCosto           OK

                    End If

                    Finally
                    ' Closes the reader and the connection even if a getter throws.
                    .Close()
                    cnSQL.Close()
                    End Try

                End With

            Else
                ' ExecuteReader failed: the text fields get the message, the GUIDs stay as they
                ' were, and the still-open connection is closed right after the If.
                STC_Prefisso_internal = descrizioneErrore
                STC_DescrizionePostazione_internal = descrizioneErrore
                STC_Ruolo_internal = descrizioneErrore
                STC_UtenteDominioAssociato_internal = descrizioneErrore
                STC_Telefono_internal = descrizioneErrore
                STC_Telefono2_internal = descrizioneErrore
                STC_TelefonoMobile_internal = descrizioneErrore
                STC_TelefonoFax_internal = descrizioneErrore
                STC_TelefonoAbitazione_internal = descrizioneErrore
                STC_TelefonoAbitazione2_internal = descrizioneErrore
                STC_Email_internal = descrizioneErrore
                STC_Dipartimento_internal = descrizioneErrore
                STC_MatricolaAziendale_internal = descrizioneErrore
                STC_NotePostazione_internal = descrizioneErrore
                STC_NoteFlag1Postazione_internal = descrizioneErrore
                STC_NoteFlag2Postazione_internal = descrizioneErrore
                STC_NoteFlag3Postazione_internal = descrizioneErrore
                STC_DescrizioneCentroCosto_internal = descrizioneErrore
                STC_DescrizioneCentroSubCosto_internal = descrizioneErrore
                STC_DescrizioneCentroSubSubCosto_internal = descrizioneErrore
            End If

            ' Does nothing after the Finally has run; releases the connection when ExecuteReader
            ' failed.
            cnSQL.Close()

        Else
            ' Open failed: the same message goes into the text fields, and there is nothing to
            ' close.
            STC_Prefisso_internal = descrizioneErrore
            STC_DescrizionePostazione_internal = descrizioneErrore
            STC_Ruolo_internal = descrizioneErrore
            STC_UtenteDominioAssociato_internal = descrizioneErrore
            STC_Telefono_internal = descrizioneErrore
            STC_Telefono2_internal = descrizioneErrore
            STC_TelefonoMobile_internal = descrizioneErrore
            STC_TelefonoFax_internal = descrizioneErrore
            STC_TelefonoAbitazione_internal = descrizioneErrore
            STC_TelefonoAbitazione2_internal = descrizioneErrore
            STC_Email_internal = descrizioneErrore
            STC_Dipartimento_internal = descrizioneErrore
            STC_MatricolaAziendale_internal = descrizioneErrore
            STC_NotePostazione_internal = descrizioneErrore
            STC_NoteFlag1Postazione_internal = descrizioneErrore
            STC_NoteFlag2Postazione_internal = descrizioneErrore
            STC_NoteFlag3Postazione_internal = descrizioneErrore
            STC_DescrizioneCentroCosto_internal = descrizioneErrore
            STC_DescrizioneCentroSubCosto_internal = descrizioneErrore
            STC_DescrizioneCentroSubSubCosto_internal = descrizioneErrore
        End If

    End Sub

#End Region
#End Region
#Region "Simboli"
    ''' <summary>
    ''' Loads the hardware-object data for the module, once while the flag stays True, choosing the
    ''' loader by database version.
    ''' </summary>
    Public Sub RecuperaDatiInizialiModuloDiTipoOggettoHardware()
        If SwDatiOggettoHardwareRecuperati_internal Then Exit Sub

        ' Set before the load, so a failing load is not repeated on later calls.
        SwDatiOggettoHardwareRecuperati_internal = True

        ' The To ranges are inclusive. A database at 2.5.0 uses the 250 loader, 3.0.0 or 3.0.1 the
        ' 300 loader, 3.0.2 or 3.0.3 the 302 loader, and 3.0.4 or 3.5.0 falls to Case Else and the
        ' 350 loader.
        Select Case VersioneDatabase_internal
            Case Is < New Version(3, 0, 0)
                RecuperaDatiInizialiModuloDiTipoOggettoHardware250()

            Case New Version(3, 0, 0) To New Version(3, 0, 1)
                RecuperaDatiInizialiModuloDiTipoOggettoHardware300()

            Case New Version(3, 0, 2) To New Version(3, 0, 3)
                RecuperaDatiInizialiModuloDiTipoOggettoHardware302()

            ' Every version not matched above, including all later ones, goes to the 350 loader.
            Case Else
                RecuperaDatiInizialiModuloDiTipoOggettoHardware350()

        End Select

    End Sub

#End Region
End Class
