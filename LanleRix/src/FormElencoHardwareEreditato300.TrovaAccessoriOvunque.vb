' Adds the "find accessories anywhere" action to the inherited hardware list form, and sets the
' form's menu captions from resources. The action takes the selected hardware row and reads its
' type, maker and model from the Hardware table. It then builds a count query and a detail query
' that share one FROM/WHERE block. Together they return every hardware item in the same
' organization whose own type, maker and model are listed as an accessory of that model. Both
' queries go to a new instance of this same form, which loads the rows asynchronously. On Load the
' form replaces its caption and menu texts with resource strings.
Imports LanleRix.StoredProcedures
Imports System.Data.SqlClient
Imports LanleRix.DataGridView, LanleRix.FunzioniComuni
Imports LanleRix.TipoGaranzia


Partial Public Class FormElencoHardwareEreditato300
    Inherits FormElencoHardwareEreditatoGenerico





    ''' <summary>
    ''' Runs only after two Yes/No prompts: the first confirms a possibly long query, and the second
    ''' decides whether discharged items are listed. Errors from opening the connection or from the
    ''' first query are kept in ErroreSql/ErroreSqlMessage and shown in a message box instead of
    ''' being thrown.
    ''' </summary>
    Private Sub MenuStripHardwareTrovaAccessoriOvunque_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripHardwareTrovaAccessoriOvunque.Click

        Dim PuntatoreOggettoHardware As PuntatoreOggettoHardware
        Dim IncludiBidoni As Boolean = False
        Dim ConnectionObject As SqlClient.SqlConnection
        Dim CommandObject As SqlClient.SqlCommand
        Dim ReaderObject As SqlClient.SqlDataReader
        ' ErroreSql starts False and is the single flag that gates each later step; once it is
        ' set, the remaining steps are skipped.
        Dim ErroreSql As Boolean, ErroreSqlMessage As String
        Dim StringaSqlSelect1 As String = ""
        Dim StringaSqlSelect2 As String = ""
        Dim StringaSqlSelect_From As String = ""
        Dim StringaSqlSelect_Where As String = ""
        Dim StringaSqlOrderBy As String
        Dim Titolo As String
        Dim StringaHardwareCorrente As String
        ' SP is used here only to build the connection string from the current server and database
        ' names.
        Dim SP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        ' Answering No ends the handler with no query and no connection.
        If MsgBox(My.Resources.Questa_è_una_lista_che_può_richiedere_molto_tempo_per_essere_elaborata_Vuoi_procedere, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then

            ''''''''''''''''''''''''''''''''''''''''''''''''''''
            ' Chiede se includere anche i bidoni nella ricerca
            ''''''''''''''''''''''''''''''''''''''''''''''''''''
            If MsgBox(My.Resources.Vuoi_includere_anche_gli_elementi_scaricati_nell_elenco, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                IncludiBidoni = True
            Else
                IncludiBidoni = False
            End If

            ''''''''''''''''''''''''''''''''''''
            ' Estrae informazioni dalla griglia
            ''''''''''''''''''''''''''''''''''''
            PuntatoreOggettoHardware = GrigliaDatiVB.SelectedRows(0).Tag

            ' The Tag of the first selected row carries the hardware pointer, so the action
            ' expects a row to be selected. Its organization and hardware IDs are copied into
            ' form-level fields that the queries below read.
            SIDOrganizzazione = PuntatoreOggettoHardware.SIDOrganizzazione
            SIDHardware = PuntatoreOggettoHardware.SIDHardware

            ' Builds a readable description of the selected item. It is read back on the next line
            ' and used only in the new window's title.
            Icone_internal.GeneraStringaEstesaDescrizioneOggettoHardware(NomeServer_internal,
                                                                         NomeDataBase_internal,
                                                                         SIDOrganizzazione,
                                                                         SIDHardware)
            StringaHardwareCorrente = Icone_internal.StringaHardwareCorrente


            ' This connection serves only the model lookup below; the new window receives the
            ' server and database names, not this connection.
            ConnectionObject = New SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                ConnectionObject.Open()
            Catch ex As Exception
                ErroreSql = True
                ErroreSqlMessage = ex.Message
            End Try

            If Not ErroreSql Then
                Try

                ' Looks up the selected item's type, maker and model by its organization and
                ' hardware IDs, with the GUIDs inserted as quoted text literals.
                StringaSqlSelect1 = "Select SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware"
                StringaSqlSelect1 &= " from Hardware"
                StringaSqlSelect1 &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                StringaSqlSelect1 &= "   and SIDHardware = '" & SIDHardware.ToString & "'"

                CommandObject = New SqlClient.SqlCommand(StringaSqlSelect1, ConnectionObject)

                Try
                    ReaderObject = CommandObject.ExecuteReader
                Catch ex As Exception
                    ErroreSql = True
                    ErroreSqlMessage = ex.Message
                End Try

                If Not ErroreSql Then

                    With ReaderObject
                        ' Only the first row is read, and GetGuid expects the three columns to
                        ' hold non-null uniqueidentifier values. With no rows, the flag is set and
                        ' a critical message is shown here. The error branch further down does not
                        ' repeat it, because that branch follows only a failed ExecuteReader.
                        If .HasRows Then
                            .Read()

                            SIDTipoHardware = .GetGuid(0)
                            SIDProduttoreHardware = .GetGuid(1)
                            SIDModelloHardware = .GetGuid(2)

                        Else
                            ' Nn trovo niente, e' veramente un casino
                            ' Da far vedere
                            ErroreSql = True

                            MsgBox(My.Resources.L_oggetto_non_è_stato_trovato_nel_dataBase, MsgBoxStyle.Critical, My.Resources.Attenzione)

                        End If

                        .Close()
                    End With

                    If Not ErroreSql Then
                        '''''''''''''''''''''''''''''''''''''''''
                        ' Compone la stringa sql
                        '''''''''''''''''''''''''''''''''''''''''
                        StringaSqlSelect1 = "Select count(*) as NumeroRecord"
                        StringaSqlSelect1 &= " from ModelliHardwareAccessori"

                        StringaSqlSelect2 = "Select Hardware.SIDOrganizzazione, Organizzazioni.DescrizioneOrganizzazione,"
                        StringaSqlSelect2 &= " Postazioni.SIDArea, Postazioni.SIDSito,"
                        StringaSqlSelect2 &= " Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom,"
                        StringaSqlSelect2 &= " Hardware.SIDPostazione, Hardware.SIDHardware,"
                        StringaSqlSelect2 &= " Hardware.SIDTipoHardware, Hardware.SIDProduttoreHardware, Hardware.SIDModelloHardware,"
                        StringaSqlSelect2 &= " Hardware.SIDCentroCosto, Hardware.SIDCentroSubCosto, Hardware.SIDCentroSubSubCosto,"
                        StringaSqlSelect2 &= " Hardware.SIDContratto, Hardware.SIDPriorità, Hardware.SIDCopertura,"
                        StringaSqlSelect2 &= " Hardware.SIDFornitore, Hardware.SIDGruppoSupporto,"
                        StringaSqlSelect2 &= " Hardware.NumeroBolla, Hardware.DataBolla, Hardware.DataDecorrenzaGaranzia,"
                        StringaSqlSelect2 &= " Hardware.DurataGaranziaMesi, Hardware.DescrizioneHardware, "
                        StringaSqlSelect2 &= " Hardware.DataUltimoAggiornamentoAutomatico, "
                        StringaSqlSelect2 &= " Hardware.AttivaAggiornamentoAutomatico, Hardware.AttivaAssistenzaHardware,"
                        StringaSqlSelect2 &= " Hardware.NomeNetBIOS, Hardware.DataUltimaLogin, Hardware.LoginUtente,"
                        StringaSqlSelect2 &= " Hardware.NomeUtente, Hardware.DominioWorkgroup, Hardware.NomeSistemaOperativo,"
                        StringaSqlSelect2 &= " Hardware.VersioneSistemaOperativo, Hardware.ServicePackSistemaOperativo,"
                        StringaSqlSelect2 &= " Hardware.LinguaSistemaOperativo, Hardware.RAM, Hardware.TipoCPU,"
                        StringaSqlSelect2 &= " Hardware.NumeroCPU, Hardware.VelocitàCPU, Hardware.IndirizzoMAC, Hardware.IndirizzoIPv4, IndirizzoIpv6,"
                        StringaSqlSelect2 &= " Hardware.Matricola, Hardware.SerialNumber,"
                        StringaSqlSelect2 &= " Hardware.VersioneBIOS, Hardware.DataBIOS, Hardware.PasswordBIOS, Hardware.Note,"
                        StringaSqlSelect2 &= " suser_sname(Hardware.SIDOperatoreModifica), Hardware.DataModifica,"
                        ' Warranty expiry is computed per row by the database function
                        ' FNWarrantyExpiration from the organization and hardware IDs. The two
                        ' suser_sname calls turn the stored operator SIDs into login names.
                        StringaSqlSelect2 &= " dbo.FNWarrantyExpiration(Hardware.SIDOrganizzazione, Hardware.SIDHardware) as DataScadenzaGaranzia,"
                        StringaSqlSelect2 &= " Hardware.UUID, Hardware.MatricolaRilevata, Hardware.SerialNumberRilevato, Hardware.UUIDRilevato,"
                        StringaSqlSelect2 &= " suser_sname(Hardware.SIDOperatoreCreazione), Hardware.DataCreazione,"
                        StringaSqlSelect2 &= " Hardware.DescrizioneProduttoreRilevata, Hardware.DescrizioneModelloRilevata"
                        StringaSqlSelect2 &= " from ModelliHardwareAccessori"

                        ' The join reads ModelliHardwareAccessori from the accessory side: a
                        ' Hardware row qualifies when its type, maker and model equal the
                        ' accessory columns. The WHERE clause pins the main-model columns to the
                        ' selected item. Example: if model M is linked to accessory models A and
                        ' B, the list holds every item of model A or B in the organization, at any
                        ' workstation. The inner join to Postazioni leaves out items with no
                        ' matching workstation row.
                        StringaSqlSelect_From = " inner join Hardware"
                        StringaSqlSelect_From &= "   on ModelliHardwareAccessori.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                        StringaSqlSelect_From &= "   and ModelliHardwareAccessori.SIDTipoHardwareAccessorio = Hardware.SIDTipoHardware"
                        StringaSqlSelect_From &= "   and ModelliHardwareAccessori.SIDProduttoreHardwareAccessorio = Hardware.SIDProduttoreHardware"
                        StringaSqlSelect_From &= "   and ModelliHardwareAccessori.SIDModelloHardwareAccessorio = Hardware.SIDModelloHardware"
                        StringaSqlSelect_From &= " inner join Organizzazioni"
                        StringaSqlSelect_From &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                        StringaSqlSelect_From &= " inner join Postazioni"
                        StringaSqlSelect_From &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                        StringaSqlSelect_From &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                        StringaSqlSelect_Where = " where ModelliHardwareAccessori.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        StringaSqlSelect_Where &= "   and ModelliHardwareAccessori.SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                        StringaSqlSelect_Where &= "   and ModelliHardwareAccessori.SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                        StringaSqlSelect_Where &= "   and ModelliHardwareAccessori.SIDModelloHardware = '" & SIDModelloHardware.ToString & "'"


                        ' When the user declined to include discharged items, hardware whose
                        ' workstation is GUID_POSTAZIONE_SCARICO_250 is left out. With Yes, no
                        ' workstation filter is added.
                        If Not IncludiBidoni Then
                            StringaSqlSelect_Where &= " and Hardware.SIDPostazione <> '" & ModuloInizio.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        End If

                        StringaSqlSelect1 &= StringaSqlSelect_From & StringaSqlSelect_Where

                        ' Only the detail query gets the ordering. The count query has no ORDER
                        ' BY, which SQL Server would reject there because the sorted column is
                        ' neither grouped nor aggregated.
                        StringaSqlOrderBy = " order by Organizzazioni.DescrizioneOrganizzazione"

                        StringaSqlSelect2 &= StringaSqlSelect_From & StringaSqlSelect_Where & StringaSqlOrderBy

                        Titolo = My.Resources.Elenco_accessori_per & " " & StringaHardwareCorrente

                        '''''''''''''''''''''''''''''''''''''''
                        ' Visualizza il DataSet
                        '''''''''''''''''''''''''''''''''''''''
                        With New FormElencoHardwareEreditato300
                            ' A new instance of this same form shows the result as a child of the
                            ' main MDI window, and the current list stays open.
                            ' ShowNoDialogConDati receives both queries, the shared progress bar
                            ' and the title; only when it returns True are the rows loaded
                            ' asynchronously.
                            .MdiParent = ModuloInizio.FinestraMDIMain_global
                            If .ShowNoDialogConDati(NomeServer_internal,
                                                    NomeDataBase_internal,
                                                    ConnectionTimeOut_internal,
                                                    VersioneDataBase_internal,
                                                    StringaSqlSelect1, StringaSqlSelect2,
                                                    ProgressBarCaricamentoDati, Titolo,
                                                    FinestraMDIMain_global.Asset1, False) Then

                                .CaricaTabellaHardwareAsincrona()
                            End If
                        End With
                    End If

                Else
                    ' Reached only when ExecuteReader failed; shows the database error text.
                    MsgBox(ErroreSqlMessage, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If

                Finally
                    ' Runs on every path once the connection has opened, so the reader and the
                    ' connection are closed even if building the queries or opening the new form
                    ' raises an exception.
                    If ReaderObject IsNot Nothing Then ReaderObject.Close()
                    ConnectionObject.Close()
                End Try
            Else
                ' Reached when the connection could not be opened.
                MsgBox(ErroreSqlMessage, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Captions are set at load time from resources, so the menus follow the resource language in
    ''' use.
    ''' </summary>
    Private Sub FormElencoHardwareEreditato300_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()
    End Sub


    ''' <summary>
    ''' Assigns each menu item its localized text. The three Salva_come entries share one resource,
    ''' and so do the two Invia_a entries, each with an ellipsis appended in code.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        Me.Text = My.Resources.Elenco_oggetti

        Me.MenuStripHardwareProprietà.Text = My.Resources.Proprietà
        Me.MenuStripHardwareTrova.Text = My.Resources.Trova
        Me.MenuStripHardwareTrovaAccessori.Text = My.Resources.Trova_accessori
        Me.MenuStripHardwareTrovaAccessoriInPostazioniDiTipoSpecifico.Text = My.Resources.In_postazioni_di_un_tipo_specifico
        Me.MenuStripHardwareTrovaAccessoriOvunque.Text = My.Resources.Ovunque
        Me.MenuStripHardwareControlloRemoto.Text = My.Resources.Controllo_remoto
        Me.MenuStripHardwareEsporta.Text = My.Resources.Esporta
        Me.MenuStripHardwareEsportaOggetto.Text = My.Resources.Oggetto
        Me.MenuStripHardwareEsportaOggettoSalva.Text = My.Resources.Salva_come & " ..."
        Me.MenuStripHardwareEsportaOggettoInviaA.Text = My.Resources.Invia_a & " ..."
        Me.MenuStripHardwareEsportaQuery.Text = My.Resources.Query
        Me.MenuStripHardwareEsportaQuerySalva.Text = My.Resources.Salva_come & " ..."
        Me.MenuStripHardwareEsportaQueryInviaA.Text = My.Resources.Invia_a & " ..."
        Me.MenuStripHardwareAggiorna.Text = My.Resources.Aggiorna
        Me.MenuStripHardwareColonne.Text = My.Resources.Colonne
        Me.MenuStripHardwareColonneGestisci.Text = My.Resources.Gestisci
        Me.MenuStripHardwareLayout.Text = My.Resources.Layout
        Me.MenuStripHardwareLayoutSalva.Text = My.Resources.Salva_come & " ..."
        Me.MenuStripHardwareLayoutApplica.Text = My.Resources.Applica_layout
        Me.MenuStripHardwareLayoutElimina.Text = My.Resources.Elimina_layout
        Me.MenuStripHardwareTrasferisci.Text = My.Resources.Sposta
        Me.MenuStripHardwareScarica.Text = My.Resources.Scarica
        Me.MenuStripHardwareListaTrasferimenti.Text = My.Resources.Lista_trasferimenti
        Me.MenuStripHardwareApriChiamata.Text = My.Resources.Apri_ticket
        MenuStripHardwareElimina.Text = My.Resources.Elimina
    End Sub

End Class
