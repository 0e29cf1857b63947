' Sets up a user control for editing one call. InizializzaControllo creates the registry,
' stored-procedure and icon helpers and caches the server, database, timeout, database version and
' date formats, all only once. CaricaDati runs that setup, then records the organization, year and
' number, the alarm value and the caller's progress bar. On Load the control binds the tree's
' icons, sets localized texts and tab-page order, makes labels transparent, fixes the tab order,
' builds the services grid and finally calls RefreshChiamata. Load reads Icone_internal, which is
' assigned only in InizializzaControllo here, so that setup has to run before the control loads.
Imports System.Drawing
Imports System.Windows.Forms
Imports LanleRix.Registry
Imports LanleRix.StoredProcedures
Imports DormeNix.RemoteMethods
Imports LanleRix.ModuliComuni
Imports LanleRix.IconeHardware
Imports LanleRix.ImageControls

Partial Public Class ModificaChiamata250
    Inherits UserControl

    ' Variabili che contengono valori utili

    ' Variabili relative alla chiamata corrente

    ' Oggetto utilizzato per comunicare alla form principale lo stato di avanzamento
    ' della procedura di apertura/modifica chiamata

    Public Sub InizializzaControllo(NomeServer As String, NomeDatabase As String, ConnectionTimeOut As Int16)
        ' Once the flag is True, later calls do nothing, even with different arguments: a second
        ' CaricaDati with another server or database keeps the first server, database and timeout.
        If Not SwControlloInizializzato_internal Then
            Me.ChiaviRegistro_internal = New ChiaviRegistro
            ' The stored-procedure helper gets the timeout when it is built, so a changed timeout
            ' has no effect after the first successful initialization.
            Me.LogiXSP_internal = New SP(ConnectionTimeOut)
            Me.Icone_internal = New Icone

            ' These three values are stored before the version query because that query reads the
            ' stored server and database fields, not the parameters.
            Me.NomeServer_internal = NomeServer
            Me.NomeDataBase_internal = NomeDatabase
            Me.ConnectionTimeOut_internal = ConnectionTimeOut

            ' This is the only remote call in the setup; if it throws, the date formats below stay
            ' unset and the flag stays False.
            Me.VersioneDataBase_internal = LogiXSP_internal.VersioneRidottaDatabase(Me.NomeServer_internal, Me.NomeDataBase_internal)

            ' The four formats are copied from the registry defaults once; later changes to those
            ' keys are not seen by this instance.
            Me.FormatoDataOraLunga_internal = Me.ChiaviRegistro_internal.Default_FormatoDataOraLunga
            Me.FormatoDataLunga_internal = Me.ChiaviRegistro_internal.Default_FormatoDataLunga
            Me.FormatoDataOraBreve_internal = Me.ChiaviRegistro_internal.Default_FormatoDataOraBreve
            Me.FormatoDataBreve_internal = Me.ChiaviRegistro_internal.Default_FormatoDataBreve
            ' Set only after all the work above, so a call that throws part way is retried later.
            SwControlloInizializzato_internal = True
        End If
    End Sub

    Public Sub CaricaDati(ByVal NomeServer As String, NomeDataBase As String, ConnectionTimeOut As Int16, Organizzazione As Guid, Anno As Integer, Numero As Long, ByRef ProgressBarMDI As ProgressBar)
        ' Because setup runs first, callers can use CaricaDati alone without calling
        ' InizializzaControllo beforehand.
        Me.InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

        ' These three values are only stored here; this method reads no call data from them.
        Me.SIDOrganizzazione = Organizzazione
        Me.AnnoRiferimento = Anno
        Me.NumeroChiamata = Numero

        ' A False result from the registry read forces AllarmeChiamate to 120; a True result
        ' leaves it as it is.
        If Not LeggiChiaveLogiXticaAllarmeChiamate(AllarmeChiamate) Then
            AllarmeChiamate = 120
        End If

        ' Only a reference to the caller's progress bar is kept; ByRef has no further effect
        ' because the parameter is never reassigned here.
        Me.ProgressBarCaricamentoDati = ProgressBarMDI
    End Sub
    ''' <summary>
    ''' Every caption and image is taken from My.Resources, which looks strings up for the current
    ''' UI culture, so calling this again after changing the culture re-localizes the control.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.LabelOrganizzazione1.Text = My.Resources.Resources.Organizzazione
        Me.LabelNumeroChiamata1.Text = My.Resources.Resources.Numero_ticket
        Me.LabelScadenzaRisposta1.Text = My.Resources.Resources.Scadenza_risposta
        Me.LabelScadenzaChiusura1.Text = My.Resources.Resources.Scadenza_chiusura
        Me.LabelStatoChiamata1.Text = My.Resources.Resources.Status
        Me.LabelUrgenza.Text = My.Resources.Resources.Urgenza

        Me.TabPageGenerale.Text = My.Resources.Resources.Generale
        Me.TabPageGuasto.Text = My.Resources.Resources.Guasto
        Me.TabPageOperatore.Text = My.Resources.Resources.Operatore
        Me.TabPageServiziAccessori.Text = My.Resources.Resources.Servizi_aggiuntivi
        Me.TabPageFlag.Text = My.Resources.Resources.Flag
        Me.TabPageSospensione.Text = My.Resources.Resources.Sospensione
        Me.TabPageChiusura.Text = My.Resources.Resources.Chiusura
        Me.TabPageSLA.Text = My.Resources.Resources.SLA
        Me.TabPageDocumenti.Text = My.Resources.Resources.Documenti

        Me.LabelNomeContatto.Text = My.Resources.Resources.Nome_contatto
        Me.LabelEMailContatto.Text = My.Resources.Resources.eMail
        Me.LabelTelefonoContatto.Text = My.Resources.Resources.Telefono

        Me.ButtonModificaHardware.Text = My.Resources.Resources.Sostituisci_oggetto
        Me.LabelComandiOggetto.Text = My.Resources.Resources.Comandi_dell_oggetto
        Me.ButtonProprietàOggetto.Text = My.Resources.Resources.Proprietà
        Me.ButtonSpostaOggetto.Text = My.Resources.Resources.Sposta
        Me.ButtonScaricaOggetto.Text = My.Resources.Resources.Scarica

        Me.LabelGuasto.Text = My.Resources.Resources.Guasto
        Me.LabelNoteGuasto.Text = My.Resources.Resources.Note_guasto
        Me.LabelDataApertura1.Text = My.Resources.Resources.Data_apertura
        Me.LabelOperatoreApertura1.Text = My.Resources.Resources.Operatore_apertura

        Me.LabelGruppoSupporto.Text = My.Resources.Resources.Gruppo_supporto
        Me.LabelOperatoreAssegnato1.Text = My.Resources.Resources.Operatore_assegnato
        Me.LabelDataAssegnazione1.Text = My.Resources.Resources.Data_assegnazione
        Me.LabelOperatoreAssegnazione1.Text = My.Resources.Resources.Operatore_assegnazione
        Me.LabelOperatoreAssegnazione1.Text = My.Resources.Resources.Operatore_assegnazione
        Me.ButtonAssegnaChiamata.Text = My.Resources.Resources.Assegna_operatore

        Me.LabelServizioAccessorio.Text = My.Resources.Resources.Descrizione_servizio
        Me.ButtonAggiungiServizio.Text = My.Resources.Resources.Aggiungi

        Me.LabelFlag1.Text = My.Resources.Resources.Flag1
        Me.LabelFlag2.Text = My.Resources.Resources.Flag2
        Me.LabelFlag3.Text = My.Resources.Resources.Flag3

        Me.LabelSospensione.Text = My.Resources.Resources.Sospensione
        Me.LabelNoteSospensione1.Text = My.Resources.Resources.Note_sospensione
        Me.LabelDataSospensione1.Text = My.Resources.Resources.Data_sospensione
        Me.LabelOperatoreSospensione1.Text = My.Resources.Resources.Operatore_sospensione
        Me.ButtonSospendiChiamata.Text = My.Resources.Resources.Sospendi

        Me.LabelRiparazione.Text = My.Resources.Resources.Riparazione
        Me.LabelNoteRiparazione1.Text = My.Resources.Resources.Note_guasto
        Me.LabelDataChiusura1.Text = My.Resources.Resources.Data_chiusura
        Me.LabelOperatoreChiusura1.Text = My.Resources.Resources.Operatore_chiusura
        Me.ButtonChiudiChiamata.Text = My.Resources.Resources.Chiudi

        Me.LabelContratto.Text = My.Resources.Resources.Contratto
        Me.LabelTipoPriorità.Text = My.Resources.Resources.Priorità
        Me.LabelTipoCopertura.Text = My.Resources.Resources.Copertura
        Me.LabelMinutiResponse2.Text = My.Resources.Resources.Risposta
        Me.LabelMinutiFix2.Text = My.Resources.Resources.Fix

        ' The hidden and forbidden calendar pictures are set here with the visible one, so all
        ' three come from the same resource set.
        Me.PictureBoxGrafico.Image = My.Resources.Resources.IMG_CALENDARIO
        Me.PictureBoxGraficoNascosto.Image = My.Resources.Resources.IMG_CALENDARIO
        Me.PictureBoxGraficoNascostoVietato.Image = My.Resources.Resources.IMG_CALENDARIO_VIETATO

        Me.LabelDocumentiChiamata.Text = My.Resources.Resources.Documenti
        Me.LabelDataUltimaModifica1.Text = My.Resources.Resources.Ultima_modifica
        Me.LabelOperatoreUltimaModifica1.Text = My.Resources.Resources.Operatore_ultima_modifica
    End Sub
    ''' <summary>
    ''' The steps run in a fixed order: icons, texts, tab pages, transparency, tab order, grid
    ''' columns, and finally the call refresh, which runs only once the rest is in place.
    ''' </summary>
    Private Sub ModificaChiamata_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Icone_internal is Nothing until InizializzaControllo has run, so loading the control
        ' before that would throw here.
        Me.Albero.ImageList = Me.Icone_internal.ImageListDinamica

        GlobalizzaControlli()

        ' Each assignment puts a page at a fixed index. The first exception stops the rest and is
        ' swallowed, so the pages after the failing index keep their designer positions and no
        ' error is shown.
        Try
            Me.TabControlChiamata.TabPages(0) = Me.TabPageGenerale
            Me.TabControlChiamata.TabPages(1) = Me.TabPageGuasto
            Me.TabControlChiamata.TabPages(2) = Me.TabPageOperatore
            Me.TabControlChiamata.TabPages(3) = Me.TabPageServiziAccessori
            Me.TabControlChiamata.TabPages(4) = Me.TabPageFlag
            Me.TabControlChiamata.TabPages(5) = Me.TabPageSospensione
            Me.TabControlChiamata.TabPages(6) = Me.TabPageChiusura
            Me.TabControlChiamata.TabPages(7) = Me.TabPageSLA
            Me.TabControlChiamata.TabPages(8) = Me.TabPageDocumenti
        Catch ex As Exception
        End Try

        ' Dichiara i colori trasparenti dei controlli grafici per poter vedere il colore di fondo del form da codice
        Me.LabelOrganizzazione1.BackColor = Color.Transparent
        Me.LabelNumeroChiamata1.BackColor = Color.Transparent
        Me.LabelScadenzaRisposta1.BackColor = Color.Transparent
        Me.LabelScadenzaChiusura1.BackColor = Color.Transparent
        Me.LabelStatoChiamata1.BackColor = Color.Transparent
        Me.LabelNomeContatto.BackColor = Color.Transparent
        Me.LabelTelefonoContatto.BackColor = Color.Transparent
        Me.LabelEMailContatto.BackColor = Color.Transparent
        Me.LabelGruppoSupporto.BackColor = Color.Transparent
        Me.LabelOperatoreAssegnato1.BackColor = Color.Transparent
        Me.LabelDataAssegnazione1.BackColor = Color.Transparent
        Me.LabelOperatoreAssegnazione1.BackColor = Color.Transparent
        Me.LabelServizioAccessorio.BackColor = Color.Transparent
        Me.LabelGuasto.BackColor = Color.Transparent
        Me.LabelNoteGuasto.BackColor = Color.Transparent
        Me.LabelDataApertura1.BackColor = Color.Transparent
        Me.LabelOperatoreApertura1.BackColor = Color.Transparent
        Me.LabelContratto.BackColor = Color.Transparent
        Me.LabelTipoPriorità.BackColor = Color.Transparent
        Me.LabelTipoCopertura.BackColor = Color.Transparent
        Me.LabelMinutiResponse2.BackColor = Color.Transparent
        Me.LabelMinutiFix2.BackColor = Color.Transparent
        Me.LabelSospensione.BackColor = Color.Transparent
        Me.LabelNoteSospensione1.BackColor = Color.Transparent
        Me.LabelDataSospensione1.BackColor = Color.Transparent
        Me.LabelOperatoreSospensione1.BackColor = Color.Transparent
        Me.LabelRiparazione.BackColor = Color.Transparent
        Me.LabelNoteRiparazione1.BackColor = Color.Transparent
        Me.LabelDataChiusura1.BackColor = Color.Transparent
        Me.LabelOperatoreChiusura1.BackColor = Color.Transparent
        Me.LabelDataUltimaModifica1.BackColor = Color.Transparent
        Me.LabelOperatoreUltimaModifica1.BackColor = Color.Transparent
        Me.LabelFlag1.BackColor = Color.Transparent
        Me.LabelFlag2.BackColor = Color.Transparent
        Me.LabelFlag3.BackColor = Color.Transparent
        Me.LabelDocumentiChiamata.BackColor = Color.Transparent
        Me.LabelComandiOggetto.BackColor = Color.Transparent

        'Ordine di tabulazione
        Dim Tabulazione As Integer

        ' The counter runs from 0 up to 29 across 30 controls, from TextBoxNomeContatto (0) to
        ' ButtonEliminaDocumentoDaChiamata (29). Inserting a control means adding one increment at
        ' its place, which shifts every later index by one. WinForms compares TabIndex only among
        ' controls with the same parent.
        Tabulazione = 0

        Me.TextBoxNomeContatto.TabIndex = Tabulazione
        Tabulazione += 1
        Me.TextBoxTelefonoContatto.TabIndex = Tabulazione
        Tabulazione += 1
        Me.TextBoxEMailContatto.TabIndex = Tabulazione
        Tabulazione += 1
        Me.ButtonInviaEMail.TabIndex = Tabulazione
        Tabulazione += 1
        Me.ButtonModificaHardware.TabIndex = Tabulazione
        Tabulazione += 1
        Me.ButtonProprietàOggetto.TabIndex = Tabulazione
        Tabulazione += 1
        Me.ButtonSpostaOggetto.TabIndex = Tabulazione
        Tabulazione += 1
        Me.ButtonScaricaOggetto.TabIndex = Tabulazione

        Tabulazione += 1
        ' The fault controls continue the count at 8, after the four object buttons (4–7).
        Me.ImageComboTipiGuasto.TabIndex = Tabulazione
        Tabulazione += 1
        Me.TextBoxNoteGuasto.TabIndex = Tabulazione

        Tabulazione += 1
        Me.ImageComboGruppiSupporto.TabIndex = Tabulazione
        Tabulazione += 1
        Me.ButtonAssegnaChiamata.TabIndex = Tabulazione

        Tabulazione += 1
        Me.ImageComboServiziAccessori.TabIndex = Tabulazione
        Tabulazione += 1
        Me.ButtonAggiungiServizio.TabIndex = Tabulazione

        Tabulazione += 1
        ' The three flag combo and note pairs alternate, taking indexes 14 to 19.
        Me.ImageComboTipiFlag1.TabIndex = Tabulazione
        Tabulazione += 1
        Me.TextBoxNoteFlag1.TabIndex = Tabulazione
        Tabulazione += 1
        Me.ImageComboTipiFlag2.TabIndex = Tabulazione
        Tabulazione += 1
        Me.TextBoxNoteFlag2.TabIndex = Tabulazione
        Tabulazione += 1
        Me.ImageComboTipiFlag3.TabIndex = Tabulazione
        Tabulazione += 1
        Me.TextBoxNoteFlag3.TabIndex = Tabulazione

        Tabulazione += 1
        Me.ImageComboTipiSospensione.TabIndex = Tabulazione
        Tabulazione += 1
        Me.ButtonSospendiChiamata.TabIndex = Tabulazione

        Tabulazione += 1
        Me.ImageComboTipiRiparazione.TabIndex = Tabulazione
        Tabulazione += 1
        Me.ButtonChiudiChiamata.TabIndex = Tabulazione

        Tabulazione += 1
        ' The contract, priority and coverage combos take 24, 25 and 26, after the closing button
        ' at 23.
        Me.ImageComboContratti.TabIndex = Tabulazione
        Tabulazione += 1
        Me.ImageComboTipiPriorità.TabIndex = Tabulazione
        Tabulazione += 1
        Me.ImageComboTipiCopertura.TabIndex = Tabulazione

        Tabulazione += 1
        Me.ElencoDocumentiChiamata.TabIndex = Tabulazione
        Tabulazione += 1
        Me.ButtonAggiungiDocumentoAChiamata.TabIndex = Tabulazione
        Tabulazione += 1
        Me.ButtonEliminaDocumentoDaChiamata.TabIndex = Tabulazione


        ' The grid columns are created in code rather than in the designer. Because this runs on
        ' every Load, a second Load on the same instance would add a second set of columns.
        Me.ColonnaDescrizioneServizio = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColonnaQuantità = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColonnaSID = New System.Windows.Forms.DataGridViewTextBoxColumn()

        ' Selected grid cells use the system highlight colors, so they follow the Windows theme.
        Me.GridServiziAccessori.DefaultCellStyle.SelectionBackColor = SystemColors.Highlight
        Me.GridServiziAccessori.DefaultCellStyle.SelectionForeColor = SystemColors.HighlightText

        'Creo le colonne della griglia.
        Me.ColonnaDescrizioneServizio.ValueType = ("").GetType()
        ' FontStyle.Regular is 0, so the Or keeps the grid's style unchanged: a Bold (1) grid font
        ' gives 1 Or 0 = 1, still Bold.
        Me.ColonnaDescrizioneServizio.DefaultCellStyle.Font =
        New Drawing.Font(Me.GridServiziAccessori.Font, Me.GridServiziAccessori.Font.Style Or FontStyle.Regular)
        Me.ColonnaDescrizioneServizio.HeaderText = My.Resources.Resources.Descrizione_servizio
        Me.ColonnaDescrizioneServizio.Name = "DescrizioneServizio"
        Me.ColonnaDescrizioneServizio.Visible = True
        Me.ColonnaDescrizioneServizio.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        Me.GridServiziAccessori.Columns.Add(Me.ColonnaDescrizioneServizio)

        ' The quantity column is typed as String, like the other two, so its cells hold text
        ' rather than numbers.
        Me.ColonnaQuantità.ValueType = ("").GetType()
        Me.ColonnaQuantità.DefaultCellStyle.Font =
        New Drawing.Font(Me.GridServiziAccessori.Font, Me.GridServiziAccessori.Font.Style Or FontStyle.Regular)
        Me.ColonnaQuantità.HeaderText = My.Resources.Resources.Quantità
        Me.ColonnaQuantità.Name = "Quantità"
        Me.ColonnaQuantità.Visible = True
        Me.ColonnaQuantità.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        Me.GridServiziAccessori.Columns.Add(Me.ColonnaQuantità)

        ' The SID column is hidden and has no AutoSizeMode; it carries each row's identifier
        ' without showing it.
        Me.ColonnaSID.ValueType = ("").GetType()
        Me.ColonnaSID.DefaultCellStyle.Font =
        New Drawing.Font(Me.GridServiziAccessori.Font, Me.GridServiziAccessori.Font.Style Or FontStyle.Regular)
        Me.ColonnaSID.HeaderText = My.Resources.Resources.SID
        Me.ColonnaSID.Name = "SID"
        Me.ColonnaSID.Visible = False
        Me.GridServiziAccessori.Columns.Add(Me.ColonnaSID)

        ' The refresh runs last, after the grid has all three columns and the labels, tabs and tab
        ' order are set.
        RefreshChiamata()
    End Sub
End Class
