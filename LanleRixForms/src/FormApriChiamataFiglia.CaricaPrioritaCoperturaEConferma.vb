' Fills the priority and coverage combo boxes for a chosen contract, sets up captions and tab
' order when the form loads, moves between wizard panels, and on confirmation creates the child
' call linked to its parent call. Each loader runs two queries on one connection. The first query
' adds and selects the rows whose key equals GUID_SISTEMA. The second adds the remaining rows
' sorted by description and selects the one matching the key passed in. Each item's Tag holds its
' key, and ButtonConferma_Click reads those Tags back into form-level fields before any warnings
' are checked.
Imports LanleRix.ImageControls
Imports LanleRix.Registry.ChiaviRegistro
Imports DormeNix.RemoteMethods
Imports BrariDex.MetodiRemoti
Imports LanleRix.ModuliStampa
Imports LanleRix.IconeHardware
Imports LanleRix.ModuliComuni.Enumerazioni

Partial Public Class FormApriChiamataFiglia
  Inherits Form

  ''' <summary>
  ''' Carica la lista delle possibili priorità nella combo box e seleziona quella specificata
  ''' </summary>
  Public Sub CaricaComboBoxTipiPriorità(ByVal SIDContrattoSelezionato As Guid, ByVal SIDPrioritàSelezionata As Guid)
    ' Contatore is never reset between the two queries, so it always equals the index of the item
    ' just appended. Setting SelectedIndex from it therefore picks the new item.
    Dim Contatore As Integer
    Dim Conn As SqlClient.SqlConnection
    Dim Comm As SqlClient.SqlCommand
    Dim Rec As SqlClient.SqlDataReader = Nothing
    Dim Errore As Boolean
    Dim StringaSql As String = ""
    Dim Icona As New Icone
    Dim Immagine As ImageControlItem
    Dim GuidTemp1 As Guid
    Dim MinutiFix As Int16
    Dim MinutiResponse As Int16

    ' Clearing first makes a repeated call replace the list instead of appending to it. If the
    ' connection then fails to open, the combo stays empty.
    ImageComboTipiPriorità.Clear()

    ' If Open throws, the message is shown and Errore becomes True, so neither query runs and
    ' nothing else in the method executes.
    Conn = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
    Try
      Conn.Open()
    Catch Ex As Exception
      Errore = True
      Dim DescErrore As String = Ex.Message
      System.Windows.Forms.MessageBox.Show(DescErrore)
    End Try
    If Errore = False Then
      ' This Try/Finally makes sure the reader and connection are closed on every path once Open
      ' has succeeded.
      Try

      ' Dapprima carico priorità consentite
      StringaSql = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiFix"
      StringaSql = StringaSql & " from ContrattiTipiPriorità"
      ' SIDOrganizzazione is a form-level field. Together with the contract, it limits both
      ' queries to the priorities defined for that organization and contract.
      StringaSql = StringaSql & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
      StringaSql = StringaSql & "   and SIDContratto = '" & SIDContrattoSelezionato.ToString & "'"
      ' This first pass fetches only the rows whose key is GUID_SISTEMA, which
      ' ButtonConferma_Click treats as an unspecified priority.
      StringaSql = StringaSql & "   and SIDPriorità = '" & GUID_SISTEMA.ToString & "'"
      Comm = New SqlClient.SqlCommand(StringaSql, Conn)
      Try
        ' A query failure sets Errore, and the message is not shown. Errore is never reset
        ' afterwards, so a failure here also sends the second pass to its Else branch even if the
        ' second query succeeds.
        Rec = Comm.ExecuteReader()
      Catch Ex As Exception
        Errore = True
        Dim DescErrore As String = Ex.Message
      End Try

      If Errore = False Then
        With Rec
          If .HasRows Then
            Do While .Read()
              GuidTemp1 = Rec.GetGuid(0)
              DescrizionePriorità = Trim(Rec.GetString(1))
              MinutiResponse = Rec.GetInt16(2)
              MinutiFix = Rec.GetInt16(3)

              ' Aggiunge l'immagine all'item e la priorità al tag
              Immagine = New ImageControlItem
              Immagine.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA)
              Immagine.Text = DescrizionePriorità
              Immagine.Tag = GuidTemp1
              ImageComboTipiPriorità.AddItem(Immagine)

              ' Each GUID_SISTEMA row is selected as soon as it is added, and its response and fix
              ' minutes go into the labels. If several such rows come back, the last one stays
              ' selected.
              ImageComboTipiPriorità.SelectedIndex = Contatore
              LabelMinutiFix1.Text = MinutiFix
              LabelMinutiResponse1.Text = MinutiResponse
              Contatore += 1
            Loop
          End If
          ' The reader must be closed before the second ExecuteReader on the same connection,
          ' because a SqlConnection without multiple active result sets allows only one open
          ' reader at a time.
          .Close()
        End With
      Else
        ' On a query failure the list is replaced by a single denied item with the forbidden icon.
        ' It is selected at index 0, so the combo still has a SelectedItem for the confirm
        ' handler.
        ImageComboTipiPriorità.Clear()
        Immagine = New ImageControlItem
        Immagine.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
        Immagine.Text = My.Resources.ACCESSO_NEGATO
        Immagine.Tag = GuidTemp1
        ImageComboTipiPriorità.AddItem(Immagine)
        ImageComboTipiPriorità.SelectedIndex = 0
      End If

      StringaSql = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiFix"
      StringaSql = StringaSql & " from ContrattiTipiPriorità"
      StringaSql = StringaSql & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
      StringaSql = StringaSql & "   and SIDContratto = '" & SIDContrattoSelezionato.ToString & "'"
      ' The second pass takes every other priority of the contract, sorted by description.
      StringaSql = StringaSql & "   and SIDPriorità <> '" & GUID_SISTEMA.ToString & "'"
      StringaSql = StringaSql & " order by DescrizionePriorità"
      Comm = New SqlClient.SqlCommand(StringaSql, Conn)
      Try
        Rec = Comm.ExecuteReader()
      Catch Ex As Exception
        Errore = True
        Dim DescErrore As String = Ex.Message
      End Try

      If Errore = False Then
        With Rec
          If .HasRows Then
            Do While .Read()
              GuidTemp1 = Rec.GetGuid(0)
              DescrizionePriorità = Trim(Rec.GetString(1))
              MinutiResponse = Rec.GetInt16(2)
              MinutiFix = Rec.GetInt16(3)

              ' Aggiunge l'immagine all'item e la priorità al tag
              Immagine = New ImageControlItem
              Immagine.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA)
              Immagine.Text = DescrizionePriorità
              Immagine.Tag = GuidTemp1
              ImageComboTipiPriorità.AddItem(Immagine)

              ' Only the row matching SIDPrioritàSelezionata is selected and shows its minutes.
              ' For example, with one GUID_SISTEMA row (index 0) and three further rows where the
              ' second matches, Contatore is 2 when the match is added, so index 2 is selected.
              ' With no match, the selection from the first pass remains.
              If GuidTemp1 = SIDPrioritàSelezionata Then
                ImageComboTipiPriorità.SelectedIndex = Contatore
                LabelMinutiResponse1.Text = MinutiResponse
                LabelMinutiFix1.Text = MinutiFix
              End If
              Contatore += 1
            Loop
          End If
          .Close()
        End With
      Else
        ImageComboTipiPriorità.Clear()
        Immagine = New ImageControlItem
        Immagine.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
        Immagine.Text = My.Resources.ACCESSO_NEGATO
        ' Here the denied item's Tag is the form field SIDPriorità, which ButtonConferma_Click
        ' fills from this combo's selected item.
        Immagine.Tag = SIDPriorità
        ImageComboTipiPriorità.AddItem(Immagine)
        ImageComboTipiPriorità.SelectedIndex = 0
      End If

      Finally
        ' Rec is Nothing only when no ExecuteReader succeeded. Closing an already closed
        ' SqlDataReader does nothing, so this is harmless after the closes inside the With blocks.
        If Rec IsNot Nothing Then Rec.Close()
        Conn.Close()
      End Try
    End If

  End Sub

  ''' <summary>
  ''' Carica la lista delle possibili coperture nella combo box e seleziona quella specificata
  ''' </summary>
  Public Sub CaricaComboBoxTipiCopertura(ByVal SIDContrattoSelezionato As Guid, ByVal SIDCoperturaSelezionata As Guid)
    ' This loader follows the same two-pass pattern as CaricaComboBoxTipiPriorità. Instead of
    ' filling minute labels, each time a coverage is selected it calls DisegnaGrafico with the
    ' organization, the contract and that coverage's key.
    Dim Contatore As Integer
    Dim Conn As SqlClient.SqlConnection
    Dim Comm As SqlClient.SqlCommand
    Dim Rec As SqlClient.SqlDataReader = Nothing
    Dim Errore As Boolean
    Dim StringaSql As String = ""
    Dim Icona As New Icone
    Dim Immagine As ImageControlItem
    Dim GuidTemp1 As Guid

    ' Clearing first makes a repeated call replace the list. The combo stays empty if the
    ' connection cannot be opened.
    ImageComboTipiCopertura.Clear()

    Conn = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
    Try
      Conn.Open()
    Catch Ex As Exception
      Errore = True
      Dim DescErrore As String = Ex.Message
      System.Windows.Forms.MessageBox.Show(DescErrore)
    End Try
    If Errore = False Then
      Try

      ' Dapprima carico tipi di copertura consentite
      StringaSql = "Select SIDCopertura, DescrizioneCopertura"
      StringaSql = StringaSql & " from ContrattiTipiCopertura"
      StringaSql = StringaSql & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
      StringaSql = StringaSql & "   and SIDContratto = '" & SIDContrattoSelezionato.ToString & "'"
      ' The first pass fetches only the coverage rows keyed by GUID_SISTEMA, which the confirm
      ' handler treats as an unspecified coverage.
      StringaSql = StringaSql & "   and SIDCopertura = '" & GUID_SISTEMA.ToString & "'"
      Comm = New SqlClient.SqlCommand(StringaSql, Conn)
      Try
        ' A failure sets Errore without resetting it later, so the second pass also falls into its
        ' denied-item branch.
        Rec = Comm.ExecuteReader()
      Catch Ex As Exception
        Errore = True
        Dim DescErrore As String = Ex.Message
      End Try

      If Errore = False Then
        With Rec
          If .HasRows Then
            Do While .Read()
              GuidTemp1 = Rec.GetGuid(0)
              DescrizioneCopertura = Trim(Rec.GetString(1))

              ' Aggiunge l'immagine all'item e la copertura al tag
              Immagine = New ImageControlItem
              Immagine.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA)
              Immagine.Text = DescrizioneCopertura
              Immagine.Tag = GuidTemp1
              ImageComboTipiCopertura.AddItem(Immagine)

              ' Each GUID_SISTEMA row is selected and drawn as it is added. With several rows,
              ' DisegnaGrafico runs once per row and the last one drawn stays.
              ImageComboTipiCopertura.SelectedIndex = Contatore
              DisegnaGrafico(SIDOrganizzazione, SIDContrattoSelezionato, GuidTemp1)
              Contatore += 1
            Loop
          End If
          ' Closing here frees the connection for the second reader.
          .Close()
        End With
      Else
        ' The denied item with the forbidden coverage icon becomes the only entry and is selected,
        ' so SelectedItem is not Nothing.
        ImageComboTipiCopertura.Clear()
        Immagine = New ImageControlItem
        Immagine.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
        Immagine.Text = My.Resources.ACCESSO_NEGATO
        Immagine.Tag = GuidTemp1
        ImageComboTipiCopertura.AddItem(Immagine)
        ImageComboTipiCopertura.SelectedIndex = 0
      End If

      StringaSql = "Select SIDCopertura, DescrizioneCopertura"
      StringaSql = StringaSql & " from ContrattiTipiCopertura"
      StringaSql = StringaSql & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
      StringaSql = StringaSql & "   and SIDContratto = '" & SIDContrattoSelezionato.ToString & "'"
      StringaSql = StringaSql & "   and SIDCopertura <> '" & GUID_SISTEMA.ToString & "'"
      StringaSql = StringaSql & " order by DescrizioneCopertura"
      Comm = New SqlClient.SqlCommand(StringaSql, Conn)
      Try
        Rec = Comm.ExecuteReader()
      Catch Ex As Exception
        Errore = True
        Dim DescErrore As String = Ex.Message
      End Try

      If Errore = False Then
        With Rec
          If .HasRows Then
            Do While .Read()
              GuidTemp1 = Rec.GetGuid(0)
              DescrizioneCopertura = Trim(Rec.GetString(1))

              ' Aggiunge l'immagine all'item e la copertura al tag
              Immagine = New ImageControlItem
              Immagine.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA)
              Immagine.Text = DescrizioneCopertura
              Immagine.Tag = GuidTemp1
              ImageComboTipiCopertura.AddItem(Immagine)

              ' Only the matching coverage is selected and drawn. Its index comes from Contatore,
              ' which continues counting after the first-pass items.
              If GuidTemp1 = SIDCoperturaSelezionata Then
                ImageComboTipiCopertura.SelectedIndex = Contatore
                DisegnaGrafico(SIDOrganizzazione, SIDContrattoSelezionato, GuidTemp1)
              End If
              Contatore += 1
            Loop
          End If
          .Close()
        End With
      Else
        ImageComboTipiCopertura.Clear()
        Immagine = New ImageControlItem
        Immagine.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
        Immagine.Text = My.Resources.ACCESSO_NEGATO
        ' The denied item's Tag is the form field SIDCopertura, which the confirm handler fills
        ' from this combo.
        Immagine.Tag = SIDCopertura
        ImageComboTipiCopertura.AddItem(Immagine)
        ImageComboTipiCopertura.SelectedIndex = 0
      End If

      Finally
        ' Runs after a successful Open whatever happened to the queries.
        If Rec IsNot Nothing Then Rec.Close()
        Conn.Close()
      End Try
    End If

  End Sub

  ''' <summary>
  ''' The running counter K gives TabIndex values in panel order. Suspension gets 0–1, fault 2–3,
  ''' contact and object tree 4–7, support group 8–9, SLA 10–13, flags 14–19, and the buttons Help
  ''' through Annulla 20–24. Inserting a control means adding one increment at its position so later
  ''' controls shift by one.
  ''' </summary>
  Private Sub FormApriChiamataFiglia_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Dim K As Integer

    ' Captions are set before the layout work below.
    GlobalizzaControlli()

    ' Empty group captions and transparent labels let the group box background show behind the
    ' text.
    GroupBoxSospensione.Text = ""
    LabelSospensione.BackColor = Color.Transparent
    LabelNoteSospensione.BackColor = Color.Transparent
    K = 0
    ImageComboTipiSospensione.TabIndex = K
    K = K + 1
    TextBoxNoteSospensione.TabIndex = K

    GroupBoxGuasto.Text = ""
    LabelGuasto.BackColor = Color.Transparent
    LabelNoteGuasto.BackColor = Color.Transparent
    K = K + 1
    ImageComboTipiGuasto.TabIndex = K
    K = K + 1
    TextBoxNoteGuasto.TabIndex = K

    GroupBoxOggetto.Text = ""
    LabelNomeContatto.BackColor = Color.Transparent
    LabelTelefonoContatto.BackColor = Color.Transparent
    LabelEMailContatto.BackColor = Color.Transparent
    K = K + 1
    TextBoxNomeContatto.TabIndex = K
    K = K + 1
    TextBoxTelefonoContatto.TabIndex = K
    K = K + 1
    TextBoxEMailContatto.TabIndex = K
    K = K + 1
    AlberoOggetto.TabIndex = K

    GroupBoxGruppoSupporto.Text = ""
    LabelGruppiSupporto.BackColor = Color.Transparent
    K = K + 1
    ImageComboGruppiSupporto.TabIndex = K
    K = K + 1
    GridOperatori.TabIndex = K

    GroupBoxSLA.Text = ""
    LabelContratti.BackColor = Color.Transparent
    LabelTipiPriorità.BackColor = Color.Transparent
    LabelMinutiResponse2.BackColor = Color.Transparent
    LabelMinutiFix2.BackColor = Color.Transparent
    LabelTipiCopertura.BackColor = Color.Transparent
    K = K + 1
    ImageComboContratti.TabIndex = K
    K = K + 1
    ImageComboTipiPriorità.TabIndex = K
    K = K + 1
    ImageComboTipiCopertura.TabIndex = K
    K = K + 1
    ButtonMostraLimiti.TabIndex = K

    GroupBoxFlag.Text = ""
    LabelFlag1.BackColor = Color.Transparent
    LabelFlag2.BackColor = Color.Transparent
    LabelFlag3.BackColor = Color.Transparent
    K = K + 1
    ImageComboTipiFlag1.TabIndex = K
    K = K + 1
    TextBoxNoteFlag1.TabIndex = K
    K = K + 1
    ImageComboTipiFlag2.TabIndex = K
    K = K + 1
    TextBoxNoteFlag2.TabIndex = K
    K = K + 1
    ImageComboTipiFlag3.TabIndex = K
    K = K + 1
    TextBoxNoteFlag3.TabIndex = K

    K = K + 1
    ButtonHelp.TabIndex = K
    K = K + 1
    ButtonIndietro.TabIndex = K
    K = K + 1
    ButtonAvanti.TabIndex = K
    K = K + 1
    ButtonConferma.TabIndex = K
    K = K + 1
    ButtonAnnulla.TabIndex = K

    ' Shows whichever panel RiquadroVisualizzato holds when the form is loaded.
    VisualizzaRiquadro(RiquadroVisualizzato)
  End Sub

  ''' <summary>
  ''' Takes every caption set here from My.Resources, so the text follows the resource set of the
  ''' current UI culture. Being Public, it can be called again to refresh the captions.
  ''' </summary>
  Public Sub GlobalizzaControlli()

    Me.Text = My.Resources.Apertura_chiamata_figlia

    ' Top
    LabelCreazioneGuidataChiamataFiglia.Text = " " & My.Resources.Creazione_guidata_chiamata_figlia

    ' Tipi Sospensione
    LabelSospensione.Text = My.Resources.Sospensione
    LabelNoteSospensione.Text = My.Resources.Note
    LabelNotaSospensione1.Text = My.Resources.Nota.ToUpper
    LabelNotaSospensione2.Text = My.Resources.La_chiamata_madre_verrà_sospesa_se_non_lo_è_già_al_momento

    ' Tipi Guasto
    LabelGuasto.Text = My.Resources.Guasto
    LabelNoteGuasto.Text = My.Resources.Note

    'Oggetto
    LabelNomeContatto.Text = My.Resources.Nome_contatto
    LabelTelefonoContatto.Text = My.Resources.Telefono
    LabelEMailContatto.Text = My.Resources.eMail

    'Gruppo di supporto
    LabelGruppiSupporto.Text = My.Resources.Gruppo_supporto

    ' Dati SLA
    LabelContratti.Text = My.Resources.Contratto_di_assistenza
    LabelTipiPriorità.Text = My.Resources.Priorità
    LabelMinutiResponse2.Text = My.Resources.Risposta
    LabelMinutiFix2.Text = My.Resources.Fix
    ButtonMostraLimiti.Text = My.Resources.Mostra_limiti
    LabelTipiCopertura.Text = My.Resources.Copertura
    ' The visible calendar and its hidden twin share one image, while the forbidden variant gets
    ' its own picture.
    PictureBoxGrafico.Image = My.Resources.IMG_CALENDARIO
    PictureBoxGraficoNascosto.Image = My.Resources.IMG_CALENDARIO
    PictureBoxGraficoNascostoVietato.Image = My.Resources.IMG_CALENDARIO_VIETATO

    ' Flag
    LabelFlag1.Text = My.Resources.Flag1
    LabelFlag2.Text = My.Resources.Flag2
    LabelFlag3.Text = My.Resources.Flag3

    ' Controlli
    ButtonIndietro.Text = "< " & My.Resources.Indietro
    ButtonAvanti.Text = My.Resources.Avanti & " >"
    ButtonConferma.Text = My.Resources.OK
    ButtonAnnulla.Text = My.Resources.Annulla

  End Sub

  ''' <summary>
  ''' Back and forward only move the shared panel counter by one and let VisualizzaRiquadro show the
  ''' matching panel.
  ''' </summary>
  Private Sub ButtonIndietro_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonIndietro.Click
    RiquadroVisualizzato = RiquadroVisualizzato - 1
    VisualizzaRiquadro(RiquadroVisualizzato)
  End Sub

  Private Sub ButtonAvanti_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAvanti.Click
    RiquadroVisualizzato = RiquadroVisualizzato + 1
    VisualizzaRiquadro(RiquadroVisualizzato)
  End Sub

  ''' <summary>
  ''' Copies the trimmed text boxes and the Tag of each combo's selected item into form-level
  ''' fields. Every combo read here must have a selected item, or the .Tag access throws a
  ''' NullReferenceException.
  ''' </summary>
  Private Sub ButtonConferma_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonConferma.Click
    Dim Continua As Boolean


    NomeContatto = Trim(TextBoxNomeContatto.Text)
    TelefonoContatto = Trim(TextBoxTelefonoContatto.Text)
    EMailContatto = Trim(TextBoxEMailContatto.Text)


    SIDGuasto = ImageComboTipiGuasto.SelectedItem.Tag
    NoteGuasto = Trim(TextBoxNoteGuasto.Text)

    SIDFlag1 = ImageComboTipiFlag1.SelectedItem.Tag
    NoteFlag1 = Trim(TextBoxNoteFlag1.Text)
    SIDFlag2 = ImageComboTipiFlag2.SelectedItem.Tag
    NoteFlag2 = Trim(TextBoxNoteFlag2.Text)
    SIDFlag3 = ImageComboTipiFlag3.SelectedItem.Tag
    NoteFlag3 = Trim(TextBoxNoteFlag3.Text)

    SIDSospensione = ImageComboTipiSospensione.SelectedItem.Tag
    NoteSospensione = Trim(TextBoxNoteSospensione.Text)

    SIDContratto = ImageComboContratti.SelectedItem.Tag
    SIDCopertura = ImageComboTipiCopertura.SelectedItem.Tag
    SIDPriorità = ImageComboTipiPriorità.SelectedItem.Tag

    SIDGruppoSupporto = ImageComboGruppiSupporto.SelectedItem.Tag

    ' Each check prompts only when its registry option is on and the value is missing. A combo key
    ' equal to GUID_SISTEMA counts as not specified. Answering Yes continues, and answering No
    ' leaves Continua False.
    If ChiaviRegistro_internal.AperturaTicketAvvisaSeCodiceGuastoMancante And SIDGuasto = GUID_SISTEMA Then
      If MsgBox(My.Resources.Tipo_guasto_non_specificato_Vuoi_procedere_ugualmente, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
        Continua = True
      Else
        Continua = False
      End If
    Else
      Continua = True
    End If

    If Continua Then
      ' Every later block runs only while Continua is still True, so the first No skips all
      ' remaining questions and the creation step. A block whose condition does not apply just
      ' keeps Continua True.
      If ChiaviRegistro_internal.AperturaTicketAvvisaSeDatiContrattoIncompleti And SIDPriorità = GUID_SISTEMA Then
        If MsgBox(My.Resources.Priorità_del_contratto_non_specificata_Vuoi_procedere_ugualmente, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
          Continua = True
        Else
          Continua = False
        End If
      Else
        Continua = True
      End If
    End If

    If Continua Then
      ' Coverage uses the same registry option as priority, so enabling it warns for both parts of
      ' the contract data.
      If ChiaviRegistro_internal.AperturaTicketAvvisaSeDatiContrattoIncompleti And SIDCopertura = GUID_SISTEMA Then
        If MsgBox(My.Resources.Copertura_del_contratto_non_specificata_Vuoi_procedere_ugualmente, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
          Continua = True
        Else
          Continua = False
        End If
      Else
        Continua = True
      End If
    End If

    If Continua Then
      ' The three contact checks share one option and ask about the name, then the telephone, then
      ' the email. Each question appears only if the earlier ones were answered Yes or did not
      ' apply.
      If ChiaviRegistro_internal.AperturaTicketAvvisaSeDatiUtenteIncompleti And Trim(NomeContatto) = "" Then
        If MsgBox(My.Resources.Nome_del_contatto_non_specificato_Vuoi_procedere_ugualmente, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
          Continua = True
        Else
          Continua = False
        End If
      Else
        Continua = True
      End If
    End If

    If Continua Then
      If ChiaviRegistro_internal.AperturaTicketAvvisaSeDatiUtenteIncompleti And Trim(TelefonoContatto) = "" Then
        If MsgBox(My.Resources.Telefono_del_contatto_non_specificato_Vuoi_procedere_ugualmente, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
          Continua = True
        Else
          Continua = False
        End If
      Else
        Continua = True
      End If
    End If

    If Continua Then
      If ChiaviRegistro_internal.AperturaTicketAvvisaSeDatiUtenteIncompleti And Trim(EMailContatto) = "" Then
        If MsgBox(My.Resources.Indirizzo_eMail_del_contatto_non_specificato_Vuoi_procedere_ugualmente, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
          Continua = True
        Else
          Continua = False
        End If
      Else
        Continua = True
      End If
    End If

    If Continua Then
      ' The fault notes check has its own option, separate from the fault type check at the start.
      If ChiaviRegistro_internal.AperturaTicketAvvisaSeDatiGuastoIncompleti And Trim(NoteGuasto) = "" Then
        If MsgBox(My.Resources.Note_guasto_non_specificate_Vuoi_procedere_ugualmente, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
          Continua = True
        Else
          Continua = False
        End If
      Else
        Continua = True
      End If
    End If

    If Continua Then

      ' Aprire così la chiamata figlia e legarla a quella madre
      LogiXSP_internal.SPChiamataFigliaCrea(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, 0, 0, AnnoRiferimentoChiamataMadre, NumeroChiamataMadre, _
                                   SIDSospensione, NoteSospensione, SIDHardware, NomeContatto, TelefonoContatto, EMailContatto, _
                                   SIDGuasto, NoteGuasto, SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3, SIDContratto, SIDCopertura, SIDPriorità, SIDGruppoSupporto)

      ' The number and year are read before the error flag is checked, so they are copied even on
      ' failure but shown only on success.
      NumeroChiamataFiglia = LogiXSP_internal.NumeroChiamata
      AnnoRiferimentoChiamataFiglia = LogiXSP_internal.AnnoRiferimento
      If Not LogiXSP_internal.ErroreProcedura Then
          ' The confirmation shows the new call as number and year joined by a hyphen.
          MsgBox(My.Resources.Chiamata_aperta_correttamente_con_il_numero & " " & NumeroChiamataFiglia & "-" & AnnoRiferimentoChiamataFiglia & ".", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, My.Resources.Attenzione)

          ' The form closes only on success. On failure the error is shown and the entered data
          ' stays in place for another attempt.
          Me.Close()
      Else
        MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, My.Resources.Attenzione)
      End If

    End If

  End Sub

  Private Sub ButtonAnnulla_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
  End Sub

End Class
