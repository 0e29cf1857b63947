Imports LanleRix.StoredProcedures
Imports DormeNix.Metadata


Public Class ControlloChiamataEreditatoWorkinfo350

#Region " "

    Public Overloads Sub CaricaDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal StatoChiamata As StatusChiamata)
        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)

        SIDOrganizzazione_inherited = SIDOrganizzazione
        SIDTipoChiamata_inherited = SIDTipoChiamata
        AnnoRiferimento_inherited = AnnoRiferimento
        NumeroChiamata_inherited = NumeroChiamata
        StatusChiamata_inherited = StatoChiamata

        ' Rendo automaticamente aggiornabile il controllo in modo tale che, ogni qualvolta 
        ' VERRA' RICHIAMATA LA PROCEDURA "RenderizzaControllo", che viene eseguita ad ogni 
        ' VisibleChanged, per questo controllo, verra' effettuato il caricamento automatico 
        ' dei dati su questo controllo e sui propri controlli eredi.
        SwControlloDaAggiornare_inherited = True

        ' Passes the _inherited values rather than the parameters, so it must stay after the
        ' assignments above or the list would load with the previous ticket's keys.
        ControlloElencoWorkInfo350.CaricaDati(NomeServer_inherited, NomeDatabase_inherited, _
                                                     ConnectionTimeOut_inherited, _
                                                     SIDOrganizzazione_inherited, _
                                                     SIDTipoChiamata_inherited, _
                                                     AnnoRiferimento_inherited, _
                                                     NumeroChiamata_inherited)

        ' Loads the list here only if the panel is already visible and initialized; otherwise the
        ' True flag above defers the load to the next render.
        RenderizzaControllo()

    End Sub

    Private Sub GlobalizzaControlli()
        LabelNoteLavorazione.Text = My.Resources.Note_di_lavorazione
    End Sub

    Private Sub ControlloChiamataEreditatoWorkinfo350_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()

        ' Replaces the designer's solid back colour at runtime.
        Me.LabelNoteLavorazione.BackColor = Color.Transparent

        'impostazione indice del TabOrder a tempo di caricamento
        Dim TabIndexTmp As Integer = 0

        ' Overrides the designer TabIndex values (50, 66, 70, 71) so tabbing goes list, add,
        ' remove, refresh, matching the buttons' top-to-bottom layout.
        ControlloElencoWorkInfo350.TabIndex = TabIndexTmp
        TabIndexTmp += 1
        ButtonAggiungiWorkinfoAChiamata.TabIndex = TabIndexTmp
        TabIndexTmp += 1
        ButtonRimuoviWorkinfoDaChiamata.TabIndex = TabIndexTmp
        TabIndexTmp += 1
        ButtonAggiornaElencoWorkinfo.TabIndex = TabIndexTmp

    End Sub

    Public Overrides Sub RenderizzaControllo()

        ' Quando il controllo diventa visibile, lo piazzo nello stato
        ' "Controllo in aggiornamento" per evitare che, visualizzando
        ' i dati, possano scatenarsi tutta una serie di agire automatici
        ' e inopportuni che possono scatenare successivi interventi indesiderati e inattesi.
        MyBase.RenderizzaControllo()

        If SwControlloVisibile_inherited = True Then
            ' Loading stays True around the reload so the base class can tell refresh-triggered
            ' changes from user edits; it is reset below.
            SwControlloInCaricamento_inherited = True

            ' Se il controllo non e' stato inizializzato...
            If SwControlloInizializzato_inherited = False Then
                LabelControlloNonInizializzato.Visible = True

            Else ' altrimenti, il controllo e' inizializzato...
                LabelControlloNonInizializzato.Visible = False

                ' e quando rendo il controllo visibile, 
                ' solo se il controllo deve essere aggiornato...
                If SwControlloDaAggiornare_inherited = True Then

                    ' ...carico o aggiorno tutti i dati contanuti sul controllo
                    If SwDebug_inherited Then MsgBox("Render! " & Me.Name)


                    ' Runs only while the update flag is set; clearing it afterwards means later
                    ' visibility changes skip the reload until CaricaDati sets it again.
                    ControlloElencoWorkInfo350.AggiornaListaWorkInfo()

                    ' (una volta caricati i dati, e' compito del programmatore disattivare
                    ' questo semaforo, reimpostandolo a False, altrimenti, al successivo caricamento
                    ' o rendering i dati verrebbero ricaricati.

                    SwControlloDaAggiornare_inherited = False
                End If
            End If

            SwControlloInCaricamento_inherited = False
        End If
    End Sub

    Private Sub ButtonAggiungiWorkinfoAChiamata_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAggiungiWorkinfoAChiamata.Click
        ControlloElencoWorkInfo350.AggiungiNotaLavorazioneAChiamata()
    End Sub

    Private Sub ButtonAggiornaElencoWorkinfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAggiornaElencoWorkinfo.Click
        ' Reloads unconditionally, ignoring the update flag.
        ControlloElencoWorkInfo350.AggiornaListaWorkInfo()
    End Sub

    Private Sub ButtonRimuoviWorkinfoDaChiamata_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRimuoviWorkinfoDaChiamata.Click
        ControlloElencoWorkInfo350.RimuoviNotaLavorazioneSelezionata()
    End Sub

#End Region

    Private Sub ControlloElencoWorkInfo350_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ControlloElencoWorkInfo350.Load

    End Sub

    Private Sub ControlloElencoWorkInfo350_MostraClessidra() Handles ControlloElencoWorkInfo350.MostraClessidra
        ' DoEvents dispatches queued messages before the host is signalled, so other handlers,
        ' including this panel's buttons, can run in between.
        System.Windows.Forms.Application.DoEvents()
        EseguiEventoClasseBaseMostraClessidra()
    End Sub

    Private Sub ControlloElencoWorkInfo350_NascondiClessidra() Handles ControlloElencoWorkInfo350.NascondiClessidra
        System.Windows.Forms.Application.DoEvents()
        EseguiEventoClasseBaseNascondiClessidra()
    End Sub

End Class
