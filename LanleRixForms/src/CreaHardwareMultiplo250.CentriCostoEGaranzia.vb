#Region "Imports"
Imports LanleRix.ImageControls
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware

#End Region

Partial Public Class CreaHardwareMultiplo250
    Inherits System.Windows.Forms.UserControl

#Region "Dichiarazioni"

    ' LogiXSP_internal
    ' Oggetto LanleRix Stored Procedure (LogiXSP)
    ' per l'inserimento o l'aggiornamento dei dati all'interno del
    ' DBMS

    ' Icone_internal
    ' Oggetto che contiene le icone generiche e di sistema

    ' StringaSQL
    ' Stringa contenente il comando SQL da eseguire

    ' SIDOrganizzazione
    ' SID dell'Organizzazione

    ' SIDGruppoSupporto
    ' SID del gruppo di supporto selezionato

#End Region

#Region "Gestione dei Centri di Costo"

    Private Sub ImageComboCentriCosto_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboCentriCosto.SelectedIndexChanged
        ' ImageComboCentriCosto_SelectedIndexChanged
        ' Variazione dello stato dell'immagine combo
        ' per la selezione del Centro di Costo
        ' Dichiarazione Variabili
        ' CnCentroCosto: Connessione ai dati del sistema
        ' CmCentroCosto: Comando SQL
        ' DRCentroCosto: Oggetto DataReader
        ' che ha il compito di ricevere i risultati restituiti dal DBMS
        Dim CnCentroCosto As SqlConnection
        Dim CmCentroCosto As SqlCommand
        Dim DRCentroCosto As SqlDataReader = Nothing
        Dim ErroreDB As Boolean, ErroreDR As Boolean
        Dim CentroSubCostoCorrente As Guid
        ' Se FinestraInCaricamento è uguale a False
        ' vai con le variabili
        ' altrimenti
        ' niente
        If FinestraInCaricamento = False Then
            ' Assegna a SIDCentroCosto il Centro di Costo selezionato nella combo
            ' Pulisci la combo per la selezione dei Centri Subalterni del Centro di Costo
            ' Pulisci la combo per la selezione del Centro Subalterno di secondo livello
            ' Abilita entrambe le combo
            SIDCentroCosto = ImageComboCentriCosto.SelectedItem.Tag
            ImageComboCentriSubCosto.Clear()
            ImageComboCentriSubSubCosto.Clear()
            ImageComboCentriSubCosto.Enabled = True
            ImageComboCentriSubSubCosto.Enabled = True
            ' Se il Centro di Costo selezionato è uguale al valore di sistema
            If SIDCentroCosto = ModuloFunzioni.GUID_SISTEMA Then
                ' Crea una Voce Combo per il Centro Subalterno del primo livello
                ' con il valore di sistema
                ' Imposta l'immagine associata alla voce Combo
                ' Imposta la descrizione associata alla voce Combo:
                ' Centro subalterno di primo livello non definito
                ' Assegna a VoceCentroSubCosto.Tag lo SID di sistema
                ' Inserisci la Voce Combo nell'Immagine Combo per la selezione
                ' dei Centri Subalterni del primo livello
                ' Seleziona l'unica Voce Combo che è stata creata
                ' Assegna a SIDCentroSubCosto lo SID del Centro Subalterno di primo livello
                Dim VoceCentroSubCosto As New ImageControlItem
                VoceCentroSubCosto.Image = Icone_internal.ImageListDinamica.Images.Item _
                    (Icone_internal.ImageListDinamica.Images.IndexOfKey _
                    (Icone_internal.IMMAGINE_CENTROSUBCOSTO))
                VoceCentroSubCosto.Text = My.Resources.Resources.Centro_di_costo_secondo_livello_non_definito
                VoceCentroSubCosto.Tag = ModuloFunzioni.GUID_SISTEMA
                ImageComboCentriSubCosto.AddItem(VoceCentroSubCosto)
                ' This is the only entry, so index 0 is the placeholder.
                ImageComboCentriSubCosto.SelectedIndex = 0
                SIDCentroSubCosto = ModuloFunzioni.GUID_SISTEMA
            Else
                ' Altrimenti, se il Centro di Costo non è quello di sistema
                ' Connettiti al DBMS
                CnCentroCosto = New _
                    SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, _
                                                        NomeDataBase_internal))
                ' Apri la connessione al DBMS
                ' Prepara la stringa contenente il comando SQL
                ' di lettura dei Centri Subalterni del Centro di Costo
                ' Esegui la stringa contenente il comando SQL
                Try
                    CnCentroCosto.Open()
                Catch ExConnessione As Exception
                    ' ExConnessione: Oggetto errore
                    ErroreDB = True
                    Dim Errore As String = ExConnessione.Message
                    MsgBox(Errore, vbOKOnly + vbExclamation, My.Resources.Resources.Attenzione)
                    SIDCentroSubCosto = ModuloFunzioni.GUID_NULLO
                    SIDCentroSubSubCosto = ModuloFunzioni.GUID_NULLO
                End Try
                If Not ErroreDB Then

                    ' StringaSQL is a shared field, and every lookup overwrites it before use.
                    StringaSQL = "Select SIDCentroSubCosto, DescrizioneCentroSubCosto"
                    StringaSQL &= " from CentriSubCosto"
                    StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
                    StringaSQL &= "   and SIDCentroCosto = @SIDCentroCosto"
                    StringaSQL &= " order by DescrizioneCentroSubCosto"

                    CmCentroCosto = New SqlCommand(StringaSQL, CnCentroCosto)
                    ' AddWithValue infers the SQL type from the Guid, so the values travel as
                    ' uniqueidentifier parameters and are never pasted into the text.
                    ' SIDOrganizzazione scopes the list to the current organisation.
                    CmCentroCosto.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    CmCentroCosto.Parameters.AddWithValue("@SIDCentroCosto", SIDCentroCosto)

                    Try
                        DRCentroCosto = CmCentroCosto.ExecuteReader
                    Catch ExEsecuzione As Exception
                        ' ExEsecuzione: Oggetto errore
                        ErroreDR = True
                        Dim Errore As String = ExEsecuzione.Message
                    End Try
                    If Not ErroreDR Then
                        ' Lettura dei Centri Subalterni
                        ' Se il DBMS ha ritornato dei dati
                        ' Estrai un record
                        ' Assegna alla variabile di lavoro CentroSubCostoCorrente
                        ' lo SID del Centro Subalterno di primo livello
                        ' Assegna alla variabile di lavoro VoceCentroSubCosto
                        ' l'immagine associata al Centro Subalterno del primo livello
                        ' la descrizione associata al Centro Subalterno
                        ' Inserisci la Voce Combo nell'Immagine Combo per la selezione
                        ' dei Centri Subalterni del primo livello
                        ' Seguito il ciclo di inserimento
                        ' Seleziona la prima Voce Combo
                        ' Assegna a SIDCentroSubCosto il valore della prima Voce Combo
                        With DRCentroCosto
                            ' No sub centres for this cost centre: the lower combos are disabled
                            ' and both lower SIDs become GUID_NULLO. GUID_NULLO means "none
                            ' exist", which keeps it apart from GUID_SISTEMA, the undefined
                            ' placeholder of the system centre.
                            If .HasRows Then
                                Do While .Read
                                    CentroSubCostoCorrente = .GetGuid(0)
                                    ' Trim removes padding from the stored description, so the
                                    ' combo shows the bare text.
                                    DescrizioneCentroSubCosto = Trim(.GetString(1))
                                    Dim VoceCentroSubCosto As New ImageControlItem
                                    VoceCentroSubCosto.Image = Icone_internal.ImageListDinamica.Images.Item _
                                       (Icone_internal.ImageListDinamica.Images.IndexOfKey _
                                       (Icone_internal.IMMAGINE_CENTROSUBCOSTO))
                                    VoceCentroSubCosto.Text = DescrizioneCentroSubCosto
                                    VoceCentroSubCosto.Tag = CentroSubCostoCorrente
                                    ImageComboCentriSubCosto.AddItem(VoceCentroSubCosto)
                                    ' Every pass reselects index 0. The query is ordered by
                                    ' description, so after the loop the alphabetically first sub
                                    ' centre is the default, and the next line reads its Tag.
                                    ImageComboCentriSubCosto.SelectedIndex = 0
                                Loop
                                SIDCentroSubCosto = ImageComboCentriSubCosto.SelectedItem.Tag
                            Else
                                ImageComboCentriSubCosto.Enabled = False
                                ImageComboCentriSubSubCosto.Enabled = False
                                SIDCentroSubCosto = ModuloFunzioni.GUID_NULLO
                                SIDCentroSubSubCosto = ModuloFunzioni.GUID_NULLO

                            End If
                            ' The reader is closed before the connection, which is closed once the
                            ' branch that opened it ends.
                            .Close()
                        End With
                    Else
                        ' Reached only when the query fails to execute. The three SIDs go back to
                        ' the values held when the panel was loaded, the original cost centre is
                        ' reselected, and a single access-denied entry stands in for the first
                        ' level. Its Tag carries the restored SID, so the selection and
                        ' SIDCentroSubCosto still agree.
                        SIDCentroCosto = SIDCentroCostoIniziale
                        SIDCentroSubCosto = SIDCentroSubCostoIniziale
                        SIDCentroSubSubCosto = SIDCentroSubSubCostoIniziale
                        ' The flag is raised while the cost centre is reselected, so this handler
                        ' does not run again for the programmatic change and does not query once
                        ' more; it is lowered once the access-denied entry has been selected.
                        FinestraInCaricamento = True
                        ' Tags are Object, so they are compared as Guid strings. If no entry
                        ' matches, the selection is left as it is; if several match, the last one
                        ' wins.
                        For Indice As Integer = 0 To ImageComboCentriCosto.Items.Count - 1
                            If ImageComboCentriCosto.Items.Item(Indice).Tag.ToString = _
                                SIDCentroCosto.ToString Then
                                ImageComboCentriCosto.SelectedIndex = Indice
                            End If
                        Next
                        Dim Voce As New ImageControlItem
                        Voce.Image = Icone_internal.ImageListDinamica.Images.Item _
                            (Icone_internal.ImageListDinamica.Images.IndexOfKey _
                            (Icone_internal.IMMAGINE_CENTROSUBCOSTO_VIETATO))
                        Voce.Text = My.Resources.Resources.ACCESSO_NEGATO
                        Voce.Tag = SIDCentroSubCosto
                        ImageComboCentriSubCosto.AddItem(Voce)
                        ImageComboCentriSubCosto.SelectedIndex = 0
                        FinestraInCaricamento = False
                        ' After a denial both upper combos are disabled, so the user cannot pick
                        ' again and start another query that would be refused.
                        ImageComboCentriCosto.Enabled = False
                        ImageComboCentriSubCosto.Enabled = False
                    End If
                    ' Chiudi la connessione al DBMS
                    CnCentroCosto.Close()
                End If
            End If
            ' Molto bene
        End If
        ' E buonanotte al secchio
    End Sub

    Private Sub ImageComboCentriSubCosto_Load(sender As Object, e As EventArgs) Handles ImageComboCentriSubCosto.Load

    End Sub

    Private Sub ImageComboCentriSubCosto_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboCentriSubCosto.SelectedIndexChanged
        ' ImageComboCentriSubCosto_SelectedIndexChanged
        ' Variazione dello stato dell'immagine combo
        ' per la selezione del Centro Subalterno del primo livello
        ' Dichiarazione Variabili
        ' CnCentroCosto: Connessione ai dati del sistema
        ' CmCentroCosto: Comando SQL
        ' DRCentroCosto: Oggetto DataReader
        ' che ha il compito di ricevere i risultati restituiti dal DBMS

        Dim CnCentroCosto As SqlConnection
        Dim CmCentroCosto As SqlCommand
        Dim DRCentroCosto As SqlDataReader = Nothing
        Dim ErroreDB As Boolean, ErroreDR As Boolean
        Dim CentroSubSubCostoCorrente As Guid
        ' Se FinestraInCaricamento è uguale a False
        ' vai con le variabili
        ' altrimenti
        ' niente
        If FinestraInCaricamento = False Then
            ' Assegna a SIDCentroCosto il Centro di Costo selezionato
            ' Assegna a SIDCentroSubCosto il Centro Subalterno selezionato
            SIDCentroCosto = ImageComboCentriCosto.SelectedItem.Tag
            ' Both upper combos must have a selected item here, because both Tags are read before
            ' anything is checked.
            SIDCentroSubCosto = ImageComboCentriSubCosto.SelectedItem.Tag
            ' Pulisci e abilita la combo per la selezione del Centro Subalterno di secondo livello
            ImageComboCentriSubSubCosto.Clear()
            ImageComboCentriSubSubCosto.Enabled = True
            ' Se il Centro Subalterno di primo livello selezionato è quello di sistema
            If SIDCentroSubCosto = ModuloFunzioni.GUID_SISTEMA Then
                ' Crea una Voce Combo per il Centro Subalterno del secondo livello
                ' con il valore di sistema
                ' Imposta l'immagine associata alla voce Combo
                ' Imposta la descrizione associata alla voce Combo:
                ' Centro subalterno di secondo livello non definito
                ' Assegna a VoceCentroSubSubCosto.Tag lo SID di sistema
                ' Inserisci la Voce Combo nell'Immagine Combo per la selezione
                ' dei Centri Subalterni del secondo livello
                ' Seleziona l'unica Voce Combo che è stata creata
                ' Assegna a SIDCentroSubSubCosto lo SID del Centro Subalterno di secondo livello
                Dim VoceCentroSubSubCosto As New ImageControlItem
                VoceCentroSubSubCosto.Image = Icone_internal.ImageListDinamica.Images.Item _
                    (Icone_internal.ImageListDinamica.Images.IndexOfKey _
                    (Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO))
                VoceCentroSubSubCosto.Text = My.Resources.Resources.Centro_di_costo_terzo_livello_non_definito
                VoceCentroSubSubCosto.Tag = ModuloFunzioni.GUID_SISTEMA
                ImageComboCentriSubSubCosto.AddItem(VoceCentroSubSubCosto)
                ' This is the only entry, so index 0 is the placeholder.
                ImageComboCentriSubSubCosto.SelectedIndex = 0
                SIDCentroSubSubCosto = ModuloFunzioni.GUID_SISTEMA
            Else
                ' Altrimenti, se il Centro Subalterno del primo livello non è quello di sistema
                ' Connettiti al DBMS
                CnCentroCosto = New _
                    SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, _
                                                        NomeDataBase_internal))
                ' Apri la connessione al DBMS
                ' Prepara la stringa contenente il comando SQL
                ' di lettura dei Centri Subalterni di secondo livello
                ' Esegui la stringa contenente il comando SQL
                Try
                    CnCentroCosto.Open()
                Catch ExConnessione As Exception
                    ' ExConnessione: Oggetto errore
                    ErroreDB = True
                    Dim Errore As String = ExConnessione.Message
                    MsgBox(Errore, vbOKOnly + vbExclamation, My.Resources.Resources.Attenzione)
                    SIDCentroSubSubCosto = ModuloFunzioni.GUID_NULLO
                End Try
                If Not ErroreDB Then

                    StringaSQL = "Select SIDCentroSubSubCosto, DescrizioneCentroSubSubCosto"
                    StringaSQL &= " from CentriSubSubCosto"
                    StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
                    StringaSQL &= "   and SIDCentroCosto = @SIDCentroCosto"
                    StringaSQL &= "   and SIDCentroSubCosto = @SIDCentroSubCosto"
                    StringaSQL &= " order by DescrizioneCentroSubSubCosto"

                    CmCentroCosto = New SqlCommand(StringaSQL, CnCentroCosto)
                    CmCentroCosto.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    CmCentroCosto.Parameters.AddWithValue("@SIDCentroCosto", SIDCentroCosto)
                    CmCentroCosto.Parameters.AddWithValue("@SIDCentroSubCosto", SIDCentroSubCosto)

                    Try
                        DRCentroCosto = CmCentroCosto.ExecuteReader
                    Catch ExEsecuzione As Exception
                        ' ExEsecuzione: Oggetto errore
                        ErroreDR = True
                        Dim Errore As String = ExEsecuzione.Message
                    End Try

                    If Not ErroreDR Then
                        ' Lettura dei Centri di secondo livello
                        ' Se il DBMS ha ritornato dei dati
                        ' Estrai un record
                        ' Assegna alla variabile di lavoro CentroSubSubCostoCorrente
                        ' lo SID del Centro Subalterno di secondo livello
                        ' Assegna alla variabile di lavoro VoceCentroSubSubCosto
                        ' l'immagine associata al Centro Subalterno di secondo livello
                        ' la descrizione associata al Centro Subalterno di secondo livello
                        ' Inserisci la Voce Combo nell'Immagine Combo per la selezione
                        ' dei Centri Subalterni del secondo livello
                        ' Seguito il ciclo di inserimento
                        ' Seleziona la prima Voce Combo
                        ' Assegna a SIDCentroSubSubCosto il valore della prima Voce Combo
                        With DRCentroCosto
                            If .HasRows Then
                                Do While .Read
                                    CentroSubSubCostoCorrente = .GetGuid(0)
                                    DescrizioneCentroSubSubCosto = Trim(.GetString(1))
                                    Dim VoceCentroSubSubCosto As New ImageControlItem
                                    VoceCentroSubSubCosto.Image = Icone_internal.ImageListDinamica.Images.Item _
                                       (Icone_internal.ImageListDinamica.Images.IndexOfKey _
                                       (Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO))
                                    VoceCentroSubSubCosto.Text = DescrizioneCentroSubSubCosto
                                    VoceCentroSubSubCosto.Tag = CentroSubSubCostoCorrente
                                    ImageComboCentriSubSubCosto.AddItem(VoceCentroSubSubCosto)
                                    ImageComboCentriSubSubCosto.SelectedIndex = 0
                                Loop
                                SIDCentroSubSubCosto = ImageComboCentriSubSubCosto.SelectedItem.Tag
                            Else
                                ' No second-level centres exist: the combo is disabled and
                                ' GUID_NULLO marks the absence.
                                ImageComboCentriSubSubCosto.Enabled = False
                                SIDCentroSubSubCosto = ModuloFunzioni.GUID_NULLO
                            End If
                            .Close()
                        End With
                    Else
                        ' Same recovery as the first level, but here both lower combos get an
                        ' access-denied entry and all three combos are disabled.
                        SIDCentroCosto = SIDCentroCostoIniziale
                        SIDCentroSubCosto = SIDCentroSubCostoIniziale
                        SIDCentroSubSubCosto = SIDCentroSubSubCostoIniziale
                        FinestraInCaricamento = True
                        For Indice As Integer = 0 To ImageComboCentriCosto.Items.Count - 1
                            If ImageComboCentriCosto.Items.Item(Indice).Tag.ToString = SIDCentroCosto.ToString Then
                                ImageComboCentriCosto.SelectedIndex = Indice
                            End If
                        Next
                        ' The first level is cleared first, so the access-denied entry becomes its
                        ' only item and index 0 selects it.
                        ImageComboCentriSubCosto.Clear()
                        Dim Voce As New ImageControlItem
                        Voce.Image = Icone_internal.ImageListDinamica.Images.Item _
                            (Icone_internal.ImageListDinamica.Images.IndexOfKey _
                            (Icone_internal.IMMAGINE_CENTROSUBCOSTO_VIETATO))
                        Voce.Text = My.Resources.Resources.ACCESSO_NEGATO
                        Voce.Tag = SIDCentroSubCosto
                        ImageComboCentriSubCosto.AddItem(Voce)
                        ImageComboCentriSubCosto.SelectedIndex = 0
                        Voce = New ImageControlItem
                        Voce.Image = Icone_internal.ImageListDinamica.Images.Item _
                            (Icone_internal.ImageListDinamica.Images.IndexOfKey _
                            (Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO_VIETATO))
                        Voce.Text = My.Resources.Resources.ACCESSO_NEGATO
                        Voce.Tag = SIDCentroSubSubCosto
                        ImageComboCentriSubSubCosto.AddItem(Voce)
                        ImageComboCentriSubSubCosto.SelectedIndex = 0
                        FinestraInCaricamento = False
                        ImageComboCentriCosto.Enabled = False
                        ImageComboCentriSubCosto.Enabled = False
                        ImageComboCentriSubSubCosto.Enabled = False
                    End If
                    ' Chiudi la connessione al DBMS
                    CnCentroCosto.Close()
                End If
            End If
            ' Molto bene
        End If
        ' E buonanotte al secchio
    End Sub

#End Region

    Private Sub ImageComboModelliHardware_Load(sender As Object, e As EventArgs) Handles ImageComboModelliHardware.Load

    End Sub

    Private Sub ImageComboModelliHardware_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboModelliHardware.SelectedIndexChanged
        With ElencoDocumentiModelloHardware
            ' The document list reloads on every selection change, even during loading; only the
            ' update of SIDModelloHardware is guarded. Type, producer and model combos must all
            ' have a selected item.
            .CaricaDocumentiModelloHardware _
                (NomeServer_internal, _
                NomeDataBase_internal, _
                ConnectionTimeOut_internal, _
                SIDOrganizzazione, _
                ImageComboTipiHardware.SelectedItem.Tag, _
                ImageComboProduttoriHardware.SelectedItem.Tag, _
                ImageComboModelliHardware.SelectedItem.Tag)
        End With
        ' While loading, the public field keeps the value set by the caller.
        If FinestraInCaricamento = False Then
            SIDModelloHardware = ImageComboModelliHardware.SelectedItem.Tag
        End If
    End Sub

    Private Sub ImageComboGruppiSupporto_Load(sender As Object, e As EventArgs) Handles ImageComboGruppiSupporto.Load

    End Sub

    Private Sub ImageComboGruppiSupporto_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboGruppiSupporto.SelectedIndexChanged
        ' ImageComboGruppiSupporto_SelectedIndexChanged
        ' La variazione del gruppo di supporto deve far evolvere la variabile di lavoro
        ' SIDGruppoSupporto associata con il SID del Gruppo di Supporto selezionato nella
        ' combo box
        ' Se la finestra del form non è in fase di caricamento
        ' Assegna a SIDGruppoSupporto il gruppo di supporto selezionato
        ' Altrimenti
        ' niente

        If FinestraInCaricamento = False Then
            ' While loading, SIDGruppoSupporto keeps the value set by the caller.
            SIDGruppoSupporto = ImageComboGruppiSupporto.SelectedItem.Tag
        End If
    End Sub

    Private Sub CalendarioPersonalizzatoDataDecorrenzaGaranzia_Load(sender As Object, e As EventArgs) Handles CalendarioPersonalizzatoDataDecorrenzaGaranzia.Load

    End Sub

    Private Sub CalendarioPersonalizzatoDataDecorrenzaGaranzia_ValueChanged _
        (ByVal sender As System.Object, _
         ByVal e As System.EventArgs) _
         Handles CalendarioPersonalizzatoDataDecorrenzaGaranzia.ValueChanged
        ' CalendarioPersonalizzatoDataDecorrenzaGaranzia_ValueChanged
        ' La variazione della data deve far evolvere la variabile di lavoro
        ' DataDecorrenzaGaranzia associata con la data selezionata nel
        ' calendario personalizzato
        '
        ' Assegna a DataDecorrenzaGaranzia il contenuto della proprietà
        ' CalendarioPersonalizzatoDataDecorrenzaGaranzia.Valore
        ' Aggiorna l'etichetta che mostra la scadenza della garanzia
        ' tramite MostraScadenzaGaranzia, che riceve tre parametri:
        ' 1) DurataMesi: Durata in mesi della garanzia
        ' 2) DataDecorrenza: Data di inizio della garanzia
        ' 3) SwMostraDataFutura: Stabilisce se avvisare l'utente nel caso in cui
        '    la data di inizio garanzia sia futura rispetto alla data odierna
        If FinestraInCaricamento = False Then
            ' The field follows the calendar before the label is refreshed, so the label and
            ' DataDecorrenzaGaranzia agree.
            DataDecorrenzaGaranzia = CalendarioPersonalizzatoDataDecorrenzaGaranzia.Valore
            MostraScadenzaGaranzia(DurataGaranziaMesi, _
                                                  DataDecorrenzaGaranzia, _
                                                  True)
        End If
        ' Buonanotte al secchio
    End Sub

    Public Sub MostraScadenzaGaranzia(ByVal DurataMesi As Integer, _
                                      ByVal DataDecorrenza As Date, _
                                      ByVal SwMostraDataFutura As Boolean)
        ' MostraScadenzaGaranzia
        '
        ' Dichiarazione Parametri di Ingresso
        ' DurataMesi: Variabile di lavoro
        ' Contiene la durata in mesi della garanzia
        ' DataDecorrenza: Variabile di lavoro
        ' contiene la data di inizio della garanzia
        ' SwMostraDataFutura: Variabile booleana di controllo
        ' Stabilisce se mostrare un messaggio di avviso se la data di inizio
        ' della garanzia è posteriore alla data odierna
        '
        ' Dichiarazione variabile di lavoro
        ' TotaleMesi: Variabile di lavoro del tipo DateTime
        ' contenente la data di scadenza della garanzia
        '
        ' DATA_DUMMY: Data fittizia nel caso in cui non sia
        ' definito l'inizio della garanzia
        '
        ' Se la data di scadenza della garanzia è posteriore alla data di oggi
        ' allora la garanzia risulta non scaduta. Colora l'etichetta
        ' di colore rosso e scrivi sul contenuto dell'etichetta la data di scadenza
        '
        ' Altrimenti la garanzia è scaduta.
        ' Se la durata della garanzia è maggiore di zero scrivi sull'etichetta
        ' la data di scadenza della garanzia, altrimenti "Garanzia non presente"

        If DataDecorrenza <> ModuloFunzioni.DATA_DUMMY Then
            ' The future-date warning is only advisory. The expiry is still computed and shown
            ' after the message box closes.
            If SwMostraDataFutura = True And _
            DataDecorrenza > Date.Today Then
                ' Genera un messaggio di errore sulla data commessa
                MsgBox(My.Resources.Resources.La_data_inserita_come_inizio_garanzia_è_una_data_futura, _
                       vbOKOnly + vbExclamation, _
                       My.Resources.Resources.Attenzione)
            End If
            ' Calcolo della data di scadenza della garanzia
            Dim TotaleMesi As Date = DateAdd(DateInterval.Month, DurataMesi, DataDecorrenza)
            ' The comparison is strict, so an expiry equal to today counts as expired. Red marks
            ' hardware still under warranty. With zero months and a future start, the expiry
            ' equals the start, so it also shows in red.
            If TotaleMesi > Date.Today Then
                LabelGaranzia.Text = My.Resources.Resources.Hardware_in_garanzia_fino_a _
                    + " " + Format(TotaleMesi, FormatoDataLunga_internal)
                LabelGaranzia.ForeColor = Color.Red
            Else
                ' With a duration of zero months a past start reads as "not present", not as
                ' expired on the start date.
                If DurataMesi > 0 Then
                    LabelGaranzia.Text = My.Resources.Resources.Garanzia_scaduta_il & " " & _
                        Format(TotaleMesi, FormatoDataLunga_internal)
                Else
                    LabelGaranzia.Text = My.Resources.Resources.Garanzia_non_presente
                End If
                LabelGaranzia.ForeColor = Color.Black
            End If
        Else
            LabelGaranzia.Text = My.Resources.Resources.Garanzia_non_presente
            LabelGaranzia.ForeColor = Color.Black
        End If
    End Sub

    Private Sub CalendarioPersonalizzatoDataBIOS_Load(sender As Object, e As EventArgs) Handles CalendarioPersonalizzatoDataBIOS.Load

    End Sub

    Private Sub CalendarioPersonalizzatoDataBIOS_ValueChanged _
        (ByVal sender As System.Object, _
         ByVal e As System.EventArgs) _
         Handles CalendarioPersonalizzatoDataBIOS.ValueChanged
        ' CalendarioPersonalizzatoDataBIOS_ValueChanged
        ' La variazione della data deve far evolvere la variabile di lavoro
        ' DataBIOS associata con la data selezionata nel
        ' calendario personalizzato
        ' Se la finestra del form non è in fase di caricamento
        ' Assegna a DataBIOS il valore della data
        ' Altrimenti
        ' niente
        If FinestraInCaricamento = False Then
            ' Only the public field changes; the warranty label does not depend on this date.
            DataBIOS = CalendarioPersonalizzatoDataBIOS.Valore
        End If
    End Sub

    Private Sub CalendarioPersonalizzatoDataBolla_Load(sender As Object, e As EventArgs) Handles CalendarioPersonalizzatoDataBolla.Load

    End Sub

    Private Sub CalendarioPersonalizzatoDataBolla_ValueChanged _
      (ByVal sender As System.Object, _
       ByVal e As System.EventArgs) _
       Handles CalendarioPersonalizzatoDataBolla.ValueChanged
        ' CalendarioPersonalizzatoDataBolla_ValueChanged
        ' La variazione della data deve far evolvere la variabile di lavoro
        ' DataBolla associata con la data selezionata nel
        ' calendario personalizzato
        ' Se la finestra del form non è in fase di caricamento
        ' Assegna a DataBolla il valore della data
        ' Altrimenti
        ' niente
        If FinestraInCaricamento = False Then
            ' Only the public field changes; the warranty label does not depend on this date.
            DataBolla = CalendarioPersonalizzatoDataBolla.Valore
        End If
    End Sub

End Class
