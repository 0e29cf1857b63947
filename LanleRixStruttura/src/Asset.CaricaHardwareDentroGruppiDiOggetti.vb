' Loads the hardware belonging to one object-group node of the navigation tree and shows it as
' child nodes. It first removes placeholder nodes of type caricatore, then opens a connection
' built from the server and database stored in the parent node's Tag. If a progress bar is set, a
' count query sets its range. A second query reads the hardware rows; each row either updates a
' child already holding the same SIDHardware or becomes a new child that inherits the parent's
' keys. The Finally block always closes the connection, hides the bar, ends the tree update and
' restores the cursor.
Imports LanleRix.StoredProcedures

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region "Dichiarazione delle variabili"
#End Region


#Region "Dichiarazione delle variabili delle properties"
#End Region


#Region "Dichiarazione delle procedure e funzioni"
    ''' <summary>
    ''' Expects NodoPadre.Tag to carry NomeServer, NomeDataBase, ConfigurazioneLanleRix,
    ''' VersioneDataBase and the four group keys SIDOrganizzazione, SIDGruppoDiServizi,
    ''' SIDServizioEnterprise and SIDGruppoDiOggetti, all of which are read below and copied into
    ''' every child it creates.
    ''' </summary>
    Private Sub CaricaHardwareDentroGruppiDiOggetti(ByRef NodoPadre As TreeNode)
        ' Serves as a scratch reference: during pruning it holds the node being examined, later
        ' the node just added or updated, including the red access-denied node.
        Dim NuovoNodo As New TreeNode
        ' ---
        Dim NomeServerCorrente As String
        Dim NomeDataBaseCorrente As String
        Dim ConfigurazioneLanleRixCorrente As ConfigurazioneLanleRix
        Dim VersioneDataBaseCorrente As Version
        ' ---
        Dim PosizioneCorrente As Long
        Dim PosizioneUltimo As Long
        Dim PosizioneInternaCorrente As Long
        ' ---
        Dim SwNodoTrovato As Boolean
        ' ---
        Dim NodoCaricatorePrecedente As TreeNode
        ' ---
        Dim ConnessioneIstanza As SqlClient.SqlConnection
        Dim ComandoSQL As SqlClient.SqlCommand
        Dim SQL As String
        Dim DataReader As SqlClient.SqlDataReader
        Dim EsisteErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        ' ---
        Dim SIDOrganizzazione As System.Guid
        Dim SIDPostazione As System.Guid
        Dim SIDHardware As System.Guid
        Dim DescrizioneStruttura As String
        Dim SIDTipoHardware As System.Guid
        Dim IndiceIconaDinamicaHardware As Integer
        ' ---
        Dim NumeroRecord As Long
        ' True only when a progress bar is set; it decides whether the count query runs, whether
        ' Value is advanced and whether the bar is hidden in Finally.
        Dim SwGestionePrgressBar As Boolean
        ' Used only to build the connection string from the server and database names.
        Dim ComponentiDati As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        ' The node is marked as opened before any database work, so the flag is set even when the
        ' connection later fails.
        NodoPadre.Tag.NodoAperto = True
        ' ---
        RaiseEvent MostraCursoreClessidra()
        ' ---
        Albero.BeginUpdate()
        ' BeginUpdate is called before this Try, so the EndUpdate in Finally always pairs with it.
        Try
        ' ---
        NomeServerCorrente = NodoPadre.Tag.NomeServer
        NomeDataBaseCorrente = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRixCorrente = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBaseCorrente = NodoPadre.Tag.VersioneDataBase
        ' ---
        If NodoPadre.FirstNode Is Nothing = False Then
            ' --- Eseguo questo ciclo solo se esiste il primo nodo figlio
            NodoCaricatorePrecedente = NodoPadre.FirstNode
            ' ---
            PosizioneUltimo = NodoPadre.LastNode.Index
            ' ---
            For PosizioneCorrente = NodoPadre.FirstNode.Index To PosizioneUltimo
                ' The next sibling is captured before Remove, because a removed node no longer
                ' links to its siblings. Example with children [caricatore, A, B]: step 0 saves A
                ' and then removes the placeholder; step 1 saves B; step 2 is the last index, so
                ' nothing is advanced.
                NuovoNodo = NodoCaricatorePrecedente
                ' ---
                If PosizioneCorrente <> PosizioneUltimo Then
                    ' --- Passo al prossimo nodo solo se non sono al limite, cosi' 
                    ' ---  da non andare ad aggiungere un nodo successivo (ultimo + 1)
                    NodoCaricatorePrecedente = NodoCaricatorePrecedente.NextNode
                End If
                ' ---
                If NuovoNodo.Tag.TipoNodo = TipoNodoAlberoStruttura.caricatore Then
                    ' Only placeholder nodes are removed; real hardware nodes stay and are matched
                    ' by SIDHardware in the read loop below.
                    NuovoNodo.Remove()
                End If
            Next
        End If
        ' ---
        ' --- Apro connessione al database
        ConnessioneIstanza = New SqlClient.SqlConnection(ComponentiDati.StringaConnessione(NomeServerCorrente, NomeDataBaseCorrente))
        ' --- Gestione degli errori
        Try
            ' A failure is recorded rather than thrown, so control reaches the message box in the
            ' Else branch at the end and then the Finally block.
            ConnessioneIstanza.Open()
        Catch ex As Exception
            EsisteErrore = True
            MessaggioErrore = ex.Message
        End Try
        ' ---
        If Not EsisteErrore Then
            ' --- Apertura connessione eseguita con successo

            ' --- Imposto la variabile di gestione della progress bar cosi' da
            ' ---  recuperare il numero di hardware nella query seguente
            If Not ProgressBarCaricamentoDati_internal Is Nothing Then
                ' The count query runs only when a progress bar is present; without one, the
                ' hardware query is the only round trip.
                SwGestionePrgressBar = True
                ProgressBarCaricamentoDati_internal.Visible = True
                ' ---
                SQL = "Select count(*) as NumeroRecord"
                ' The count covers the link table alone, without the joins the main query may add,
                ' so it can be higher than the number of rows actually read.
                SQL = SQL & " from SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                SQL = SQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                SQL = SQL & "   and SIDGruppoDiServizi = @SIDGruppoDiServizi"
                SQL = SQL & "   and SIDServizioEnterprise = @SIDServizioEnterprise"
                SQL = SQL & "   and SIDGruppoDiOggetti = @SIDGruppoDiOggetti"
                ' ---
                ComandoSQL = New SqlClient.SqlCommand(SQL, ConnessioneIstanza)
                ' The GUID keys are sent as strings and compared against the link table's key
                ' columns; the same four parameters are repeated for the main query.
                ComandoSQL.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                ComandoSQL.Parameters.AddWithValue("@SIDGruppoDiServizi", NodoPadre.Tag.SIDGruppoDiServizi.ToString)
                ComandoSQL.Parameters.AddWithValue("@SIDServizioEnterprise", NodoPadre.Tag.SIDServizioEnterprise.ToString)
                ComandoSQL.Parameters.AddWithValue("@SIDGruppoDiOggetti", NodoPadre.Tag.SIDGruppoDiOggetti.ToString)
                Try
                    ' If this fails, EsisteErrore stays True, a red access-denied node is added
                    ' below, and the hardware query is skipped.
                    DataReader = ComandoSQL.ExecuteReader
                Catch ex As Exception
                    EsisteErrore = True
                    MessaggioErrore = ex.Message
                End Try
                ' ---
                If Not EsisteErrore Then

                    With DataReader
                        If .HasRows Then
                            .Read()
                            ' count(*) returns an int, so GetInt32 reads it; the value becomes the
                            ' bar's Maximum.
                            NumeroRecord = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord
                        Else
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        ' The reader must be closed before the same connection runs the next
                        ' command.
                        .Close()
                    End With
                Else
                    NuovoNodo = NodoPadre.Nodes.Add(My.Resources.Resources.ACCESSO_NEGATO)
                    NuovoNodo.ForeColor = Color.Red
                    ' The access-denied node is tagged as caricatore, so the pruning loop at the
                    ' top removes it the next time this method runs for the same parent.
                    NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.caricatore)
                    NuovoNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                    NuovoNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                End If
            Else
                SwGestionePrgressBar = False
                EsisteErrore = False
            End If
            ' ---
            If Not EsisteErrore Then
                ' ---
                If SwGestionePrgressBar Then
                    ' --- Inizializzo il contatore qualora venisse visualizzata
                    ' ---  la barra di caricamento dei dati
                    PosizioneCorrente = 0
                    ' ---
                    ProgressBarCaricamentoDati_internal.Value = PosizioneCorrente
                End If
                ' ---
                SQL = "select Hardware.SIDOrganizzazione, Hardware.SIDPostazione,"
                SQL = SQL & "   Hardware.SIDHardware, Hardware.SIDTipoHardware,"
                SQL = SQL & "   Hardware.DescrizioneHardware, Hardware.NomeNetBIOS"
                ' --- Eseguo ulteriori operazioni solo se e' impostata la variabile che 
                ' ---  permette di ordinare l'albero di navigazione per 
                ' ---  Tipo Hardware, Produttore e Modello
                If SwOrdinaHardwarePerTipoProduttoreModello Then
                    ' These columns exist only for the ORDER BY used when sorting by type,
                    ' producer and model; the row loop never reads them.
                    SQL = SQL & "   ,TipiHardware.DescrizioneTipoHardware,"
                    SQL = SQL & "   ProduttoriHardware.DescrizioneProduttore,"
                    SQL = SQL & "   ModelliHardware.DescrizioneModello"
                End If
                ' ---
                SQL = SQL & " from SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                SQL = SQL & " inner join Hardware"
                SQL = SQL & "   on SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                SQL = SQL & "   and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware = Hardware.SIDHardware"
                ' --- Eseguo ulteriori operazioni solo se e' impostata la variabile che 
                ' ---  permette di ordinare l'albero di navigazione per 
                ' ---  Tipo Hardware, Produttore e Modello
                If SwOrdinaHardwarePerTipoProduttoreModello Then
                    ' Because these are inner joins, hardware with no matching type, producer or
                    ' model row is left out when this sorting is on.
                    SQL = SQL & " inner join TipiHardware"
                    SQL = SQL & "   on Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware"
                    SQL = SQL & " inner join ProduttoriHardware"
                    SQL = SQL & "   on Hardware.SIDTipoHardware = ProduttoriHardware.SIDTipoHardware"
                    SQL = SQL & "   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware"
                    SQL = SQL & " inner join ModelliHardware"
                    SQL = SQL & "   on Hardware.SIDTipoHardware = ModelliHardware.SIDTipoHardware"
                    SQL = SQL & "   and Hardware.SIDProduttoreHardware = ModelliHardware.SIDProduttoreHardware"
                    SQL = SQL & "   and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware"
                End If
                ' ---
                SQL = SQL & " where SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione = @SIDOrganizzazione"
                SQL = SQL & "   and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiServizi = @SIDGruppoDiServizi"
                SQL = SQL & "   and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDServizioEnterprise = @SIDServizioEnterprise"
                SQL = SQL & "   and SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDGruppoDiOggetti = @SIDGruppoDiOggetti"
                ' --- Eseguo ulteriori operazioni solo se e' impostata la variabile che 
                ' ---  permette di ordinare l'albero di navigazione per 
                ' ---  Tipo Hardware, Produttore e Modello
                If SwOrdinaHardwarePerTipoProduttoreModello Then
                    ' This ordering determines the order in which new nodes are appended, since
                    ' Nodes.Add always adds at the end.
                    SQL = SQL & " order by TipiHardware.DescrizioneTipoHardware,"
                    SQL = SQL & "   ProduttoriHardware.DescrizioneProduttore,"
                    SQL = SQL & "   ModelliHardware.DescrizioneModello,"
                    SQL = SQL & "   Hardware.DescrizioneHardware, Hardware.NomeNetBiOS"
                Else
                    SQL = SQL & " order by Hardware.DescrizioneHardware, Hardware.NomeNetBiOS"
                End If
                ' ---
                ComandoSQL = New SqlClient.SqlCommand(SQL, ConnessioneIstanza)
                ComandoSQL.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                ComandoSQL.Parameters.AddWithValue("@SIDGruppoDiServizi", NodoPadre.Tag.SIDGruppoDiServizi.ToString)
                ComandoSQL.Parameters.AddWithValue("@SIDServizioEnterprise", NodoPadre.Tag.SIDServizioEnterprise.ToString)
                ComandoSQL.Parameters.AddWithValue("@SIDGruppoDiOggetti", NodoPadre.Tag.SIDGruppoDiOggetti.ToString)
                Try
                    DataReader = ComandoSQL.ExecuteReader
                Catch ex As Exception
                    EsisteErrore = True
                    MessaggioErrore = ex.Message
                End Try
                ' ---
                If Not EsisteErrore Then

                    With DataReader
                        If .HasRows Then
                            ' Each row yields one child node, either added or updated in place.
                            Do While .Read
                                ' --- Incremento la barra che segnala l'avanzamento solo se richiesta
                                If SwGestionePrgressBar Then
                                    PosizioneCorrente += 1
                                    ' The guard keeps Value within Maximum, because ProgressBar
                                    ' rejects a Value above Maximum. Example: with Maximum 3, a
                                    ' fourth row increments the counter to 4 but leaves Value at
                                    ' 3.
                                    If PosizioneCorrente <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = PosizioneCorrente
                                    End If
                                End If
                                ' ---
                                SIDOrganizzazione = .GetGuid(0)
                                SIDPostazione = .GetGuid(1)
                                SIDHardware = .GetGuid(2)
                                SIDTipoHardware = .GetGuid(3)
                                ' ---
                                Icone_internal.GeneraStringaEstesaDescrizioneOggettoHardware(NomeServerCorrente, NomeDataBaseCorrente, SIDOrganizzazione, SIDHardware)
                                DescrizioneStruttura = Icone_internal.StringaHardwareCorrente
                                ' ---
                                IndiceIconaDinamicaHardware = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServerCorrente, NomeDataBaseCorrente, SIDOrganizzazione, SIDTipoHardware)
                                ' ---
                                NodoCaricatorePrecedente = NodoPadre.FirstNode
                                SwNodoTrovato = False
                                ' ---
                                If NodoPadre.FirstNode Is Nothing Then
                                    ' With no children at all there is nothing to match against,
                                    ' so the row is added directly.
                                    NuovoNodo = NodoPadre.Nodes.Add(DescrizioneStruttura)
                                    NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.HardwarePerOrganizzazionePerGruppoDiServiziPerServizioEnterprisePerGruppoDiOggetti)
                                    ' ---
                                    NuovoNodo.Tag.NomeServer = NomeServerCorrente
                                    NuovoNodo.Tag.NomeDataBase = NomeDataBaseCorrente
                                    NuovoNodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRixCorrente
                                    NuovoNodo.Tag.VersioneDataBase = VersioneDataBaseCorrente
                                    ' ---
                                    NuovoNodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NuovoNodo.Tag.SIDGruppoDiServizi = NodoPadre.Tag.SIDGruppoDiServizi
                                    NuovoNodo.Tag.SIDServizioEnterprise = NodoPadre.Tag.SIDServizioEnterprise
                                    NuovoNodo.Tag.SIDGruppoDiOggetti = NodoPadre.Tag.SIDGruppoDiOggetti
                                    NuovoNodo.Tag.SIDPostazione = SIDPostazione
                                    NuovoNodo.Tag.SIDHardware = SIDHardware
                                    NuovoNodo.Tag.SIDTipoHardware = SIDTipoHardware
                                    ' ---
                                    NuovoNodo.ImageIndex = IndiceIconaDinamicaHardware
                                    NuovoNodo.SelectedImageIndex = IndiceIconaDinamicaHardware
                                Else
                                    ' --- Ciclo per trovare eventuali doppioni e 
                                    ' ---  tutelarmi da situazioni particolari.
                                    ' --- Se tutto va bene, per ogni gruppo di oggetti,
                                    ' ---  non troveremo nodi duplicati
                                    For PosizioneInternaCorrente = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        ' Compares the Tag's SIDHardware as a Guid with the row's
                                        ' key; any child that matches is refreshed in place
                                        ' instead of being duplicated.
                                        If CType(NodoCaricatorePrecedente.Tag.SIDHardware, System.Guid) = SIDHardware Then
                                            ' --- Trovato doppione... aggiorno il nodo esistente
                                            SwNodoTrovato = True
                                            ' ---
                                            NuovoNodo = NodoCaricatorePrecedente
                                            ' Only the text, type, hardware key and icons are
                                            ' refreshed; SIDPostazione and the connection details
                                            ' already stored on the node are left as they were.
                                            NuovoNodo.Text = DescrizioneStruttura
                                            ' ---
                                            NuovoNodo.Tag.SIDTipoHardware = SIDTipoHardware
                                            NuovoNodo.Tag.SIDHardware = SIDHardware
                                            ' ---
                                            NuovoNodo.ImageIndex = IndiceIconaDinamicaHardware
                                            NuovoNodo.SelectedImageIndex = IndiceIconaDinamicaHardware
                                        End If
                                        ' After the last child this becomes Nothing, but the For
                                        ' ends on the same step, so it is never dereferenced.
                                        NodoCaricatorePrecedente = NodoCaricatorePrecedente.NextNode
                                    Next
                                    ' A new node is added only when no existing child matched;
                                    ' this branch fills the same fields as the empty-parent
                                    ' branch.
                                    If SwNodoTrovato = False Then
                                        NuovoNodo = NodoPadre.Nodes.Add(DescrizioneStruttura)
                                        NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.HardwarePerOrganizzazionePerGruppoDiServiziPerServizioEnterprisePerGruppoDiOggetti)
                                        ' ---
                                        NuovoNodo.Tag.NomeServer = NomeServerCorrente
                                        NuovoNodo.Tag.NomeDataBase = NomeDataBaseCorrente
                                        NuovoNodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRixCorrente
                                        ' ---
                                        NuovoNodo.Tag.VersioneDataBase = VersioneDataBaseCorrente
                                        ' ---
                                        NuovoNodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        NuovoNodo.Tag.SIDGruppoDiServizi = NodoPadre.Tag.SIDGruppoDiServizi
                                        NuovoNodo.Tag.SIDServizioEnterprise = NodoPadre.Tag.SIDServizioEnterprise
                                        NuovoNodo.Tag.SIDGruppoDiOggetti = NodoPadre.Tag.SIDGruppoDiOggetti
                                        NuovoNodo.Tag.SIDPostazione = SIDPostazione
                                        NuovoNodo.Tag.SIDHardware = SIDHardware
                                        NuovoNodo.Tag.SIDTipoHardware = SIDTipoHardware
                                        ' ---
                                        NuovoNodo.ImageIndex = IndiceIconaDinamicaHardware
                                        NuovoNodo.SelectedImageIndex = IndiceIconaDinamicaHardware
                                    End If
                                End If
                            Loop
                        End If
                        ' The reader is closed whether or not it returned rows, before the
                        ' connection is closed in Finally.
                        .Close()
                    End With
                Else
                    ' Here the hardware query failed; the same caricatore-tagged red node is added
                    ' so the next load clears it.
                    NuovoNodo = NodoPadre.Nodes.Add(My.Resources.Resources.ACCESSO_NEGATO)
                    NuovoNodo.ForeColor = Color.Red
                    NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.caricatore)
                    NuovoNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                    NuovoNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                End If
            End If
        Else
            ' --- Errore apertura connessione al database
            MsgBox(My.Resources.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore,
                   MsgBoxStyle.OkOnly, My.Resources.Resources.Attenzione)
        End If
        Finally
        ' --- Chiudo la connessione al database
        If Not ConnessioneIstanza Is Nothing Then ConnessioneIstanza.Close()
        ' --- Se ho reso visibile il contatore in precedenza, qua svolgo il processo inverso
        If SwGestionePrgressBar Then
            ' The bar is hidden only if it was shown at the start, so a missing progress bar is
            ' never touched.
            ProgressBarCaricamentoDati_internal.Visible = False
        End If
        ' ---
        Albero.EndUpdate()
        ' ---
        RaiseEvent MostraCursoreDefault()
        End Try
    End Sub
#End Region


#Region "I miei eventi"
    ' --- Eventi globali
#End Region

End Class
