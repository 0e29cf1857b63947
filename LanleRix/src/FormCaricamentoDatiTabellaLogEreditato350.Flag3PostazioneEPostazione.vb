' Imports rows from an input file into the database, one log row at a time.
' CreaAggiornaFlag3Postazione resolves a Flag3 workstation type by description, creating it when
' missing. CreaAggiornaPostazione resolves a workstation inside its organization, area, site,
' building, floor and room, then creates or updates it.
' OggettoESATTOPresenteNelDatabaseInPostazioneEsatta checks whether a hardware record with the
' same identifiers already exists in a given workstation. Each lookup opens its own SqlConnection
' from LogiXSP_internal.StringaConnessione and runs a parameterized query, while writes go through
' stored-procedure wrappers on LogiXSP_internal; after each wrapper call the code reads
' ErroreProcedura and DescrizioneErrore. The first two methods show errors in a message box, write
' them to the log row RigaCorrente through ScriviRigaLog, and return resolved GUIDs through ByRef
' parameters.
Imports LanleRix.StoredProcedures
Imports LanleRix.ImageControls
Imports LanleRix.Forms
Imports System.IO
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports System.Security

Partial Public Class FormCaricamentoDatiTabellaLogEreditato350
    Inherits FormMDIChildGenerico

    ''' <summary>
    ''' Returns True only when Flag3Postazione ends up holding a usable GUID. That GUID is
    ''' GUID_SISTEMA for a blank name, the SIDFlag3Postazione of an existing row for this
    ''' organization and description, or the SID read back after SPFlag3PostazioneCreaOModifica
    ''' creates the row. A failure to connect, query, create or read back returns False and leaves
    ''' Flag3Postazione as the caller passed it.
    ''' </summary>
    Public Function CreaAggiornaFlag3Postazione(ByVal RigaCorrente As Integer, _
                                                ByVal Organizzazione As Guid, ByVal NomeOrganizzazione As String, _
                                                ByRef Flag3Postazione As Guid, ByVal NomeFlag3Postazione As String) As Boolean
        ' ValoreRitorno also serves as the "found" flag after the first read. If it is still False
        ' at that point, no row matched and the type is created.
        Dim ValoreRitorno As Boolean = False

        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Lettore As SqlDataReader

        Dim ErroreOnLine As Boolean = False
        Dim DescrizioneErroreOnLine As String = ""

        Dim Query As String = ""
        Dim DescrizioneAttività As String = ""
        Dim MessaggioErrore As String = ""

        ' A name that is empty or only spaces, for example "   ", needs no database access. It
        ' maps straight to GUID_SISTEMA and the method returns True.
        If Trim(NomeFlag3Postazione) = "" Then
            Flag3Postazione = GUID_SISTEMA
            ValoreRitorno = True
        Else
            Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            ' An Open failure is recorded rather than rethrown. The command below is still built
            ' but never executed, and the error is reported in the final Else branch.
            Try
                Connessione.Open()
            Catch ex As Exception
                ErroreOnLine = True
                DescrizioneErroreOnLine = ex.Message
            End Try

            ' The name and organization travel as parameters, not concatenated text, so quotes or
            ' other SQL characters in the description cannot alter the statement.
            Query = "Select SIDFlag3Postazione"
            Query = Query & " from TipiFlag3Postazione"
            Query = Query & " where SIDOrganizzazione = @SIDOrganizzazione"
            Query = Query & "   and DescrizioneFlag3Postazione = @DescrizioneFlag3Postazione"

            Comando = New SqlCommand(Query, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
            Comando.Parameters.AddWithValue("@DescrizioneFlag3Postazione", NomeFlag3Postazione)

            ' The reader is only executed when the connection opened. An error here is recorded
            ' the same way as an Open failure, so both take the same reporting path.
            If ErroreOnLine = False Then
                Try
                    Lettore = Comando.ExecuteReader()
                Catch ex As Exception
                    ErroreOnLine = True
                    DescrizioneErroreOnLine = ex.Message
                End Try
            End If


            ' Lettore has been assigned only when ErroreOnLine is still False, so this block never
            ' touches an unassigned reader.
            If Not ErroreOnLine Then


                With Lettore
                    ' Only the first row is read. If several rows share the same organization and
                    ' description, the GUID of whichever row the server returns first is used.
                    If .HasRows Then
                        .Read()

                        Flag3Postazione = .GetGuid(0)

                        ValoreRitorno = True

                    End If

                    ' The reader must be closed before the second command runs on this same
                    ' connection, because a SqlConnection allows only one open data reader at a
                    ' time by default.
                    .Close()
                End With

                ' No row matched, so the type is created. An info line goes to the log first, so
                ' the log records the attempt even if the wrapper then fails.
                If Not ValoreRitorno Then

                    DescrizioneAttività = My.Resources.Creazione_Flag3_postazione & " " & NomeOrganizzazione & "\" & NomeFlag3Postazione & "."

                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, DescrizioneAttività)

                    ' The wrapper takes the server and database names rather than this open
                    ' connection, and GUID_NULLO is passed in the identifier position. The new SID
                    ' is obtained by running the same lookup again below, not from this call.
                    LogiXSP_internal.SPFlag3PostazioneCreaOModifica(NomeServer_internal, NomeDataBase_internal, _
                                                          False, _
                                                          Organizzazione, GUID_NULLO, _
                                                          NomeFlag3Postazione, _
                                                          False _
                                                          )

                    ' The wrapper signals failure through ErroreProcedura rather than an
                    ' exception. In that case the message is shown, then logged as an error, and
                    ' ValoreRitorno stays False.
                    If LogiXSP_internal.ErroreProcedura Then

                        ' The grid columns are resized before the modal box appears.
                        ' Application.DoEvents afterwards lets the form handle pending messages
                        ' before logging continues.
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Application.DoEvents()

                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, LogiXSP_internal.DescrizioneErrore)

                    Else

                        ' The same query and parameter values run again to fetch the SID of the
                        ' row the wrapper has just created.
                        Comando = New SqlCommand(Query, Connessione)
                        Comando.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
                        Comando.Parameters.AddWithValue("@DescrizioneFlag3Postazione", NomeFlag3Postazione)
                        Try
                            Lettore = Comando.ExecuteReader()
                        Catch ex As Exception
                            ErroreOnLine = True
                            DescrizioneErroreOnLine = ex.Message
                        End Try


                        If Not ErroreOnLine Then
                            With Lettore
                                ' A successful create followed by an empty read-back is treated as
                                ' an error. The method reports that TipiFlag3Postazione could not
                                ' be read and returns False.
                                If .HasRows Then
                                    .Read()

                                    Flag3Postazione = .GetGuid(0)

                                    ValoreRitorno = True

                                Else

                                    DescrizioneAttività = My.Resources.Impossibile_proseguire & ". " _
                                                        & My.Resources.Errore_durante_la_lettura_della_tabella & " " _
                                                        & "TipiFlag3Postazione"

                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(DescrizioneAttività, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    Application.DoEvents()

                                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, DescrizioneAttività)

                                End If

                                .Close()
                            End With
                        Else
                            ' This branch covers a failure to execute the read-back query, as
                            ' opposed to a query that ran but returned no row.
                            MessaggioErrore = DescrizioneErroreOnLine
                            GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            Application.DoEvents()

                            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MessaggioErrore)

                        End If

                    End If

                End If

            Else
                ' This branch covers a failure to open the connection or to run the first lookup.
                ' Neither the creation nor the read-back is attempted.
                MessaggioErrore = DescrizioneErroreOnLine
                GrigliaDatiVB.AutoResizeColumns()
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Application.DoEvents()

                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MessaggioErrore)

            End If

            ' The connection is closed on every non-blank path, whether or not the lookup,
            ' creation or read-back succeeded.
            Connessione.Close()

        End If

        CreaAggiornaFlag3Postazione = ValoreRitorno

    End Function
    ''' <summary>
    ''' CreaAggiornaPostazione receives the location GUIDs ByRef, holding the values from the input
    ''' file, and replaces them with the location actually written to the database. The workstation
    ''' is resolved in one of four ways: the system area, an exact match by description at the file
    ''' location, a room-only placement when the description is blank, or a similar match found
    ''' elsewhere by description. SPPostazioneCreaOModifica then saves the workstation, and its SID
    ''' is read back into SIDPostazioneSulDatabase. TipoAzionePostazioneSimileMemorizzata and
    ''' NonMostrarePiùDialogPostazioneSimile keep the user's similar-match choice across calls.
    ''' </summary>
    Public Function CreaAggiornaPostazione(ByVal RigaCorrente As Integer, _
                                       ByRef TipoAzionePostazioneSimileMemorizzata As BottoniDialogOggettoSimile, _
                                       ByRef NonMostrarePiùDialogPostazioneSimile As Boolean, _
                                       ByVal SIDOrganizzazioneSulFileDiInput As Guid, ByVal DescrizioneOrganizzazioneSulFileDiInput As String, _
                                       ByRef SIDAreaPostazioneSulDatabase As Guid, ByVal DescrizioneAreaSulFileDiInput As String, _
                                       ByVal NomePostazioneScarico As String, _
                                       ByRef SIDSitoPostazioneSulDatabase As Guid, ByVal DescrizioneSitoSulFileDiInput As String, _
                                       ByRef SIDBuildingPostazioneSulDatabase As Guid, ByVal DescrizioneBuildingSulFileDiInput As String, _
                                       ByRef SIDPianoPostazioneSulDatabase As Guid, ByVal DescrizionePianoSulFileDiInput As String, _
                                       ByRef SIDRoomPostazioneSulDatabase As Guid, ByVal DescrizioneRoomSulFileDiInput As String, _
                                       ByRef SIDPostazioneSulDatabase As Guid, ByVal DescrizionePostazioneSulFileDiInput As String, _
                                       ByVal MatricolaAziendaleSulFileDiInput As String, _
                                       ByVal UtenteDominioCollegatoSulFileDiInput As String, _
                                       ByVal TelefonoSulFileDiInput As String, _
                                       ByVal Telefono2SulFileDiInput As String, _
                                       ByVal TelefonoMobileSulFileDiInput As String, _
                                       ByVal TelefonoFaxSulFileDiInput As String, _
                                       ByVal TelefonoAbitazioneSulFileDiInput As String, _
                                       ByVal TelefonoAbitazione2SulFileDiInput As String, _
                                       ByVal EMailSulFileDiInput As String, _
                                       ByVal DipartimentoSulFileDiInput As String, _
                                       ByVal AttivaAggiornamentoPostazioneSulFileDiInput As Boolean, _
                                       ByVal AttivaAssistenzaPostazioneSulFileDiInput As Boolean, _
                                       ByVal SIDCentroCostoPostazioneSulFileDiInput As Guid, _
                                       ByVal SIDCentroSubCostoPostazioneSulFileDiInput As Guid, _
                                       ByVal SIDCentroSubSubCostoPostazioneSulFileDiInput As Guid, _
                                       ByVal SIDFornitoreSupportoPostazioneSulFileDiInput As Guid, _
                                       ByVal SIDContrattoPostazioneSulFileDiInput As Guid, _
                                       ByVal SIDPrioritàPostazioneSulFileDiInput As Guid, _
                                       ByVal SIDCoperturaPostazioneSulFileDiInput As Guid, _
                                       ByVal SIDTipoGruppoSupporto1PostazioneSulFileDiInput As Guid, _
                                       ByVal SIDTipoGruppoSupporto2PostazioneSulFileDiInput As Guid, _
                                       ByVal SIDGruppoSupportoPostazioneSulFileDiInput As Guid, _
                                       ByVal SIDFlag1PostazioneSulFileDiInput As Guid, _
                                       ByVal NoteFlag1PostazioneSulFileDiInput As String, _
                                       ByVal SIDFlag2PostazioneSulFileDiInput As Guid, _
                                       ByVal NoteFlag2PostazioneSulFileDiInput As String, _
                                       ByVal SIDFlag3PostazioneSulFileDiInput As Guid, _
                                       ByVal NoteFlag3PostazioneSulFileDiInput As String, _
                                       ByVal NotePostazioneSulFileDiInput As String) As Boolean
        ' The dialog is created up front and disposed both on the early missing-room return and at
        ' the normal end.
        Dim FinestraDialogPostazioneSimile As New FormCaricamentoDatiDialogPostazioneSimile

        Dim StatoTrovataPostazione As StatoRicercaPostazione = StatoRicercaPostazione.POSTAZIONE_NON_TROVATA
        Dim ValoreRitorno As Boolean = False

        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Lettore As SqlDataReader

        Dim ErroreOnLine As Boolean = False
        Dim DescrizioneErroreOnLine As String = ""

        Dim Query As String = ""
        Dim DescrizioneAttività As String = ""
        Dim MessaggioErrore As String = ""

        ' These copies keep the file's location after the ByRef parameters are overwritten with
        ' resolved values. Both the lookups and the "create" choice need the original location.
        Dim SIDAreaPostazioneSulFileDiInput As Guid = SIDAreaPostazioneSulDatabase
        Dim SIDSitoPostazioneSulFileDiInput As Guid = SIDSitoPostazioneSulDatabase
        Dim SIDBuildingPostazioneSulFileDiInput As Guid = SIDBuildingPostazioneSulDatabase
        Dim SIDPianoPostazioneSulFileDiInput As Guid = SIDPianoPostazioneSulDatabase
        Dim SIDRoomPostazioneSulFileDiInput As Guid = SIDRoomPostazioneSulDatabase

        ' The dialog works on this temporary copy. It is copied back to the caller's ByRef flag
        ' only after the dialog has actually been shown.
        Dim NonMostrarePiùDialogPostazioneSimileTemporaneo As Boolean = NonMostrarePiùDialogPostazioneSimile

        ' These start as GUID_NULLO and are filled by the similar-match search with the location
        ' where the existing workstation lives. They are used when the user chooses to update it.
        Dim SIDAreaPostazioneSimileSulDatabase As Guid = GUID_NULLO
        Dim SIDSitoPostazioneSimileSulDatabase As Guid = GUID_NULLO
        Dim SIDBuildingPostazioneSimileSulDatabase As Guid = GUID_NULLO
        Dim SIDPianoPostazioneSimileSulDatabase As Guid = GUID_NULLO
        Dim SIDRoomPostazioneSimileSulDatabase As Guid = GUID_NULLO

        Dim SIDPostazioneEsattaSulDatabase As Guid = GUID_NULLO
        Dim SIDPostazioneSimileSulDatabase As Guid = GUID_NULLO

        ' This is filled by the exact search. Its similar-match counterpart on the next line is
        ' filled by the similar search; both feed SIDStoricoPostazioneSulDatabase, depending on
        ' the outcome.
        Dim SIDStoricoPostazioneSulFileDiInput As Guid
        Dim SIDStoricoPostazioneSimileSulDatabase As Guid

        Dim DescrizioneAssociazionePostazioneSulFileDiInput As String = ""
        Dim SIDStoricoPostazioneSulDatabase As Guid
        ' An empty CustomValues element is always passed to the wrapper, so no custom values from
        ' the file are written.
        Dim XMLCustomValuesPostazioneSulFileDiInput As New XElement("CustomValues")

        StatoTrovataPostazione = StatoRicercaPostazione.POSTAZIONE_NON_TROVATA


        ' The system area skips all lookups, logging and the wrapper call, and returns True at
        ' once. Every level becomes GUID_SISTEMA, and the workstation is chosen by a
        ' case-insensitive name test: "Abc" against "ABC" selects GUID_POSTAZIONE_SCARICO_250, and
        ' any other name selects GUID_POSTAZIONE_CARICO.
        If SIDAreaPostazioneSulFileDiInput = GUID_SISTEMA Then
            ValoreRitorno = True

            SIDAreaPostazioneSulDatabase = GUID_SISTEMA
            SIDSitoPostazioneSulDatabase = GUID_SISTEMA
            SIDBuildingPostazioneSulDatabase = GUID_SISTEMA
            SIDPianoPostazioneSulDatabase = GUID_SISTEMA
            SIDRoomPostazioneSulDatabase = GUID_SISTEMA
            If UCase(DescrizionePostazioneSulFileDiInput) = UCase(NomePostazioneScarico) Then
                SIDPostazioneSulDatabase = GUID_POSTAZIONE_SCARICO_250
            Else
                SIDPostazioneSulDatabase = GUID_POSTAZIONE_CARICO
            End If


        Else

            ' The exact search looks for the description at the file's own location. On success it
            ' fills SIDPostazioneEsattaSulDatabase and SIDStoricoPostazioneSulFileDiInput.
            If PostazioneEsattaPresenteNelDatabasePerDescrizione( _
                                                                    NomeServer_internal, NomeDataBase_internal, _
                                                                    ConnectionTimeOut_internal, SIDOrganizzazioneSulFileDiInput, _
                                                                    SIDAreaPostazioneSulFileDiInput, _
                                                                    SIDSitoPostazioneSulFileDiInput, _
                                                                    SIDBuildingPostazioneSulFileDiInput, _
                                                                    SIDPianoPostazioneSulFileDiInput, _
                                                                    SIDRoomPostazioneSulFileDiInput, _
                                                                    SIDPostazioneEsattaSulDatabase, DescrizionePostazioneSulFileDiInput, SIDStoricoPostazioneSulFileDiInput _
                                                                ) Then

                ' On an exact match the file's location is kept and the existing SID is passed to
                ' the wrapper, so the wrapper call updates that workstation.
                StatoTrovataPostazione = StatoRicercaPostazione.POSTAZIONE_TROVATA_ESATTA

                SIDAreaPostazioneSulDatabase = SIDAreaPostazioneSulFileDiInput
                SIDSitoPostazioneSulDatabase = SIDSitoPostazioneSulFileDiInput
                SIDBuildingPostazioneSulDatabase = SIDBuildingPostazioneSulFileDiInput
                SIDPianoPostazioneSulDatabase = SIDPianoPostazioneSulFileDiInput
                SIDRoomPostazioneSulDatabase = SIDRoomPostazioneSulFileDiInput
                SIDPostazioneSulDatabase = SIDPostazioneEsattaSulDatabase
                SIDStoricoPostazioneSulDatabase = SIDStoricoPostazioneSulFileDiInput
            Else
                ' A blank description skips the similar search, which is driven by description.
                ' The room itself must already exist for the workstation to be created in it.
                If Trim(DescrizionePostazioneSulFileDiInput) = "" Then
                    If RoomEsattaPresenteNelDatabase( _
                                                        NomeServer_internal, NomeDataBase_internal, _
                                                        ConnectionTimeOut_internal, SIDOrganizzazioneSulFileDiInput, _
                                                        SIDAreaPostazioneSulFileDiInput, _
                                                        SIDSitoPostazioneSulFileDiInput, _
                                                        SIDBuildingPostazioneSulFileDiInput, _
                                                        SIDPianoPostazioneSulFileDiInput, _
                                                        SIDRoomPostazioneSulFileDiInput _
                                                    ) Then

                        ' The status stays NON_TROVATA, so a new workstation with a blank
                        ' description is created in the file's room. It gets GUID_NULLO as its SID
                        ' and GUID_POSTAZIONE_PREDEFINITA as its history value.
                        StatoTrovataPostazione = StatoRicercaPostazione.POSTAZIONE_NON_TROVATA

                        SIDAreaPostazioneSulDatabase = SIDAreaPostazioneSulFileDiInput
                        SIDSitoPostazioneSulDatabase = SIDSitoPostazioneSulFileDiInput
                        SIDBuildingPostazioneSulDatabase = SIDBuildingPostazioneSulFileDiInput
                        SIDPianoPostazioneSulDatabase = SIDPianoPostazioneSulFileDiInput
                        SIDRoomPostazioneSulDatabase = SIDRoomPostazioneSulFileDiInput
                        SIDPostazioneSulDatabase = GUID_NULLO
                        SIDStoricoPostazioneSulDatabase = GUID_POSTAZIONE_PREDEFINITA

                    Else
                        ' A missing room stops processing of this row before any write. The dialog
                        ' is disposed here because this path skips the disposal at the end.
                        DescrizioneAttività = My.Resources.La_postazione_selezionata_non_esiste
                        MsgBox(DescrizioneAttività, MsgBoxStyle.Critical, My.Resources.Attenzione)

                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, DescrizioneAttività)

                        FinestraDialogPostazioneSimile.Dispose()
                        Return False

                    End If
                Else

                    ' The similar search uses the organization and description only, not the
                    ' file's location. Its location outputs tell where the existing workstation
                    ' lives, which may differ from the file.
                    If PostazioneSimilePresenteNelDatabasePerDescrizione( _
                                                                            NomeServer_internal, NomeDataBase_internal, _
                                                                            ConnectionTimeOut_internal, SIDOrganizzazioneSulFileDiInput, _
                                                                            SIDAreaPostazioneSimileSulDatabase, _
                                                                            SIDSitoPostazioneSimileSulDatabase, _
                                                                            SIDBuildingPostazioneSimileSulDatabase, _
                                                                            SIDPianoPostazioneSimileSulDatabase, _
                                                                            SIDRoomPostazioneSimileSulDatabase, _
                                                                            SIDPostazioneSimileSulDatabase, _
                                                                            DescrizionePostazioneSulFileDiInput, _
                                                                            SIDStoricoPostazioneSimileSulDatabase _
                                                                        ) Then
                        StatoTrovataPostazione = StatoRicercaPostazione.POSTAZIONE_TROVATA_SIMILE

                    Else
                        ' With no match anywhere in the organization, the workstation is created
                        ' at the file's location with the same defaults as the blank-description
                        ' case.
                        StatoTrovataPostazione = StatoRicercaPostazione.POSTAZIONE_NON_TROVATA

                        SIDAreaPostazioneSulDatabase = SIDAreaPostazioneSulFileDiInput
                        SIDSitoPostazioneSulDatabase = SIDSitoPostazioneSulFileDiInput
                        SIDBuildingPostazioneSulDatabase = SIDBuildingPostazioneSulFileDiInput
                        SIDPianoPostazioneSulDatabase = SIDPianoPostazioneSulFileDiInput
                        SIDRoomPostazioneSulDatabase = SIDRoomPostazioneSulFileDiInput
                        SIDPostazioneSulDatabase = GUID_NULLO
                        SIDStoricoPostazioneSulDatabase = GUID_POSTAZIONE_PREDEFINITA

                    End If

                End If

                ' A similar match needs a decision: create a new workstation at the file's
                ' location, or update the existing one where it already is.
                If StatoTrovataPostazione = StatoRicercaPostazione.POSTAZIONE_TROVATA_SIMILE Then

                    ' When the user has ticked "don't show again", the dialog is skipped. The
                    ' button stored in TipoAzionePostazioneSimileMemorizzata from an earlier call
                    ' is then applied unchanged.
                    If Not NonMostrarePiùDialogPostazioneSimileTemporaneo Then
                        ' The message places the database location, built by
                        ' StringaPosizionePostazione, next to the file's location. The file's
                        ' location is joined with backslashes, for example
                        ' Org\Area\Site\Bldg\Floor\Room.
                        DescrizioneAssociazionePostazioneSulFileDiInput = My.Resources.La_postazione & " " & """" & DescrizionePostazioneSulFileDiInput & """" _
                                                                    & " "
                        DescrizioneAssociazionePostazioneSulFileDiInput = DescrizioneAssociazionePostazioneSulFileDiInput _
                                            & My.Resources.è_già_presente_nel_database_in_questa_posizione & ": " _
                                            & StringaPosizionePostazione( _
                                             NomeServer_internal, NomeDataBase_internal, _
                                             ConnectionTimeOut_internal, SIDOrganizzazioneSulFileDiInput, _
                                             SIDPostazioneSimileSulDatabase _
                                                                        ) _
                                            & " "

                        DescrizioneAssociazionePostazioneSulFileDiInput = DescrizioneAssociazionePostazioneSulFileDiInput _
                                            & My.Resources.mentre_per_il_file_di_input_si_trova_qui & ": " _
                                            & DescrizioneOrganizzazioneSulFileDiInput _
                                            & "\" _
                                            & DescrizioneAreaSulFileDiInput _
                                            & "\" _
                                            & DescrizioneSitoSulFileDiInput _
                                            & "\" _
                                            & DescrizioneBuildingSulFileDiInput _
                                            & "\" _
                                            & DescrizionePianoSulFileDiInput _
                                            & "\" _
                                            & DescrizioneRoomSulFileDiInput _
                                            & ". "

                        DescrizioneAssociazionePostazioneSulFileDiInput = DescrizioneAssociazionePostazioneSulFileDiInput _
                                                                        & My.Resources.Vuoi_aggiornare_la_postazione_già_presente_o_crearne_una_nuova

                        ' The chosen button is stored in the ByRef parameter, so later calls can
                        ' reuse it once the dialog is suppressed.
                        TipoAzionePostazioneSimileMemorizzata = FinestraDialogPostazioneSimile.ShowDialogConDati( _
                                                                                                                         My.Resources.Trovata_postazione_simile, _
                                                                                                                         DescrizioneAssociazionePostazioneSulFileDiInput, _
                                                                                                                         IconeDialogPostazioneSimileSelezione.ICONA_QUESTION, _
                                                                                                                         NonMostrarePiùDialogPostazioneSimileTemporaneo _
                                                                                                                    )
                        NonMostrarePiùDialogPostazioneSimile = NonMostrarePiùDialogPostazioneSimileTemporaneo
                    End If

                    ' CREA places a new workstation at the file's location. AGGIORNA targets the
                    ' existing record, with its own location, SID and history value. Any other
                    ' returned value matches neither case, and the ByRef location outputs keep the
                    ' values they arrived with.
                    Select Case TipoAzionePostazioneSimileMemorizzata
                        Case BottoniDialogOggettoSimile.BUTTON_CREA

                            SIDAreaPostazioneSulDatabase = SIDAreaPostazioneSulFileDiInput
                            SIDSitoPostazioneSulDatabase = SIDSitoPostazioneSulFileDiInput
                            SIDBuildingPostazioneSulDatabase = SIDBuildingPostazioneSulFileDiInput
                            SIDPianoPostazioneSulDatabase = SIDPianoPostazioneSulFileDiInput
                            SIDRoomPostazioneSulDatabase = SIDRoomPostazioneSulFileDiInput
                            SIDPostazioneSulDatabase = GUID_NULLO
                            SIDStoricoPostazioneSulDatabase = GUID_POSTAZIONE_PREDEFINITA


                        Case BottoniDialogOggettoSimile.BUTTON_AGGIORNA

                            SIDAreaPostazioneSulDatabase = SIDAreaPostazioneSimileSulDatabase
                            SIDSitoPostazioneSulDatabase = SIDSitoPostazioneSimileSulDatabase
                            SIDBuildingPostazioneSulDatabase = SIDBuildingPostazioneSimileSulDatabase
                            SIDPianoPostazioneSulDatabase = SIDPianoPostazioneSimileSulDatabase
                            SIDRoomPostazioneSulDatabase = SIDRoomPostazioneSimileSulDatabase
                            SIDPostazioneSulDatabase = SIDPostazioneSimileSulDatabase
                            SIDStoricoPostazioneSulDatabase = SIDStoricoPostazioneSimileSulDatabase

                    End Select

                End If

            End If

            ' This block only writes the info log line, using the file's path in every case. For a
            ' similar match, any button other than CREA is logged as an update.
            Select Case StatoTrovataPostazione
                Case StatoRicercaPostazione.POSTAZIONE_NON_TROVATA
                    DescrizioneAttività = My.Resources.Creazione_postazione & " " _
                                        & DescrizioneOrganizzazioneSulFileDiInput _
                                        & "\" _
                                        & DescrizioneAreaSulFileDiInput _
                                        & "\" _
                                        & DescrizioneSitoSulFileDiInput _
                                        & "\" _
                                        & DescrizioneBuildingSulFileDiInput _
                                        & "\" _
                                        & DescrizionePianoSulFileDiInput _
                                        & "\" _
                                        & DescrizioneRoomSulFileDiInput _
                                        & "\" _
                                        & DescrizionePostazioneSulFileDiInput _
                                        & "."

                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, DescrizioneAttività)


                Case StatoRicercaPostazione.POSTAZIONE_TROVATA_ESATTA
                    DescrizioneAttività = My.Resources.Aggiornamento_postazione & " " _
                                        & DescrizioneOrganizzazioneSulFileDiInput _
                                        & "\" _
                                        & DescrizioneAreaSulFileDiInput _
                                        & "\" _
                                        & DescrizioneSitoSulFileDiInput _
                                        & "\" _
                                        & DescrizioneBuildingSulFileDiInput _
                                        & "\" _
                                        & DescrizionePianoSulFileDiInput _
                                        & "\" _
                                        & DescrizioneRoomSulFileDiInput _
                                        & "\" _
                                        & DescrizionePostazioneSulFileDiInput _
                                        & "."
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, DescrizioneAttività)


                Case StatoRicercaPostazione.POSTAZIONE_TROVATA_SIMILE
                    If TipoAzionePostazioneSimileMemorizzata = BottoniDialogOggettoSimile.BUTTON_CREA Then
                        DescrizioneAttività = My.Resources.Creazione_postazione & " " _
                                            & DescrizioneOrganizzazioneSulFileDiInput _
                                            & "\" _
                                            & DescrizioneAreaSulFileDiInput _
                                            & "\" _
                                            & DescrizioneSitoSulFileDiInput _
                                            & "\" _
                                            & DescrizioneBuildingSulFileDiInput _
                                            & "\" _
                                            & DescrizionePianoSulFileDiInput _
                                            & "\" _
                                            & DescrizioneRoomSulFileDiInput _
                                            & "\" _
                                            & DescrizionePostazioneSulFileDiInput _
                                            & "."

                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, DescrizioneAttività)

                    Else
                        DescrizioneAttività = My.Resources.Aggiornamento_postazione & " " _
                                            & DescrizioneOrganizzazioneSulFileDiInput _
                                            & "\" _
                                            & DescrizioneAreaSulFileDiInput _
                                            & "\" _
                                            & DescrizioneSitoSulFileDiInput _
                                            & "\" _
                                            & DescrizioneBuildingSulFileDiInput _
                                            & "\" _
                                            & DescrizionePianoSulFileDiInput _
                                            & "\" _
                                            & DescrizioneRoomSulFileDiInput _
                                            & "\" _
                                            & DescrizionePostazioneSulFileDiInput _
                                            & "."

                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, DescrizioneAttività)
                    End If


            End Select


            ' VB's And evaluates both operands, so IsUserAD runs even when the user is blank. A
            ' non-blank user that fails the check is logged as a warning and cleared, so the
            ' workstation is saved with no linked user.
            If Trim(UtenteDominioCollegatoSulFileDiInput) <> "" And Not LogiXSP_internal.IsUserAD(NomeServer_internal, NomeDataBase_internal, UtenteDominioCollegatoSulFileDiInput, DescrizioneAttività) Then

                DescrizioneAttività = My.Resources.L_utente_Microsoft_associato_alla_postazione & " " & Trim(DescrizionePostazioneSulFileDiInput) & " (" & Trim(UtenteDominioCollegatoSulFileDiInput) & ") " & My.Resources.non_è_un_utente_di_dominio_valido
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_WARNING, DescrizioneAttività)

                UtenteDominioCollegatoSulFileDiInput = ""

            End If


            ' SIDPostazioneSulDatabase is GUID_NULLO on every create path and an existing SID on
            ' the exact and AGGIORNA paths. The default user image, DATA_DUMMY and the empty
            ' CustomValues element are passed for every row.
            LogiXSP_internal.SPPostazioneCreaOModifica(NomeServer_internal, NomeDataBase_internal, _
                                    False, SIDOrganizzazioneSulFileDiInput, _
                                    SIDAreaPostazioneSulDatabase, SIDSitoPostazioneSulDatabase, _
                                    SIDBuildingPostazioneSulDatabase, SIDPianoPostazioneSulDatabase, _
                                    SIDRoomPostazioneSulDatabase, SIDPostazioneSulDatabase, _
                                    False, False, SIDStoricoPostazioneSulDatabase, _
                                    MatricolaAziendaleSulFileDiInput, _
                                    "", DescrizionePostazioneSulFileDiInput, "", False, _
                                    UtenteDominioCollegatoSulFileDiInput, _
                                    ImmagineUtentePredefinitoPostazione_internal.ToArray(), _
                                    TelefonoSulFileDiInput, _
                                    Telefono2SulFileDiInput, _
                                    TelefonoMobileSulFileDiInput, _
                                    TelefonoFaxSulFileDiInput, _
                                    TelefonoAbitazioneSulFileDiInput, _
                                    TelefonoAbitazione2SulFileDiInput, _
                                    EMailSulFileDiInput, _
                                    "", DipartimentoSulFileDiInput, _
                                    SIDCentroCostoPostazioneSulFileDiInput, _
                                    SIDCentroSubCostoPostazioneSulFileDiInput, _
                                    SIDCentroSubSubCostoPostazioneSulFileDiInput, _
                                    AttivaAssistenzaPostazioneSulFileDiInput, _
                                    AttivaAggiornamentoPostazioneSulFileDiInput, _
                                    GUID_NULLO, _
                                    SIDFornitoreSupportoPostazioneSulFileDiInput, _
                                    SIDContrattoPostazioneSulFileDiInput, _
                                    SIDPrioritàPostazioneSulFileDiInput, _
                                    SIDCoperturaPostazioneSulFileDiInput, _
                                    SIDTipoGruppoSupporto1PostazioneSulFileDiInput, _
                                    SIDTipoGruppoSupporto2PostazioneSulFileDiInput, _
                                    SIDGruppoSupportoPostazioneSulFileDiInput, _
                                    SIDFlag1PostazioneSulFileDiInput, _
                                    NoteFlag1PostazioneSulFileDiInput, _
                                    SIDFlag2PostazioneSulFileDiInput, _
                                    NoteFlag2PostazioneSulFileDiInput, _
                                    SIDFlag3PostazioneSulFileDiInput, _
                                    NoteFlag3PostazioneSulFileDiInput, _
                                    NotePostazioneSulFileDiInput, _
                                    DATA_DUMMY, XMLCustomValuesPostazioneSulFileDiInput _
                                )



            ' On a wrapper error nothing is read back, and ValoreRitorno stays False.
            If LogiXSP_internal.ErroreProcedura Then

                GrigliaDatiVB.AutoResizeColumns()
                MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Application.DoEvents()


                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, LogiXSP_internal.DescrizioneErrore)

            Else
                ' The workstation is read back using the resolved location plus the description.
                ' This yields the SID of a newly created workstation, and confirms the SID of an
                ' updated one.
                Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
                Try
                    Connessione.Open()
                Catch ex As Exception
                    ErroreOnLine = True
                    DescrizioneErroreOnLine = ex.Message
                End Try

                Query = "Select SIDPostazione"
                Query = Query & " from Postazioni"
                Query = Query & " where SIDOrganizzazione = @SIDOrganizzazione"
                Query = Query & "   and SIDArea = @SIDArea"
                Query = Query & "   and SIDSito = @SIDSito"
                Query = Query & "   and SIDBuilding = @SIDBuilding"
                Query = Query & "   and SIDPiano = @SIDPiano"
                Query = Query & "   and SIDRoom = @SIDRoom"
                Query = Query & "   and DescrizionePostazione = @DescrizionePostazione"

                Comando = New SqlCommand(Query, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazioneSulFileDiInput)
                Comando.Parameters.AddWithValue("@SIDArea", SIDAreaPostazioneSulDatabase)
                Comando.Parameters.AddWithValue("@SIDSito", SIDSitoPostazioneSulDatabase)
                Comando.Parameters.AddWithValue("@SIDBuilding", SIDBuildingPostazioneSulDatabase)
                Comando.Parameters.AddWithValue("@SIDPiano", SIDPianoPostazioneSulDatabase)
                Comando.Parameters.AddWithValue("@SIDRoom", SIDRoomPostazioneSulDatabase)
                ' If() turns a Nothing description into "", so the parameter always carries a
                ' value.
                Comando.Parameters.AddWithValue("@DescrizionePostazione", If(DescrizionePostazioneSulFileDiInput, ""))
                If ErroreOnLine = False Then
                    Try
                        Lettore = Comando.ExecuteReader()
                    Catch ex As Exception
                        ErroreOnLine = True
                        DescrizioneErroreOnLine = ex.Message
                    End Try
                End If

                If Not ErroreOnLine Then

                    With Lettore
                        ' Only the first matching row is used. When no row matches, the SID output
                        ' is reset to GUID_NULLO and the method returns False even though the
                        ' wrapper reported no error.
                        If .HasRows Then
                            .Read()
                            SIDPostazioneSulDatabase = .GetGuid(0)

                            ValoreRitorno = True
                        Else
                            SIDPostazioneSulDatabase = GUID_NULLO
                            ValoreRitorno = False

                        End If

                        .Close()
                    End With

                    ' The connection is closed on both branches. The error branch closes it before
                    ' showing the modal box.
                    Connessione.Close()

                Else
                    MessaggioErrore = DescrizioneErroreOnLine
                    Connessione.Close()
                    GrigliaDatiVB.AutoResizeColumns()
                    MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Application.DoEvents()

                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MessaggioErrore)

                End If

            End If

        End If


        ' False covers every failure here: missing room, wrapper error, connection or query error, or no row
        ' found on read-back.
        FinestraDialogPostazioneSimile.Dispose()
        CreaAggiornaPostazione = ValoreRitorno

    End Function

    ''' <summary>
    ''' Looks for a hardware record in the given organization and location whose workstation is
    ''' SIDPostazioneSulFileDiInput and whose serial numbers, company number, domain or workgroup,
    ''' NetBIOS name and UUID all match. On a match it returns True and outputs the hardware SID,
    ''' the inherit-owner flag and the owner workstation SID. With no match it resets these outputs
    ''' to GUID_NULLO, True and GUID_NULLO. On a connection or query error it only shows a message
    ''' box, leaves the outputs unchanged and returns False.
    ''' </summary>
    Public Function OggettoESATTOPresenteNelDatabaseInPostazioneEsatta(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, _
                                                                       ByVal SIDOrganizzazioneSulFileDiInput As Guid, _
                                                                       ByVal SIDAreaSulFileDiInput As Guid, _
                                                                       ByVal SIDSitoSulFileDiInput As Guid, _
                                                                       ByVal SIDBuildingSulFileDiInput As Guid, _
                                                                       ByVal SIDPianoSulFileDiInput As Guid, _
                                                                       ByVal SIDRoomSulFileDiInput As Guid, _
                                                                       ByVal SIDPostazioneSulFileDiInput As Guid, _
                                                                       ByRef SIDHardwareOggettoSulDatabase As Guid, _
                                                                       ByRef EreditaPropritarioDaPostazioneSulDatabase As Boolean, _
                                                                         ByRef SIDPostazioneProprietarioSulDatabase As Guid, _
                                                                       ByVal oSerialNumberSulFileDiInput As String, _
                                                                       ByVal SerialNumber2SulFileDiInput As String, _
                                                                       ByVal MatricolaSulFileDiInput As String, _
                                                                       ByVal DominioWorkgroupSulFileDiInput As String, _
                                                                       ByVal NomeNetBIOSSulFileDiInput As String, _
                                                                       ByVal UUIDSulFileDiInput As Guid, _
                                                                       ByVal IMEISulFileDiInput As String, _
                                                                       ByVal IMEI2SulFileDiInput As String _
                                                                      ) As Boolean

        Dim ValoreRitorno As Boolean = False

        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Lettore As SqlDataReader = Nothing

        Dim ErroreOnLine As Boolean = False

        Dim Query As String = ""

        ' This method uses the server and database names it receives, not the form's internal
        ' fields. An Open failure is shown, then every later step is skipped.
        Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer, NomeDataBase))
        Try
            Connessione.Open()

        Catch ex As Exception
            ErroreOnLine = True

            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try


        If Not ErroreOnLine Then

            ' The join to Postazioni filters by the location of the workstation the hardware
            ' belongs to. A hardware row whose workstation sits elsewhere does not match.
            Query = "Select Hardware.SIDHardware, Hardware.EreditaProprietarioDaPostazione, Hardware.SIDPostazioneProprietario"
            Query = Query & " from Hardware"
            Query = Query & " inner join Postazioni"
            Query = Query & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
            Query = Query & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
            Query = Query & " where Hardware.SIDOrganizzazione = @SIDOrganizzazione"
            Query = Query & "   and Postazioni.SIDArea = @SIDArea"
            Query = Query & "   and Postazioni.SIDSito = @SIDSito"
            Query = Query & "   and Postazioni.SIDBuilding = @SIDBuilding"
            Query = Query & "   and Postazioni.SIDPiano = @SIDPiano"
            Query = Query & "   and Postazioni.SIDRoom = @SIDRoom"
            Query = Query & "   and Hardware.SIDPostazione = @SIDPostazione"
            ' Applying upper to both sides makes these text comparisons case-insensitive whatever
            ' the collation, so "abc123" matches "ABC123". A Nothing input is sent as "", and it
            ' never matches a NULL column, because a comparison with NULL is not true in SQL.
            Query = Query & "   and upper(Hardware.SerialNumber) = upper(@SerialNumber)"
            Query = Query & "   and upper(Hardware.SerialNumber2) = upper(@SerialNumber2)"
            Query = Query & "   and upper(Hardware.Matricola) = upper(@Matricola)"
            Query = Query & "   and upper(Hardware.DominioWorkGroup) = upper(@DominioWorkGroup)"
            Query = Query & "   and upper(Hardware.NomeNetBIOS) = upper(@NomeNetBIOS)"
            ' The UUID is compared exactly as a GUID, with no case folding.
            Query = Query & "   and Hardware.UUID = @UUID"

            Comando = New SqlCommand(Query, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazioneSulFileDiInput)
            Comando.Parameters.AddWithValue("@SIDArea", SIDAreaSulFileDiInput)
            Comando.Parameters.AddWithValue("@SIDSito", SIDSitoSulFileDiInput)
            Comando.Parameters.AddWithValue("@SIDBuilding", SIDBuildingSulFileDiInput)
            Comando.Parameters.AddWithValue("@SIDPiano", SIDPianoSulFileDiInput)
            Comando.Parameters.AddWithValue("@SIDRoom", SIDRoomSulFileDiInput)
            Comando.Parameters.AddWithValue("@SIDPostazione", SIDPostazioneSulFileDiInput)
            Comando.Parameters.AddWithValue("@SerialNumber", If(oSerialNumberSulFileDiInput, ""))
            Comando.Parameters.AddWithValue("@SerialNumber2", If(SerialNumber2SulFileDiInput, ""))
            Comando.Parameters.AddWithValue("@Matricola", If(MatricolaSulFileDiInput, ""))
            Comando.Parameters.AddWithValue("@DominioWorkGroup", If(DominioWorkgroupSulFileDiInput, ""))
            Comando.Parameters.AddWithValue("@NomeNetBIOS", If(NomeNetBIOSSulFileDiInput, ""))
            Comando.Parameters.AddWithValue("@UUID", UUIDSulFileDiInput)

            Try
                Lettore = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreOnLine = True

                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End Try

            ' The reader is read only when both the open and the execute succeeded.
            If Not ErroreOnLine Then

                With Lettore
                    ' Only the first matching row is read. Its three columns are copied into the
                    ' ByRef outputs in the same order as the select list.
                    If .HasRows Then
                        .Read()

                        ValoreRitorno = True

                        SIDHardwareOggettoSulDatabase = .GetGuid(0)
                        EreditaPropritarioDaPostazioneSulDatabase = .GetBoolean(1)
                        SIDPostazioneProprietarioSulDatabase = .GetGuid(2)

                    Else
                        ' When no row matches, the outputs are reset, so a caller reusing
                        ' variables from a previous row does not see stale values.
                        ValoreRitorno = False

                        SIDHardwareOggettoSulDatabase = GUID_NULLO
                        EreditaPropritarioDaPostazioneSulDatabase = True
                        SIDPostazioneProprietarioSulDatabase = GUID_NULLO

                    End If

                    .Close()
                End With

            End If

            ' The close sits inside the success branch, so it runs only when Open succeeded.
            Connessione.Close()

        End If

        ' False means either that no match was found or that an error was shown; callers cannot
        ' tell these apart from the return value.
        OggettoESATTOPresenteNelDatabaseInPostazioneEsatta = ValoreRitorno

    End Function

End Class
