' Handles the hardware list's menu commands for remote control and for finding accessories. Every
' menu handler reads the first entry of GrigliaDatiVB.SelectedRows and uses that row's Tag as a
' PuntatoreOggettoHardware, so a row must be selected and its Tag must hold that pointer. The
' remote-control handlers pass the pointer's organization and hardware SIDs to a remote-control
' object, together with the form's server, database and timeout. HTTPS, FTP and PING each create a
' new OggettoControlloRemoto, while the fifteen custom connections reuse the objects stored in
' ModuloInizio.ArrayControlliRemoti_public. The two accessory searches read the selected item's
' type, producer and model, build a count query and a matching row query, and open a new instance
' of this form as an MDI child to show the result.
Imports System.Windows.Forms

Partial Public Class FormElencoHardwareEreditato302
    Inherits LanleRix.FormElencoHardwareEreditatoGenerico

    ''' <summary>
    ''' Opens an HTTPS connection to the selected item through a fresh OggettoControlloRemoto that
    ''' lives only for this call; nothing is kept on the form afterwards.
    ''' </summary>
    Private Sub MenuStripHardwareControlloRemotoHTTPS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareControlloRemotoHTTPS.Click
        Dim RC As New LanleRix.ModuliComuni.OggettoControlloRemoto
        Dim DittaSelezionata As LanleRix.StoredProcedures.PuntatoreOggettoHardware

        ' The grid row's Tag carries the pointer to the hardware record, and its two SIDs are the
        ' only data taken from the row.
        DittaSelezionata = GrigliaDatiVB.SelectedRows(0).Tag

        ' The form's server, database and timeout fields are passed along with the SIDs, so the
        ' remote-control object works against the same database as this list.
        RC.ConnettiHostHTTPS(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, DittaSelezionata.SIDOrganizzazione, DittaSelezionata.SIDHardware)
    End Sub

    ''' <summary>
    ''' Same steps as the HTTPS handler, but calls ConnettiHostFTP on a new object.
    ''' </summary>
    Private Sub MenuStripHardwareControlloRemotoFTP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareControlloRemotoFTP.Click
        Dim RC As New LanleRix.ModuliComuni.OggettoControlloRemoto
        Dim DittaSelezionata As LanleRix.StoredProcedures.PuntatoreOggettoHardware

        DittaSelezionata = GrigliaDatiVB.SelectedRows(0).Tag

        ' The argument order is the same for every ConnettiHost call in this file: server,
        ' database, timeout, organization SID, hardware SID.
        RC.ConnettiHostFTP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, DittaSelezionata.SIDOrganizzazione, DittaSelezionata.SIDHardware)
    End Sub

    ''' <summary>
    ''' Same steps as the HTTPS handler, but calls ConnettiHostPING on a new object.
    ''' </summary>
    Private Sub MenuStripHardwareControlloRemotoPING_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareControlloRemotoPING.Click
        Dim RC As New LanleRix.ModuliComuni.OggettoControlloRemoto
        Dim DittaSelezionata As LanleRix.StoredProcedures.PuntatoreOggettoHardware

        DittaSelezionata = GrigliaDatiVB.SelectedRows(0).Tag

        RC.ConnettiHostPING(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, DittaSelezionata.SIDOrganizzazione, DittaSelezionata.SIDHardware)
    End Sub
    ''' <summary>
    ''' The custom connection handlers differ only in the slot of
    ''' ModuloInizio.ArrayControlliRemoti_public they use; menu item NN maps to index NN-1, so item
    ''' 01 uses slot 0. These objects are shared and are not created here, so each slot must already
    ''' hold an object before its menu item is clicked.
    ''' </summary>
    Private Sub MenuStripHardwareControlloRemotoConnessione01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione01.Click
        Dim DittaSelezionata As LanleRix.StoredProcedures.PuntatoreOggettoHardware

        DittaSelezionata = GrigliaDatiVB.SelectedRows(0).Tag
        ' Slot 0 receives the same five arguments as the built-in connections, but through
        ' ConnettiHostPersonalizzato.
        ModuloInizio.ArrayControlliRemoti_public(0).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, DittaSelezionata.SIDOrganizzazione, DittaSelezionata.SIDHardware)
    End Sub

    ''' <summary>
    ''' Menu item 02 maps to slot 1.
    ''' </summary>
    Private Sub MenuStripHardwareControlloRemotoConnessione02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione02.Click
        Dim DittaSelezionata As LanleRix.StoredProcedures.PuntatoreOggettoHardware

        DittaSelezionata = GrigliaDatiVB.SelectedRows(0).Tag
        ' An index past the end of the shared array raises an exception from the array access, so
        ' the array must hold at least two entries for this item.
        ModuloInizio.ArrayControlliRemoti_public(1).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, DittaSelezionata.SIDOrganizzazione, DittaSelezionata.SIDHardware)
    End Sub

    ''' <summary>
    ''' Menu item 03 maps to slot 2.
    ''' </summary>
    Private Sub MenuStripHardwareControlloRemotoConnessione03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione03.Click
        Dim DittaSelezionata As LanleRix.StoredProcedures.PuntatoreOggettoHardware

        DittaSelezionata = GrigliaDatiVB.SelectedRows(0).Tag
        ModuloInizio.ArrayControlliRemoti_public(2).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, DittaSelezionata.SIDOrganizzazione, DittaSelezionata.SIDHardware)
    End Sub

    ''' <summary>
    ''' Menu item 04 maps to slot 3.
    ''' </summary>
    Private Sub MenuStripHardwareControlloRemotoConnessione04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione04.Click
        Dim DittaSelezionata As LanleRix.StoredProcedures.PuntatoreOggettoHardware

        DittaSelezionata = GrigliaDatiVB.SelectedRows(0).Tag
        ModuloInizio.ArrayControlliRemoti_public(3).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, DittaSelezionata.SIDOrganizzazione, DittaSelezionata.SIDHardware)
    End Sub

    ''' <summary>
    ''' Menu item 05 maps to slot 4.
    ''' </summary>
    Private Sub MenuStripHardwareControlloRemotoConnessione05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione05.Click
        Dim DittaSelezionata As LanleRix.StoredProcedures.PuntatoreOggettoHardware

        DittaSelezionata = GrigliaDatiVB.SelectedRows(0).Tag
        ModuloInizio.ArrayControlliRemoti_public(4).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, DittaSelezionata.SIDOrganizzazione, DittaSelezionata.SIDHardware)
    End Sub


    ''' <summary>
    ''' Menu item 06 maps to slot 5.
    ''' </summary>
    Private Sub MenuStripHardwareControlloRemotoConnessione06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione06.Click
        Dim DittaSelezionata As LanleRix.StoredProcedures.PuntatoreOggettoHardware

        DittaSelezionata = GrigliaDatiVB.SelectedRows(0).Tag
        ModuloInizio.ArrayControlliRemoti_public(5).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, DittaSelezionata.SIDOrganizzazione, DittaSelezionata.SIDHardware)
    End Sub

    ''' <summary>
    ''' Menu item 07 maps to slot 6.
    ''' </summary>
    Private Sub MenuStripHardwareControlloRemotoConnessione07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione07.Click
        Dim DittaSelezionata As LanleRix.StoredProcedures.PuntatoreOggettoHardware

        DittaSelezionata = GrigliaDatiVB.SelectedRows(0).Tag
        ModuloInizio.ArrayControlliRemoti_public(6).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, DittaSelezionata.SIDOrganizzazione, DittaSelezionata.SIDHardware)
    End Sub

    ''' <summary>
    ''' Menu item 08 maps to slot 7.
    ''' </summary>
    Private Sub MenuStripHardwareControlloRemotoConnessione08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione08.Click
        Dim DittaSelezionata As LanleRix.StoredProcedures.PuntatoreOggettoHardware

        DittaSelezionata = GrigliaDatiVB.SelectedRows(0).Tag
        ModuloInizio.ArrayControlliRemoti_public(7).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, DittaSelezionata.SIDOrganizzazione, DittaSelezionata.SIDHardware)
    End Sub

    ''' <summary>
    ''' Menu item 09 maps to slot 8.
    ''' </summary>
    Private Sub MenuStripHardwareControlloRemotoConnessione09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione09.Click
        Dim DittaSelezionata As LanleRix.StoredProcedures.PuntatoreOggettoHardware

        DittaSelezionata = GrigliaDatiVB.SelectedRows(0).Tag
        ModuloInizio.ArrayControlliRemoti_public(8).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, DittaSelezionata.SIDOrganizzazione, DittaSelezionata.SIDHardware)
    End Sub

    ''' <summary>
    ''' Menu item 10 maps to slot 9.
    ''' </summary>
    Private Sub MenuStripHardwareControlloRemotoConnessione10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione10.Click
        Dim DittaSelezionata As LanleRix.StoredProcedures.PuntatoreOggettoHardware

        DittaSelezionata = GrigliaDatiVB.SelectedRows(0).Tag
        ModuloInizio.ArrayControlliRemoti_public(9).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, DittaSelezionata.SIDOrganizzazione, DittaSelezionata.SIDHardware)
    End Sub

    ''' <summary>
    ''' Menu item 11 maps to slot 10.
    ''' </summary>
    Private Sub MenuStripHardwareControlloRemotoConnessione11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione11.Click
        Dim DittaSelezionata As LanleRix.StoredProcedures.PuntatoreOggettoHardware

        DittaSelezionata = GrigliaDatiVB.SelectedRows(0).Tag
        ModuloInizio.ArrayControlliRemoti_public(10).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, DittaSelezionata.SIDOrganizzazione, DittaSelezionata.SIDHardware)
    End Sub

    ''' <summary>
    ''' Menu item 12 maps to slot 11.
    ''' </summary>
    Private Sub MenuStripHardwareControlloRemotoConnessione12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione12.Click
        Dim DittaSelezionata As LanleRix.StoredProcedures.PuntatoreOggettoHardware

        DittaSelezionata = GrigliaDatiVB.SelectedRows(0).Tag
        ModuloInizio.ArrayControlliRemoti_public(11).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, DittaSelezionata.SIDOrganizzazione, DittaSelezionata.SIDHardware)
    End Sub

    ''' <summary>
    ''' Menu item 13 maps to slot 12.
    ''' </summary>
    Private Sub MenuStripHardwareControlloRemotoConnessione13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione13.Click
        Dim DittaSelezionata As LanleRix.StoredProcedures.PuntatoreOggettoHardware

        DittaSelezionata = GrigliaDatiVB.SelectedRows(0).Tag
        ModuloInizio.ArrayControlliRemoti_public(12).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, DittaSelezionata.SIDOrganizzazione, DittaSelezionata.SIDHardware)
    End Sub

    ''' <summary>
    ''' Menu item 14 maps to slot 13.
    ''' </summary>
    Private Sub MenuStripHardwareControlloRemotoConnessione14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione14.Click
        Dim DittaSelezionata As LanleRix.StoredProcedures.PuntatoreOggettoHardware

        DittaSelezionata = GrigliaDatiVB.SelectedRows(0).Tag
        ModuloInizio.ArrayControlliRemoti_public(13).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, DittaSelezionata.SIDOrganizzazione, DittaSelezionata.SIDHardware)
    End Sub

    ''' <summary>
    ''' Menu item 15 maps to slot 14, the highest index used here, so the shared array needs fifteen
    ''' entries for all custom items to work.
    ''' </summary>
    Private Sub MenuStripHardwareControlloRemotoConnessione15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareControlloRemotoConnessione15.Click
        Dim DittaSelezionata As LanleRix.StoredProcedures.PuntatoreOggettoHardware

        DittaSelezionata = GrigliaDatiVB.SelectedRows(0).Tag
        ModuloInizio.ArrayControlliRemoti_public(14).ConnettiHostPersonalizzato(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, DittaSelezionata.SIDOrganizzazione, DittaSelezionata.SIDHardware)
    End Sub

    ''' <summary>
    ''' Lists, across all locations of the selected item's organization, every hardware item whose
    ''' model is registered as an accessory of the selected item's model. The user can choose
    ''' whether items at the discard location are included.
    ''' </summary>
    Private Sub MenuStripHardwareTrovaAccessoriOvunque_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareTrovaAccessoriOvunque.Click

        Dim PuntatoreHardwareOggettoCorrente As LanleRix.StoredProcedures.PuntatoreOggettoHardware
        ' Set from the second prompt; it decides whether the discard-location filter is added to
        ' the WHERE clause.
        Dim IncludiAnchePostazioneScarico As Boolean = False
        Dim Connessione As SqlClient.SqlConnection
        Dim Command As SqlClient.SqlCommand
        Dim Dr As SqlClient.SqlDataReader
        Dim Errore As Boolean
        Dim DescErrore As String
        Dim Query_SQL As String
        ' NumeroRecord holds the count(*) query and RecordCount the row query. The two share
        ' TableJoin and WhereCondition, so the count always describes the same row set the list
        ' loads.
        Dim NumeroRecord As String = ""
        Dim RecordCount As String = ""
        Dim TableJoin As String = ""
        Dim WhereCondition As String = ""
        Dim OrderBy As String = ""
        Dim TitoloForm As String = ""
        Dim StringaOggettoCorrente As String
        Dim SIDTipoHardwareAccessorio As Guid
        Dim SIDProduttoreHardwareAccessorio As Guid
        Dim SIDModelloHardwareAccessorio As Guid
        ' Used only to build the connection string for the lookup of the item's model.
        Dim SPCorrente As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        ' Nothing runs unless the user confirms the slow query; answering No leaves the form
        ' untouched.
        If MsgBox(My.Resources.Resources.Questa_è_una_lista_che_può_richiedere_molto_tempo_per_essere_elaborata_Vuoi_procedere, vbYesNo + vbQuestion, My.Resources.Resources.Attenzione) = vbYes Then
            ' Answering Yes keeps items at the discard location in the result; No adds an
            ' exclusion filter further down.
            If MsgBox(My.Resources.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, vbYesNo + vbQuestion, My.Resources.Resources.Attenzione) = vbYes Then
                IncludiAnchePostazioneScarico = True
            Else
                IncludiAnchePostazioneScarico = False
            End If

            ' The pointer is read after both prompts, so the selection current at that moment is
            ' used.
            PuntatoreHardwareOggettoCorrente = GrigliaDatiVB.SelectedRows(0).Tag

            'Carica le informazioni dell'oggetto corrente (per la generazione 
            'della stringa descrizione
            Icone_internal.GeneraStringaEstesaDescrizioneOggettoHardware(NomeServer_internal, NomeDataBase_internal, PuntatoreHardwareOggettoCorrente.SIDOrganizzazione, PuntatoreHardwareOggettoCorrente.SIDHardware)
            ' StringaHardwareCorrente is filled by the call just above, so the call must come
            ' first; the text becomes part of the new window's title.
            StringaOggettoCorrente = Icone_internal.StringaHardwareCorrente

            ' A separate connection is opened for the model lookup; the new list form receives
            ' only server and database names and connects on its own.
            Connessione = New SqlClient.SqlConnection(SPCorrente.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            ' An open failure is stored in Errore and DescErrore rather than thrown, and the
            ' message is shown by the final Else branch.
            Try
                Connessione.Open()
            Catch exception As Exception
                Errore = True
                DescErrore = exception.Message
            End Try
            If Not Errore Then
                Try
                ' Fetches the type, producer and model SIDs of the selected item; organization and
                ' hardware SID together identify the row.
                Query_SQL = "Select SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware"
                Query_SQL = Query_SQL & " from Hardware"
                Query_SQL = Query_SQL & " where SIDOrganizzazione = '" & PuntatoreHardwareOggettoCorrente.SIDOrganizzazione.ToString & "'"
                Query_SQL = Query_SQL & "   and SIDHardware = '" & PuntatoreHardwareOggettoCorrente.SIDHardware.ToString & "'"
                Command = New SqlClient.SqlCommand(Query_SQL, Connessione)
                ' A reader failure is caught and shown by the Else branch of the next If, and the
                ' Finally below still closes the connection.
                Try
                    Dr = Command.ExecuteReader
                Catch exception As Exception
                    Errore = True
                    DescErrore = exception.Message
                End Try
                If Not Errore Then
                    With Dr
                        ' When the item is missing, Errore is set and its own message is shown
                        ' here, so the generic error box further down is skipped.
                        If .HasRows Then
                            ' Only the first row is read, since the organization and hardware SID
                            ' pair is expected to identify one record.
                            .Read()
                            ' GetGuid throws on a NULL column; that exception is not caught here,
                            ' but the Finally below still closes the reader and the connection.
                            SIDTipoHardwareAccessorio = .GetGuid(0)
                            SIDProduttoreHardwareAccessorio = .GetGuid(1)
                            SIDModelloHardwareAccessorio = .GetGuid(2)
                        Else
                            Errore = True
                            MsgBox(My.Resources.Resources.L_oggetto_non_è_stato_trovato_nel_dataBase, vbCritical, My.Resources.Resources.Attenzione)
                        End If
                    End With
                    ' The reader is closed and cleared right after use, so the Finally does not
                    ' close it a second time and the connection is free for nothing else to
                    ' conflict with.
                    Dr.Close()
                    Dr = Nothing
                    ' Only reached with a valid model; every query below depends on the three SIDs
                    ' read above.
                    If Not Errore Then
                        ' Count query; it has no ORDER BY because it returns a single aggregate
                        ' value.
                        NumeroRecord = "Select count(*) as NumeroRecord"
                        NumeroRecord = NumeroRecord & " from ModelliHardwareAccessori"

                        ' Row query for the new list form; its column order is what that form's
                        ' loader receives.
                        RecordCount = "Select Hardware.SIDOrganizzazione, Organizzazioni.DescrizioneOrganizzazione,"
                        RecordCount = RecordCount & "   Postazioni.SIDArea, Postazioni.SIDSito,"
                        RecordCount = RecordCount & "   Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom,"
                        RecordCount = RecordCount & "   Hardware.SIDPostazione, Hardware.SIDHardware,"
                        RecordCount = RecordCount & "   Hardware.SIDTipoHardware, Hardware.SIDProduttoreHardware, Hardware.SIDModelloHardware,"
                        RecordCount = RecordCount & "   Hardware.EreditaProprietarioDaPostazione, Hardware.EreditaCentriCostoDaProprietario, SIDPostazioneProprietario,"
                        RecordCount = RecordCount & "   Hardware.SIDCentroCosto, Hardware.SIDCentroSubCosto, Hardware.SIDCentroSubSubCosto,"
                        RecordCount = RecordCount & "   Hardware.SIDContratto, Hardware.SIDPriorità, Hardware.SIDCopertura,"
                        RecordCount = RecordCount & "   Hardware.SIDFornitore, Hardware.SIDGruppoSupporto,"
                        RecordCount = RecordCount & "   Hardware.NumeroBolla, Hardware.DataBolla, Hardware.DataDecorrenzaGaranzia,"
                        RecordCount = RecordCount & "   Hardware.DurataGaranziaMesi, Hardware.DescrizioneHardware, "
                        RecordCount = RecordCount & "   Hardware.DataUltimoAggiornamentoAutomatico, "
                        RecordCount = RecordCount & "   Hardware.AttivaAggiornamentoAutomatico, Hardware.AttivaAssistenzaHardware,"
                        RecordCount = RecordCount & "   Hardware.NomeNetBIOS, Hardware.DataUltimaLogin, Hardware.LoginUtente,"
                        RecordCount = RecordCount & "   Hardware.NomeUtente, Hardware.DominioWorkgroup, Hardware.NomeSistemaOperativo,"
                        RecordCount = RecordCount & "   Hardware.VersioneSistemaOperativo, Hardware.ServicePackSistemaOperativo,"
                        RecordCount = RecordCount & "   Hardware.LinguaSistemaOperativo, Hardware.RAM, Hardware.TipoCPU,"
                        RecordCount = RecordCount & "   Hardware.NumeroCPU, Hardware.NumeroCore, Hardware.NumeroVCPU,"
                        RecordCount = RecordCount & "   Hardware.VelocitàCPU, Hardware.IndirizzoMAC, Hardware.IndirizzoIPv4, IndirizzoIpv6,"
                        RecordCount = RecordCount & "   Hardware.Matricola, Hardware.SerialNumber,"
                        RecordCount = RecordCount & "   Hardware.VersioneBIOS, Hardware.DataBIOS, Hardware.PasswordBIOS, Hardware.Note,"
                        ' suser_sname turns the stored operator SID into a login name; the column
                        ' has no alias.
                        RecordCount = RecordCount & "   suser_sname(Hardware.SIDOperatoreModifica), Hardware.DataModifica,"
                        ' The warranty expiry is computed per row by the database function and
                        ' returned as DataScadenzaGaranzia.
                        RecordCount = RecordCount & "   dbo.FNWarrantyExpiration(Hardware.SIDOrganizzazione, Hardware.SIDHardware) as DataScadenzaGaranzia,"
                        RecordCount = RecordCount & "   Hardware.UUID, Hardware.MatricolaRilevata, Hardware.SerialNumberRilevato, Hardware.UUIDRilevato,"
                        RecordCount = RecordCount & "   suser_sname(Hardware.SIDOperatoreCreazione), Hardware.DataCreazione,"
                        RecordCount = RecordCount & "   Hardware.DescrizioneProduttoreRilevata, Hardware.DescrizioneModelloRilevata,"
                        RecordCount = RecordCount & "   Hardware.IMEI, Hardware.PUK, Hardware.MSISDN,"
                        RecordCount = RecordCount & "   Hardware.SIDFlag1Hardware, Hardware.NoteFlag1Hardware,"
                        RecordCount = RecordCount & "   Hardware.SIDFlag2Hardware, Hardware.NoteFlag2Hardware,"
                        RecordCount = RecordCount & "   Hardware.SIDFlag3Hardware, Hardware.NoteFlag3Hardware"
                        RecordCount = RecordCount & " from ModelliHardwareAccessori"
                        ' The accessory columns of ModelliHardwareAccessori are matched to the
                        ' real type, producer and model of Hardware, so each returned Hardware row
                        ' is an instance of an accessory model. With a selected model (T, P, M),
                        ' every ModelliHardwareAccessori row keyed on (org, T, P, M) names one
                        ' accessory model, and each Hardware row of that model in the same
                        ' organization is returned.
                        TableJoin = " inner join Hardware"
                        TableJoin = TableJoin & "   on ModelliHardwareAccessori.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                        TableJoin = TableJoin & "   and ModelliHardwareAccessori.SIDTipoHardwareAccessorio = Hardware.SIDTipoHardware"
                        TableJoin = TableJoin & "   and ModelliHardwareAccessori.SIDProduttoreHardwareAccessorio = Hardware.SIDProduttoreHardware"
                        TableJoin = TableJoin & "   and ModelliHardwareAccessori.SIDModelloHardwareAccessorio = Hardware.SIDModelloHardware"
                        ' Inner joins drop any hardware whose organization or location row is
                        ' missing.
                        TableJoin = TableJoin & " inner join Organizzazioni"
                        TableJoin = TableJoin & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                        ' The location join supplies the area, site, building, floor and room
                        ' columns of the row query.
                        TableJoin = TableJoin & " inner join Postazioni"
                        TableJoin = TableJoin & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                        TableJoin = TableJoin & "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                        ' The filter uses the owning-model columns of ModelliHardwareAccessori,
                        ' while the join uses the accessory columns; swapping them would list the
                        ' items this model is an accessory of instead.
                        WhereCondition = " where ModelliHardwareAccessori.SIDOrganizzazione = '" & PuntatoreHardwareOggettoCorrente.SIDOrganizzazione.ToString & "'"
                        WhereCondition = WhereCondition & "   and ModelliHardwareAccessori.SIDTipoHardware = '" & SIDTipoHardwareAccessorio.ToString & "'"
                        WhereCondition = WhereCondition & "   and ModelliHardwareAccessori.SIDProduttoreHardware = '" & SIDProduttoreHardwareAccessorio.ToString & "'"
                        WhereCondition = WhereCondition & "   and ModelliHardwareAccessori.SIDModelloHardware = '" & SIDModelloHardwareAccessorio.ToString & "'"
                        ' Without this filter, items at the discard location are listed as well.
                        If Not IncludiAnchePostazioneScarico Then
                            ' Compares the location SID with GUID_POSTAZIONE_SCARICO_250, so only
                            ' items at that one location are dropped.
                            WhereCondition = WhereCondition & " and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        End If
                        ' The count query gets the same joins and filters as the row query, but no
                        ' ordering.
                        NumeroRecord = NumeroRecord & TableJoin & WhereCondition
                        ' Rows are sorted by organization description only, so the order within
                        ' one organization is left to the database.
                        OrderBy = " order by Organizzazioni.DescrizioneOrganizzazione"
                        RecordCount = RecordCount & TableJoin & WhereCondition & OrderBy
                        ' The title is the resource text followed by a space and the description
                        ' built earlier.
                        TitoloForm = My.Resources.Resources.Elenco_accessori_per & " " & StringaOggettoCorrente

                        ' A new instance of this same form shows the result, so its menus,
                        ' including this search, work on the accessory list too.
                        Dim FormElencoDitte As New FormElencoHardwareEreditato302
                        ' The new form becomes a child of the main MDI window rather than a
                        ' separate top-level window.
                        FormElencoDitte.MdiParent = FinestraMDIMain_global

                        With FormElencoDitte
                            ' ShowNoDialogConDati receives both queries, the shared progress bar
                            ' and the main window's Asset1. Rows are loaded only when it returns
                            ' True.
                            If .ShowNoDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, NumeroRecord, RecordCount, ProgressBarCaricamentoDati, TitoloForm, FinestraMDIMain_global.Asset1, False) Then
                                ' Loading runs asynchronously, so this handler returns while the
                                ' list is still filling.
                                FormElencoDitte.CaricaTabellaHardwareAsincrona()
                            End If
                        End With
                    End If
                Else
                    ' Shows the reader error stored above; the not-found case never reaches this
                    ' line.
                    MsgBox(DescErrore, vbCritical, My.Resources.Resources.Attenzione)
                End If
                Finally
                    ' Dr is Nothing when it was already closed above, so this line only acts when
                    ' the code left early with an open reader.
                    If Dr IsNot Nothing Then Dr.Close()
                    ' The connection is closed on every path once it has been opened, including
                    ' when an exception is thrown inside the block.
                    Connessione.Close()
                End Try
            Else
                ' Shows the failure from opening the connection; no query has run at this point.
                MsgBox(DescErrore, vbCritical, My.Resources.Resources.Attenzione)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same search as the handler above, but limited to locations with the Contenitore value the
    ''' user picks in a dialog. This handler asks no question about the discard location and adds no
    ''' filter for it.
    ''' </summary>
    Private Sub MenuStripHardwareTrovaAccessoriInPostazioniDiTipoSpecifico_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareTrovaAccessoriInPostazioniDiTipoSpecifico.Click

        Dim PuntatoreHardwareOggettoCorrente As LanleRix.StoredProcedures.PuntatoreOggettoHardware
        Dim Connessione As SqlClient.SqlConnection
        Dim Command As SqlClient.SqlCommand
        Dim Dr As SqlClient.SqlDataReader
        Dim Errore As Boolean
        Dim DescErrore As String
        Dim Query_SQL As String
        Dim NumeroRecord As String = ""
        Dim RecordCount As String = ""
        Dim TableJoin As String = ""
        Dim WhereCondition As String = ""
        Dim OrderBy As String = ""
        Dim TitoloForm As String = ""
        Dim StringaOggettoCorrente As String
        Dim SIDTipoHardwareAccessorio As Guid
        Dim SIDProduttoreHardwareAccessorio As Guid
        Dim SIDModelloHardwareAccessorio As Guid
        ' Integer returned by the picker dialog; -1 means the user cancelled.
        Dim ContenitorePostazioniSelezionato As Integer
        ' Set only when the picker returns -1. When set, no query is built and no form opens, but
        ' the connection is still closed by the Finally.
        Dim OperazioneAnnullata As Boolean = False
        Dim SPCorrente As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        ' The same slow-list confirmation as the other search; declining does nothing.
        If MsgBox(My.Resources.Resources.Questa_è_una_lista_che_può_richiedere_molto_tempo_per_essere_elaborata_Vuoi_procedere, vbYesNo + vbQuestion, My.Resources.Resources.Attenzione) = vbYes Then
            ' The pointer is taken after confirmation, as in the other search.
            PuntatoreHardwareOggettoCorrente = GrigliaDatiVB.SelectedRows(0).Tag

            'Carica le informazioni dell'oggetto corrente (per la generazione 
            'della stringa descrizione
            Icone_internal.GeneraStringaEstesaDescrizioneOggettoHardware(NomeServer_internal, NomeDataBase_internal, PuntatoreHardwareOggettoCorrente.SIDOrganizzazione, PuntatoreHardwareOggettoCorrente.SIDHardware)
            ' The description must be generated first, since StringaHardwareCorrente is read right
            ' after the call.
            StringaOggettoCorrente = Icone_internal.StringaHardwareCorrente

            ' The connection is used only to look up the model; the picker dialog opens later,
            ' while the connection is still open.
            Connessione = New SqlClient.SqlConnection(SPCorrente.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                Connessione.Open()
            Catch exception As Exception
                Errore = True
                DescErrore = exception.Message
            End Try
            ' Errors are gathered in Errore and DescErrore and shown in the Else branches, as in
            ' the other search.
            If Not Errore Then
                Try
                Query_SQL = "Select SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware"
                Query_SQL = Query_SQL & " from Hardware"
                Query_SQL = Query_SQL & " where SIDOrganizzazione = '" & PuntatoreHardwareOggettoCorrente.SIDOrganizzazione.ToString & "'"
                Query_SQL = Query_SQL & "   and SIDHardware = '" & PuntatoreHardwareOggettoCorrente.SIDHardware.ToString & "'"
                Command = New SqlClient.SqlCommand(Query_SQL, Connessione)
                Try
                    ' A failure here is caught and shown by the Else branch below.
                    Dr = Command.ExecuteReader
                Catch exception As Exception
                    Errore = True
                    DescErrore = exception.Message
                End Try
                ' Runs only when the reader was obtained; a missing row shows its own message and
                ' skips the rest.
                If Not Errore Then
                    With Dr
                        If .HasRows Then
                            .Read()
                            SIDTipoHardwareAccessorio = .GetGuid(0)
                            SIDProduttoreHardwareAccessorio = .GetGuid(1)
                            SIDModelloHardwareAccessorio = .GetGuid(2)
                        Else
                            Errore = True
                            MsgBox(My.Resources.Resources.L_oggetto_non_è_stato_trovato_nel_dataBase, vbCritical, My.Resources.Resources.Attenzione)
                        End If
                    End With
                    ' Closing and clearing the reader before the modal dialog means the reader is
                    ' no longer open while the user chooses.
                    Dr.Close()
                    Dr = Nothing
                    If Not Errore Then
                        ' The picker is modal, so the query is built only after the user has
                        ' chosen or cancelled.
                        Dim FormSceltaCronTab As New LanleRix.Struttura.FormScegliTipoPostazione301
                        ' ShowDialogConDati returns the chosen Contenitore value, or -1 when
                        ' cancelled.
                        ContenitorePostazioniSelezionato = FormSceltaCronTab.ShowDialogConDati()
                        ' Only -1 counts as a cancel; any other integer, including 0, is used as a
                        ' filter value.
                        If ContenitorePostazioniSelezionato = -1 Then
                            OperazioneAnnullata = True
                        End If
                        ' The whole query and form creation is skipped on cancel.
                        If Not OperazioneAnnullata Then
                            NumeroRecord = "Select count(*) as NumeroRecord"
                            NumeroRecord = NumeroRecord & " from ModelliHardwareAccessori"

                            RecordCount = "Select Hardware.SIDOrganizzazione, Organizzazioni.DescrizioneOrganizzazione,"
                            RecordCount = RecordCount & " Postazioni.SIDArea, Postazioni.SIDSito,"
                            RecordCount = RecordCount & " Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom,"
                            RecordCount = RecordCount & " Hardware.SIDPostazione, Hardware.SIDHardware,"
                            RecordCount = RecordCount & " Hardware.SIDTipoHardware, Hardware.SIDProduttoreHardware, Hardware.SIDModelloHardware,"
                            RecordCount = RecordCount & " Hardware.EreditaProprietarioDaPostazione, Hardware.EreditaCentriCostoDaProprietario, SIDPostazioneProprietario,"
                            RecordCount = RecordCount & " Hardware.SIDCentroCosto, Hardware.SIDCentroSubCosto, Hardware.SIDCentroSubSubCosto,"
                            RecordCount = RecordCount & " Hardware.SIDContratto, Hardware.SIDPriorità, Hardware.SIDCopertura,"
                            RecordCount = RecordCount & " Hardware.SIDFornitore, Hardware.SIDGruppoSupporto,"
                            RecordCount = RecordCount & " Hardware.NumeroBolla, Hardware.DataBolla, Hardware.DataDecorrenzaGaranzia,"
                            RecordCount = RecordCount & " Hardware.DurataGaranziaMesi, Hardware.DescrizioneHardware, "
                            RecordCount = RecordCount & " Hardware.DataUltimoAggiornamentoAutomatico, "
                            RecordCount = RecordCount & " Hardware.AttivaAggiornamentoAutomatico, Hardware.AttivaAssistenzaHardware,"
                            RecordCount = RecordCount & " Hardware.NomeNetBIOS, Hardware.DataUltimaLogin, Hardware.LoginUtente,"
                            RecordCount = RecordCount & " Hardware.NomeUtente, Hardware.DominioWorkgroup, Hardware.NomeSistemaOperativo,"
                            RecordCount = RecordCount & " Hardware.VersioneSistemaOperativo, Hardware.ServicePackSistemaOperativo,"
                            RecordCount = RecordCount & " Hardware.LinguaSistemaOperativo, Hardware.RAM, Hardware.TipoCPU,"
                            RecordCount = RecordCount & " Hardware.NumeroCPU, Hardware.NumeroCore, Hardware.NumeroVCPU,"
                            RecordCount = RecordCount & " Hardware.VelocitàCPU, Hardware.IndirizzoMAC, Hardware.IndirizzoIPv4, IndirizzoIpv6,"
                            RecordCount = RecordCount & " Hardware.Matricola, Hardware.SerialNumber,"
                            RecordCount = RecordCount & " Hardware.VersioneBIOS, Hardware.DataBIOS, Hardware.PasswordBIOS, Hardware.Note,"
                            RecordCount = RecordCount & " suser_sname(Hardware.SIDOperatoreModifica), Hardware.DataModifica,"
                            RecordCount = RecordCount & " dbo.FNWarrantyExpiration(Hardware.SIDOrganizzazione, Hardware.SIDHardware) as DataScadenzaGaranzia,"
                            RecordCount = RecordCount & " Hardware.UUID, Hardware.MatricolaRilevata, Hardware.SerialNumberRilevato, Hardware.UUIDRilevato,"
                            RecordCount = RecordCount & " suser_sname(Hardware.SIDOperatoreCreazione), Hardware.DataCreazione,"
                            RecordCount = RecordCount & " Hardware.DescrizioneProduttoreRilevata, Hardware.DescrizioneModelloRilevata,"
                            RecordCount = RecordCount & " Hardware.IMEI, Hardware.PUK, Hardware.MSISDN,"
                            RecordCount = RecordCount & " Hardware.SIDFlag1Hardware, Hardware.NoteFlag1Hardware,"
                            RecordCount = RecordCount & " Hardware.SIDFlag2Hardware, Hardware.NoteFlag2Hardware,"
                            RecordCount = RecordCount & " Hardware.SIDFlag3Hardware, Hardware.NoteFlag3Hardware,"
                            ' Postazioni.Contenitore is appended as the last column, so this row
                            ' query has one column more than the one in the other search.
                            RecordCount = RecordCount & " Postazioni.Contenitore"
                            RecordCount = RecordCount & " from ModelliHardwareAccessori"
                            TableJoin = " inner join Hardware"
                            TableJoin = TableJoin & "   on ModelliHardwareAccessori.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                            TableJoin = TableJoin & "   and ModelliHardwareAccessori.SIDTipoHardwareAccessorio = Hardware.SIDTipoHardware"
                            TableJoin = TableJoin & "   and ModelliHardwareAccessori.SIDProduttoreHardwareAccessorio = Hardware.SIDProduttoreHardware"
                            TableJoin = TableJoin & "   and ModelliHardwareAccessori.SIDModelloHardwareAccessorio = Hardware.SIDModelloHardware"
                            TableJoin = TableJoin & " inner join Organizzazioni"
                            TableJoin = TableJoin & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            TableJoin = TableJoin & " inner join Postazioni"
                            TableJoin = TableJoin & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                            TableJoin = TableJoin & "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                            ' Same organization and owner-model filter as the other search, with
                            ' the same join on the accessory columns.
                            WhereCondition = " where ModelliHardwareAccessori.SIDOrganizzazione = '" & PuntatoreHardwareOggettoCorrente.SIDOrganizzazione.ToString & "'"
                            WhereCondition = WhereCondition & "   and ModelliHardwareAccessori.SIDTipoHardware = '" & SIDTipoHardwareAccessorio.ToString & "'"
                            WhereCondition = WhereCondition & "   and ModelliHardwareAccessori.SIDProduttoreHardware = '" & SIDProduttoreHardwareAccessorio.ToString & "'"
                            WhereCondition = WhereCondition & "   and ModelliHardwareAccessori.SIDModelloHardware = '" & SIDModelloHardwareAccessorio.ToString & "'"
                            ' The chosen integer is appended without quotes, so the value must be
                            ' numeric; for example, a choice of 3 gives " and
                            ' Postazioni.Contenitore = 3".
                            WhereCondition = WhereCondition & "   and Postazioni.Contenitore = " & ContenitorePostazioniSelezionato.ToString
                            ' The count query gets the same joins and filters, so it counts only
                            ' locations of the chosen kind.
                            NumeroRecord = NumeroRecord & TableJoin & WhereCondition
                            OrderBy = " order by Organizzazioni.DescrizioneOrganizzazione"
                            ' Ordering is applied to the row query only; the count query cannot
                            ' take an ORDER BY.
                            RecordCount = RecordCount & TableJoin & WhereCondition & OrderBy
                            TitoloForm = My.Resources.Resources.Elenco_accessori_per & " " & StringaOggettoCorrente

                            ' A new instance of this form opens as an MDI child, as in the other
                            ' search.
                            Dim FormElencoDitte As New FormElencoHardwareEreditato302
                            FormElencoDitte.MdiParent = FinestraMDIMain_global

                            With FormElencoDitte
                                ' Rows are loaded asynchronously only when ShowNoDialogConDati
                                ' returns True.
                                If .ShowNoDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, NumeroRecord, RecordCount, ProgressBarCaricamentoDati, TitoloForm, FinestraMDIMain_global.Asset1, False) Then
                                    FormElencoDitte.CaricaTabellaHardwareAsincrona()
                                End If
                            End With
                        End If
                    End If
                Else
                    ' Shows the reader error; a missing row has already shown its own message.
                    MsgBox(DescErrore, vbCritical, My.Resources.Resources.Attenzione)
                End If
                Finally
                    ' Closes the reader only when an early exit left it open; the connection is
                    ' always closed after it.
                    If Dr IsNot Nothing Then Dr.Close()
                    Connessione.Close()
                End Try
            Else
                ' Connection open failed; the stored message is shown and nothing else runs.
                MsgBox(DescErrore, vbCritical, My.Resources.Resources.Attenzione)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs when this form loads, including each new instance opened by the accessory searches.
    ''' </summary>
    Private Sub FormElencoHardwareEreditato302_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' GlobalizzaControlli is called before the form is first shown.
        GlobalizzaControlli()

    End Sub
End Class
