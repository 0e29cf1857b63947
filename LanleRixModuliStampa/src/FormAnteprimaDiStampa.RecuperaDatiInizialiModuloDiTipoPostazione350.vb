' Fills the form's WS_ fields with the data of one postazione, and the HOO_ fields with the data
' of the postazione that owns an object, reading both from the Postazioni table of the configured
' SQL Server database. Each loader first handles reserved identifiers (GUID_POSTAZIONE_CARICO and
' GUID_POSTAZIONE_SCARICO, plus GUID_NULLO for the owner) by writing fixed values without opening
' a connection. Otherwise it opens a connection and runs a parameterised query filtered by
' organisation and postazione. It then copies the first row, column by column, into the shared
' fields. If the connection or the query fails, the text fields receive the exception message
' instead of data. RecuperaDatiIniziali_HOO_Postazioni runs the owner load at most once and picks
' the loader by database version.
Imports LanleRix.ModuliStampa.FunzioniDiStampa
Imports System.Data.SqlClient

Partial Public Class FormAnteprimaDiStampa
    Inherits Form


    'dati inizializzati relativi all'oggetto Hardware


    Public Sub RecuperaDatiInizialiModuloDiTipoPostazione350()
        ' Comando is created only after the connection opens. Lettore starts as Nothing and is
        ' used only in the branch where ExecuteReader succeeded.
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand

        Dim Lettore As SqlDataReader = Nothing
        Dim errore As Boolean
        Dim comandoSQL As String = ""
        Dim i As Integer
        Dim msgErrore As String = ""

        ' Utility is used here only to build the connection string from NomeServer_internal and
        ' NomeDatabase_internal. ConnectionTimeOut_internal goes to its constructor.
        Dim Utility As New StoredProcedures.SP(ConnectionTimeOut_internal)

        ' The reserved CARICO postazione has no row to query. Every location, flag and cost-centre
        ' identifier becomes GUID_SISTEMA, every text field an empty string, and the description
        ' comes from the resources. WS_Prefisso_internal and WS_Ruolo_internal are not assigned
        ' here, so they keep whatever they held before the call.
        If WS_SIDPostazione_internal = GUID_POSTAZIONE_CARICO Then
            WS_SIDArea_internal = GUID_SISTEMA
            WS_SIDSito_internal = GUID_SISTEMA
            WS_SIDBuilding_internal = GUID_SISTEMA
            WS_SIDPiano_internal = GUID_SISTEMA
            WS_SIDRoom_internal = GUID_SISTEMA
            WS_DescrizionePostazione_internal = My.Resources.Carico
            WS_SIDTipoPostazione_internal = GUID_POSTAZIONE_CARICO
            WS_UtenteDominioAssociato_internal = ""
            WS_Telefono_internal = ""
            WS_Telefono2_internal = ""
            WS_TelefonoMobile_internal = ""
            WS_TelefonoFax_internal = ""
            WS_TelefonoAbitazione_internal = ""
            WS_TelefonoAbitazione2_internal = ""
            WS_eMail_internal = ""
            WS_Dipartimento_internal = ""
            WS_MatricolaAziendale_internal = ""
            WS_NotePostazione_internal = ""
            WS_SIDFlag1Postazione_internal = GUID_SISTEMA
            WS_SIDFlag2Postazione_internal = GUID_SISTEMA
            WS_SIDFlag3Postazione_internal = GUID_SISTEMA
            WS_NoteFlag1Postazione_internal = ""
            WS_NoteFlag2Postazione_internal = ""
            WS_NoteFlag3Postazione_internal = ""

            WS_SIDCentroCosto_internal = GUID_SISTEMA
            WS_SIDCentroSubCosto_internal = GUID_SISTEMA
            WS_SIDCentroSubSubCosto_internal = GUID_SISTEMA

            ' A reserved postazione gets no manager, marked with GUID_NULLO rather than
            ' GUID_SISTEMA.
            WSM_SIDPostazioneManager_internal = GUID_NULLO

            Exit Sub
        End If

        ' Same values as the CARICO branch, except the description resource and the type
        ' identifier, which take the SCARICO values. Prefisso and Ruolo are again left untouched.
        If WS_SIDPostazione_internal = GUID_POSTAZIONE_SCARICO Then

            WS_SIDArea_internal = GUID_SISTEMA
            WS_SIDSito_internal = GUID_SISTEMA
            WS_SIDBuilding_internal = GUID_SISTEMA
            WS_SIDPiano_internal = GUID_SISTEMA
            WS_SIDRoom_internal = GUID_SISTEMA
            WS_DescrizionePostazione_internal = My.Resources.Scarico
            WS_SIDTipoPostazione_internal = GUID_POSTAZIONE_SCARICO
            WS_UtenteDominioAssociato_internal = ""
            WS_Telefono_internal = ""
            WS_Telefono2_internal = ""
            WS_TelefonoMobile_internal = ""
            WS_TelefonoFax_internal = ""
            WS_TelefonoAbitazione_internal = ""
            WS_TelefonoAbitazione2_internal = ""
            WS_eMail_internal = ""
            WS_Dipartimento_internal = ""
            WS_MatricolaAziendale_internal = ""
            WS_NotePostazione_internal = ""
            WS_SIDFlag1Postazione_internal = GUID_SISTEMA
            WS_SIDFlag2Postazione_internal = GUID_SISTEMA
            WS_SIDFlag3Postazione_internal = GUID_SISTEMA
            WS_NoteFlag1Postazione_internal = ""
            WS_NoteFlag2Postazione_internal = ""
            WS_NoteFlag3Postazione_internal = ""

            WS_SIDCentroCosto_internal = GUID_SISTEMA
            WS_SIDCentroSubCosto_internal = GUID_SISTEMA
            WS_SIDCentroSubSubCosto_internal = GUID_SISTEMA

            WSM_SIDPostazioneManager_internal = GUID_NULLO

            Exit Sub
        End If


        Connessione = New SqlConnection(Utility.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        ' An Open failure does not throw out of the method. It sets errore and keeps the message,
        ' which the Else branch at the end copies into the text fields.
        Try
            Connessione.Open()
        Catch ex As Exception
            errore = True
            msgErrore = ex.Message
        End Try

        If errore = False Then

            ' The column order of this SELECT defines the index-based reads below. The reader
            ' walks i from 0 to 29 in exactly this sequence, so adding or moving a column here
            ' means shifting every later GetGuid or GetString call.
            comandoSQL = "Select SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, Prefisso, DescrizionePostazione, Ruolo,"
            ' suser_sname turns the stored SID of the domain user into a login name. It can yield
            ' NULL, which is why that column is read inside its own Try.
            comandoSQL &= "   SIDTipoPostazione, suser_sname(SIDUtenteDominioAssociato), Telefono, Telefono2, TelefonoMobile,"
            comandoSQL &= "   TelefonoFax, TelefonoAbitazione, TelefonoAbitazione2, EMail, Dipartimento, MatricolaAziendale, NotePostazione,"
            comandoSQL &= "   SIDFlag1Postazione, NoteFlag1Postazione, SIDFlag2Postazione, NoteFlag2Postazione, SIDFlag3Postazione, NoteFlag3Postazione,"
            comandoSQL &= "   SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto, SIDPostazioneManager"
            comandoSQL &= " from Postazioni"
            comandoSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            comandoSQL &= "   and SIDPostazione = @SIDPostazione"

            Comando = New SqlCommand(comandoSQL, Connessione)
            ' Both identifiers are bound as parameters rather than concatenated into the SQL text.
            ' The SIDOrganizzazione filter keeps the lookup inside the current organisation.
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            Comando.Parameters.AddWithValue("@SIDPostazione", WS_SIDPostazione_internal)
            Try
                ' A query failure is handled like a failed Open: errore is set and the message
                ' kept. The connection is still closed after the inner branch.
                Lettore = Comando.ExecuteReader()
            Catch ex As Exception
                errore = True
                msgErrore = ex.Message
            End Try

            If errore = False Then
                With Lettore
                    Try
                    ' With no matching row nothing is assigned, and all WS_ fields keep their
                    ' previous values. Only the first row is read, so any further row with the
                    ' same keys is ignored.
                    If .HasRows = True Then
                        .Read()
                        ' i is the running column ordinal. Each assignment reads ordinal i and
                        ' then advances it: SIDArea is 0, Prefisso 5, SIDTipoPostazione 8 and
                        ' SIDPostazioneManager 29.
                        i = 0
                        WS_SIDArea_internal = .GetGuid(i)
                        i += 1
                        WS_SIDSito_internal = .GetGuid(i)
                        i += 1
                        WS_SIDBuilding_internal = .GetGuid(i)
                        i += 1
                        WS_SIDPiano_internal = .GetGuid(i)
                        i += 1
                        WS_SIDRoom_internal = .GetGuid(i)
                        i += 1
                        ' GetString and GetGuid throw on a NULL column, and only the domain-user
                        ' read catches that. A NULL in any other column therefore ends the method
                        ' with an exception, after the Finally has closed the reader and the
                        ' connection.
                        WS_Prefisso_internal = .GetString(i).Trim
                        i += 1
                        WS_DescrizionePostazione_internal = .GetString(i).Trim
                        i += 1
                        WS_Ruolo_internal = .GetString(i).Trim
                        i += 1
                        WS_SIDTipoPostazione_internal = .GetGuid(i)
                        i += 1
                        ' Any failure reading ordinal 9, such as a NULL returned by suser_sname,
                        ' becomes an empty user name, so the remaining columns are still read.
                        Try
                            WS_UtenteDominioAssociato_internal = .GetString(i).Trim
                        Catch ex As Exception
                            WS_UtenteDominioAssociato_internal = ""
                        End Try
                        ' i is advanced outside the Try, so Telefono at ordinal 10 is read next
                        ' even when the user column failed.
                        i += 1
                        WS_Telefono_internal = .GetString(i).Trim
                        i += 1
                        WS_Telefono2_internal = .GetString(i).Trim
                        i += 1
                        WS_TelefonoMobile_internal = .GetString(i).Trim
                        i += 1
                        WS_TelefonoFax_internal = .GetString(i).Trim
                        i += 1
                        WS_TelefonoAbitazione_internal = .GetString(i).Trim
                        i += 1
                        WS_TelefonoAbitazione2_internal = .GetString(i).Trim
                        i += 1
                        WS_eMail_internal = .GetString(i).Trim
                        i += 1


                        WS_Dipartimento_internal = .GetString(i).Trim
                        i += 1
                        WS_MatricolaAziendale_internal = .GetString(i).Trim
                        i += 1

                        WS_NotePostazione_internal = .GetString(i).Trim
                        i += 1
                        ' Each flag is a GUID followed by its note, alternating from ordinal 20 to
                        ' 25 in the SELECT order.
                        WS_SIDFlag1Postazione_internal = .GetGuid(i)
                        i += 1
                        WS_NoteFlag1Postazione_internal = .GetString(i).Trim
                        i += 1
                        WS_SIDFlag2Postazione_internal = .GetGuid(i)
                        i += 1
                        WS_NoteFlag2Postazione_internal = .GetString(i).Trim
                        i += 1
                        WS_SIDFlag3Postazione_internal = .GetGuid(i)
                        i += 1
                        WS_NoteFlag3Postazione_internal = .GetString(i).Trim
                        i += 1

                        ' The three cost-centre identifiers sit at ordinals 26, 27 and 28.
                        WS_SIDCentroCosto_internal = .GetGuid(i)
                        i += 1
                        WS_SIDCentroSubCosto_internal = .GetGuid(i)
                        i += 1
                        WS_SIDCentroSubSubCosto_internal = .GetGuid(i)
                        ' After this increment i is 29, the ordinal of SIDPostazioneManager, the
                        ' last selected column.
                        i += 1
                        'dallla 3.1.5
                        WSM_SIDPostazioneManager_internal = .GetGuid(i)
                    End If
                    Finally
                    ' The reader is closed before the connection, also when a read throws, and it is
                    ' only reached when ExecuteReader succeeded.
                    .Close()
                    ' On the success path this Close and the one after the With block both run.
                    ' Closing an already closed SqlConnection does nothing.
                    Connessione.Close()
                    End Try
                End With
            Else
                ' The query failed, so the error message replaces every text field. This includes
                ' the cost-centre descriptions, which this method never reads from the database.
                ' GUID fields and WSM_SIDPostazioneManager_internal are left unchanged.
                WS_Prefisso_internal = msgErrore
                WS_DescrizionePostazione_internal = msgErrore
                WS_Ruolo_internal = msgErrore
                WS_UtenteDominioAssociato_internal = msgErrore
                WS_Telefono_internal = msgErrore
                WS_Telefono2_internal = msgErrore
                WS_TelefonoMobile_internal = msgErrore
                WS_TelefonoFax_internal = msgErrore
                WS_TelefonoAbitazione_internal = msgErrore
                WS_TelefonoAbitazione2_internal = msgErrore
                WS_eMail_internal = msgErrore
                WS_Dipartimento_internal = msgErrore
                WS_MatricolaAziendale_internal = msgErrore
                WS_NotePostazione_internal = msgErrore
                WS_NoteFlag1Postazione_internal = msgErrore
                WS_NoteFlag2Postazione_internal = msgErrore
                WS_NoteFlag3Postazione_internal = msgErrore

                WS_DescrizioneCentroCosto_internal = msgErrore
                WS_DescrizioneCentroSubCosto_internal = msgErrore
                WS_DescrizioneCentroSubSubCosto_internal = msgErrore

            End If

            ' This Close covers the ExecuteReader failure path, where no reader exists and the
            ' Finally above was never entered.
            Connessione.Close()
        Else
            ' The connection never opened. The same text fields as in the query-failure branch
            ' receive the message, and no GUID field is changed.
            WS_Prefisso_internal = msgErrore
            WS_DescrizionePostazione_internal = msgErrore
            WS_Ruolo_internal = msgErrore
            WS_UtenteDominioAssociato_internal = msgErrore
            WS_Telefono_internal = msgErrore
            WS_Telefono2_internal = msgErrore
            WS_TelefonoMobile_internal = msgErrore
            WS_TelefonoFax_internal = msgErrore
            WS_TelefonoAbitazione_internal = msgErrore
            WS_TelefonoAbitazione2_internal = msgErrore
            WS_eMail_internal = msgErrore
            WS_Dipartimento_internal = msgErrore
            WS_MatricolaAziendale_internal = msgErrore
            WS_NotePostazione_internal = msgErrore
            WS_NoteFlag1Postazione_internal = msgErrore
            WS_NoteFlag2Postazione_internal = msgErrore
            WS_NoteFlag3Postazione_internal = msgErrore

            WS_DescrizioneCentroCosto_internal = msgErrore
            WS_DescrizioneCentroSubCosto_internal = msgErrore
            WS_DescrizioneCentroSubSubCosto_internal = msgErrore

        End If
    End Sub

    ''' <summary>
    ''' Loads the owner's data into the HOO_ fields. The choice of loader depends only on
    ''' VersioneDatabase_internal.
    ''' </summary>
    Public Sub RecuperaDatiIniziali_HOO_Postazioni()
        ' The flag is raised before the load runs. A later call therefore never reloads, even when
        ' the first load only stored an error message.
        If HOO_SWDatiCaricati_Postazioni_internal = False Then
            HOO_SWDatiCaricati_Postazioni_internal = True
            ' Version comparison goes component by component. For example, 3.4.9 is less than
            ' 3.5.0 and takes the 302 loader, while 3.5.0 and 3.6.0 take the 350 loader.
            If VersioneDatabase_internal < New Version(3, 5, 0) Then
                RecuperaDatiInizialiPostazioneProprietarioOggettoHardware302()
            Else
                RecuperaDatiInizialiPostazioneProprietarioOggettoHardware350()
            End If
        End If
    End Sub

    'I dati contenuti nella postazione selezionata
    Public Sub RecuperaDatiInizialiPostazioneProprietarioOggettoHardware302()
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand

        Dim Lettore As SqlDataReader = Nothing
        Dim errore As Boolean
        Dim comandoSQL As String = ""
        Dim i As Integer
        Dim msgErrore As String = ""

        Dim Utility As New StoredProcedures.SP(ConnectionTimeOut_internal)


        ' GUID_NULLO means there is no owner. Every HOO_ identifier becomes GUID_NULLO and every
        ' text field is emptied, with no query. HOO_Contenitore_internal is not assigned in this
        ' branch, so it keeps its previous value.
        If HOO_SIDPostazioneProprietario_internal = GUID_NULLO Then
            HOO_SIDArea_internal = GUID_NULLO
            HOO_SIDSito_internal = GUID_NULLO
            HOO_SIDBuilding_internal = GUID_NULLO
            HOO_SIDPiano_internal = GUID_NULLO
            HOO_SIDRoom_internal = GUID_NULLO

            HOO_Prefisso_internal = ""
            HOO_DescrizionePostazione_internal = ""
            HOO_Ruolo_internal = ""
            HOO_SIDTipoPostazione_internal = GUID_NULLO
            HOO_DescrizioneTipoPostazione_internal = ""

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
            HOO_SIDFlag1Postazione_internal = GUID_NULLO
            HOO_SIDFlag2Postazione_internal = GUID_NULLO
            HOO_SIDFlag3Postazione_internal = GUID_NULLO
            HOO_NoteFlag1Postazione_internal = ""
            HOO_NoteFlag2Postazione_internal = ""
            HOO_NoteFlag3Postazione_internal = ""


            HOO_SIDCentroCosto_internal = GUID_NULLO
            HOO_SIDCentroSubCosto_internal = GUID_NULLO
            HOO_SIDCentroSubSubCosto_internal = GUID_NULLO

            Exit Sub
        End If


        ' As owner, the reserved CARICO and SCARICO postazioni get GUID_SISTEMA identifiers and
        ' empty texts. Their type is GUID_POSTAZIONE_PREDEFINITA, not the reserved identifier
        ' itself. HOO_Dipartimento_internal and HOO_MatricolaAziendale_internal are not assigned
        ' here.
        If HOO_SIDPostazioneProprietario_internal = GUID_POSTAZIONE_CARICO OrElse
            HOO_SIDPostazioneProprietario_internal = GUID_POSTAZIONE_SCARICO Then

            HOO_SIDArea_internal = GUID_SISTEMA
            HOO_SIDSito_internal = GUID_SISTEMA
            HOO_SIDBuilding_internal = GUID_SISTEMA
            HOO_SIDPiano_internal = GUID_SISTEMA
            HOO_SIDRoom_internal = GUID_SISTEMA

            HOO_Prefisso_internal = ""
            HOO_DescrizionePostazione_internal = ""
            HOO_Ruolo_internal = ""
            HOO_SIDTipoPostazione_internal = GUID_POSTAZIONE_PREDEFINITA
            HOO_DescrizioneTipoPostazione_internal = ""

            HOO_Contenitore_internal = False
            HOO_UtenteDominioAssociato_internal = ""
            HOO_Telefono_internal = ""
            HOO_Telefono2_internal = ""
            HOO_TelefonoMobile_internal = ""
            HOO_TelefonoFax_internal = ""
            HOO_TelefonoAbitazione_internal = ""
            HOO_TelefonoAbitazione2_internal = ""
            HOO_eMail_internal = ""
            HOO_NotePostazione_internal = ""
            HOO_SIDFlag1Postazione_internal = GUID_SISTEMA
            HOO_SIDFlag2Postazione_internal = GUID_SISTEMA
            HOO_SIDFlag3Postazione_internal = GUID_SISTEMA
            HOO_NoteFlag1Postazione_internal = ""
            HOO_NoteFlag2Postazione_internal = ""
            HOO_NoteFlag3Postazione_internal = ""
            HOO_SIDCentroCosto_internal = GUID_SISTEMA
            HOO_SIDCentroSubCosto_internal = GUID_SISTEMA
            HOO_SIDCentroSubSubCosto_internal = GUID_SISTEMA

            Exit Sub
        End If


        ' From here the flow mirrors the WS loader: an Open failure sets errore and keeps the
        ' message for the Else branch.
        Connessione = New SqlConnection(Utility.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            Connessione.Open()
        Catch ex As Exception
            errore = True
            msgErrore = ex.Message
        End Try

        If errore = False Then

            ' This SELECT has 25 columns and lacks Prefisso, Ruolo, SIDTipoPostazione,
            ' Dipartimento and MatricolaAziendale. After a successful read those HOO_ fields keep
            ' the values they already had. The ordinals below follow this list, so Contenitore is
            ' 6 and SIDCentroSubSubCosto is 24.
            comandoSQL = "Select SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, DescrizionePostazione, Contenitore,"
            comandoSQL &= "   suser_sname(SIDUtenteDominioAssociato), Telefono, Telefono2, TelefonoMobile,"
            comandoSQL &= "   TelefonoFax, TelefonoAbitazione, TelefonoAbitazione2, EMail, NotePostazione,"
            comandoSQL &= "   SIDFlag1Postazione, NoteFlag1Postazione, SIDFlag2Postazione, NoteFlag2Postazione, SIDFlag3Postazione, NoteFlag3Postazione,"
            comandoSQL &= "   SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto"
            comandoSQL &= " from Postazioni"
            comandoSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            comandoSQL &= "   and SIDPostazione = @SIDPostazione"

            Comando = New SqlCommand(comandoSQL, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            ' The owner's identifier selects the row here, not WS_SIDPostazione_internal.
            Comando.Parameters.AddWithValue("@SIDPostazione", HOO_SIDPostazioneProprietario_internal)
            Try
                Lettore = Comando.ExecuteReader()
            Catch ex As Exception
                errore = True
                msgErrore = ex.Message
            End Try

            If errore = False Then
                With Lettore
                    Try
                    ' With no matching row every HOO_ field stays as it was. Only the first row is
                    ' used.
                    If .HasRows = True Then
                        .Read()
                        i = 0
                        HOO_SIDArea_internal = .GetGuid(i)
                        i += 1
                        HOO_SIDSito_internal = .GetGuid(i)
                        i += 1
                        HOO_SIDBuilding_internal = .GetGuid(i)
                        i += 1
                        HOO_SIDPiano_internal = .GetGuid(i)
                        i += 1
                        HOO_SIDRoom_internal = .GetGuid(i)
                        i += 1
                        HOO_DescrizionePostazione_internal = .GetString(i).Trim
                        i += 1

                        ' Contenitore is read as a bit at ordinal 6. A NULL there throws, since
                        ' this read has no Try of its own.
                        HOO_Contenitore_internal = .GetBoolean(i)
                        i += 1

                        'lettura sicura dell'utente di dominio associato alla postazione
                        Try
                            HOO_UtenteDominioAssociato_internal = .GetString(i).Trim
                        Catch ex As Exception
                            HOO_UtenteDominioAssociato_internal = ""
                        End Try
                        ' Advanced outside the Try, so Telefono at ordinal 8 is read next even
                        ' when the user column failed.
                        i += 1

                        HOO_Telefono_internal = .GetString(i).Trim
                        i += 1
                        HOO_Telefono2_internal = .GetString(i).Trim
                        i += 1
                        HOO_TelefonoMobile_internal = .GetString(i).Trim
                        i += 1
                        HOO_TelefonoFax_internal = .GetString(i).Trim
                        i += 1
                        HOO_TelefonoAbitazione_internal = .GetString(i).Trim
                        i += 1
                        HOO_TelefonoAbitazione2_internal = .GetString(i).Trim
                        i += 1
                        HOO_eMail_internal = .GetString(i).Trim
                        i += 1

                        ' NotePostazione is ordinal 15. The flag GUID and note pairs follow at
                        ' ordinals 16 to 21.
                        HOO_NotePostazione_internal = .GetString(i).Trim
                        i += 1
                        HOO_SIDFlag1Postazione_internal = .GetGuid(i)
                        i += 1
                        HOO_NoteFlag1Postazione_internal = .GetString(i).Trim
                        i += 1
                        HOO_SIDFlag2Postazione_internal = .GetGuid(i)
                        i += 1
                        HOO_NoteFlag2Postazione_internal = .GetString(i).Trim
                        i += 1
                        HOO_SIDFlag3Postazione_internal = .GetGuid(i)
                        i += 1
                        HOO_NoteFlag3Postazione_internal = .GetString(i).Trim
                        i += 1

                        HOO_SIDCentroCosto_internal = .GetGuid(i)
                        i += 1
                        HOO_SIDCentroSubCosto_internal = .GetGuid(i)
                        i += 1
                        ' Ordinal 24 is the last column, so i is not advanced again.
                        HOO_SIDCentroSubSubCosto_internal = .GetGuid(i)
                    End If
                    Finally
                    ' This Try has no Catch. An exception from any read leaves the method once
                    ' these closes have run, and the HOO_ fields assigned before it keep their new
                    ' values.
                    .Close()
                    Connessione.Close()
                    End Try
                End With
            Else
                ' On query failure the message goes into the text fields this loader reads, plus
                ' the cost-centre descriptions. HOO_Prefisso_internal, HOO_Ruolo_internal,
                ' HOO_Contenitore_internal and all GUID fields are not touched.
                HOO_DescrizionePostazione_internal = msgErrore
                HOO_UtenteDominioAssociato_internal = msgErrore
                HOO_Telefono_internal = msgErrore
                HOO_Telefono2_internal = msgErrore
                HOO_TelefonoMobile_internal = msgErrore
                HOO_TelefonoFax_internal = msgErrore
                HOO_TelefonoAbitazione_internal = msgErrore
                HOO_TelefonoAbitazione2_internal = msgErrore
                HOO_eMail_internal = msgErrore
                HOO_NotePostazione_internal = msgErrore
                HOO_NoteFlag1Postazione_internal = msgErrore
                HOO_NoteFlag2Postazione_internal = msgErrore
                HOO_NoteFlag3Postazione_internal = msgErrore

                HOO_DescrizioneCentroCosto_internal = msgErrore
                HOO_DescrizioneCentroSubCosto_internal = msgErrore
                HOO_DescrizioneCentroSubSubCosto_internal = msgErrore

            End If

            ' This Close covers the ExecuteReader failure path, where the Finally above was never
            ' entered.
            Connessione.Close()
        Else
            ' The connection never opened. The same fields as in the query-failure branch get the
            ' message, and no query is run.
            HOO_DescrizionePostazione_internal = msgErrore
            HOO_UtenteDominioAssociato_internal = msgErrore
            HOO_Telefono_internal = msgErrore
            HOO_Telefono2_internal = msgErrore
            HOO_TelefonoMobile_internal = msgErrore
            HOO_TelefonoFax_internal = msgErrore
            HOO_TelefonoAbitazione_internal = msgErrore
            HOO_TelefonoAbitazione2_internal = msgErrore
            HOO_eMail_internal = msgErrore
            HOO_NotePostazione_internal = msgErrore
            HOO_NoteFlag1Postazione_internal = msgErrore
            HOO_NoteFlag2Postazione_internal = msgErrore
            HOO_NoteFlag3Postazione_internal = msgErrore

            HOO_DescrizioneCentroCosto_internal = msgErrore
            HOO_DescrizioneCentroSubCosto_internal = msgErrore
            HOO_DescrizioneCentroSubSubCosto_internal = msgErrore

        End If
    End Sub


End Class
