' Prepares the call-editing user control: it creates the shared helpers once, remembers which call
' to show, offers two log dialogs and builds the screen layout when the control loads. A caller
' runs CaricaDati, which first runs InizializzaControllo to build the registry, stored-procedure
' and icon objects and to read the database version and date formats, then stores the
' organization, year and call number. The Load handler reads Icone_internal, which
' InizializzaControllo creates, so that call is expected to come before the control loads. Load
' then fixes the tab order, makes labels transparent, sets keyboard order and grid columns, and
' finally calls CaricaControlli. Both log dialogs reuse the stored server, database, timeout and
' call keys, so they depend on CaricaDati having run.
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuloFunzioni
Imports LanleRix.Log
Imports LanleRix.Documenti
Imports LanleRix.Forms.ModuloFunzioniControlli
Imports LanleRix.IconeHardware
Imports LanleRixStampa

Partial Public Class ModificaChiamata302
    Inherits System.Windows.Forms.UserControl

    '--------------------------------------------------------------------------------------------------------------
    '                                                                                                            '
    '                                            sub e funzioni pubbliche                                        '
    '                                                                                                            '
    '--------------------------------------------------------------------------------------------------------------

    Public Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16)

        ' Repeat calls return at once, so the helper objects are not rebuilt and the database
        ' version is not read again, even when the arguments differ from the first call.
        If SwControlloInizializzato_internal Then Exit Sub

        'Inizializza le variabili di ambiente--------------------------------
        ChiaviRegistro_internal = New LanleRix.Registry.ChiaviRegistro()
        ' The connection timeout given here goes into the stored-procedure helper and is also kept
        ' in a field so the log dialogs can reuse it.
        LogiXSP_internal = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
        Icone_internal = New LanleRix.IconeHardware.Icone()

        'Ricorda i valori relativi al database---------------------------------
        NomeServer_internal = NomeServer
        NomeDataBase_internal = NomeDatabase
        ConnectionTimeOut_internal = ConnectionTimeOut
        ' Runs after the server and database names are stored, because the version query takes
        ' those fields as its arguments.
        VersioneDataBase_internal = LogiXSP_internal.VersioneRidottaDatabase(NomeServer_internal, NomeDataBase_internal)

        ' The four date and time formats are copied from the registry defaults once and are not
        ' read again on later calls.
        FormatoDataOraLunga_internal = ChiaviRegistro_internal.Default_FormatoDataOraLunga
        FormatoDataLunga_internal = ChiaviRegistro_internal.Default_FormatoDataLunga
        FormatoDataOraBreve_internal = ChiaviRegistro_internal.Default_FormatoDataOraBreve
        FormatoDataBreve_internal = ChiaviRegistro_internal.Default_FormatoDataBreve

        ' Set only after all the steps above, so a call that throws part way is retried later.
        SwControlloInizializzato_internal = True

    End Sub

    ''' <summary>
    ''' Initialization comes first, so helper creation and the version read happen before the call
    ''' keys are stored. Anno is narrowed with CShort and Numero with CInt, so a year such as 40000
    ''' or a number above 2147483647 throws OverflowException before AllarmeChiamate is touched.
    ''' </summary>
    Public Sub CaricaDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Int16, ByVal Organizzazione As Guid, ByVal Anno As Integer, ByVal Numero As Long)

        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

        'Memorizza le chiavi di richiamo del controllo chiamata
        SIDOrganizzazione = Organizzazione
        AnnoRiferimento = CShort(Anno)
        NumeroChiamata = CInt(Numero)

        ' When the read returns False, AllarmeChiamate is set to 120, whatever the call may have
        ' left in it.
        If Not LeggiChiaveLogiXticaAllarmeChiamate(AllarmeChiamate) Then
            AllarmeChiamate = 120
        End If

    End Sub

    ''' <summary>
    ''' Opens a modal log of changes for the stored call, passing GUID_NULLO in the second Guid
    ''' position next to the organization.
    ''' </summary>
    Public Sub MostraElencoModifiche()


        Dim ElencoModifichechiamata As New FormLogModifiche()

        ElencoModifichechiamata.ShowDialogConDatiModificheChiamata(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, ModuloFunzioni.GUID_NULLO, AnnoRiferimento, NumeroChiamata)

    End Sub

    ''' <summary>
    ''' Same as MostraElencoModifiche, but the dialog shows the call's suspension log.
    ''' </summary>
    Public Sub MostraElencoSospensioni()

        Dim ElencoSospensionichiamata As New FormLogModifiche()
        ElencoSospensionichiamata.ShowDialogConDatiSospensioniChiamata(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, ModuloFunzioni.GUID_NULLO, AnnoRiferimento, NumeroChiamata)

    End Sub

    '--------------------------------------------------------------------------------------------------------------
    '                                                                                                            '
    '                                           sub e funzioni private                                           '
    '                                                                                                            '
    '--------------------------------------------------------------------------------------------------------------

    Private Sub ModificaChiamata_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Carica l'icona degli organigrammi
        Albero.ImageList = Icone_internal.ImageListDinamica

        'Riassegna tutte le stringhe
        GlobalizzaControlli()

        'Metto a posto le tabs-------------------------------------
        ProgressBarCaricamentoControlli.Maximum = 16
        ' Writing each index replaces that entry in the collection, so the eleven pages end up in
        ' this fixed order. The empty Catch swallows any exception, so a failing assignment leaves
        ' the later pages untouched and Load goes on.
        Try
            TabControlChiamata.TabPages(0) = TabPageGenerale
            TabControlChiamata.TabPages(1) = TabPageGuasto
            TabControlChiamata.TabPages(2) = TabPageOperatore
            TabControlChiamata.TabPages(3) = TabPageServiziAccessori
            TabControlChiamata.TabPages(4) = TabPageFlag
            TabControlChiamata.TabPages(5) = TabPageSospensione
            TabControlChiamata.TabPages(6) = TabPageChiusura
            TabControlChiamata.TabPages(7) = TabPageSLA
            TabControlChiamata.TabPages(8) = TabPageDocumenti
            TabControlChiamata.TabPages(9) = TabPageWorkInfo
            TabControlChiamata.TabPages(10) = TabPageGenealogia
        Catch ex As Exception
        End Try

        ' Transparent labels show the background of the container behind them.
        LabelOrganizzazione1.BackColor = Color.Transparent
        LabelNumeroChiamata1.BackColor = Color.Transparent
        LabelScadenzaRisposta1.BackColor = Color.Transparent
        LabelScadenzaChiusura1.BackColor = Color.Transparent
        LabelStatoChiamata1.BackColor = Color.Transparent

        LabelNomeContatto.BackColor = Color.Transparent
        LabelTelefonoContatto.BackColor = Color.Transparent
        LabelEMailContatto.BackColor = Color.Transparent

        LabelGruppoSupporto.BackColor = Color.Transparent
        LabelOperatoreAssegnato1.BackColor = Color.Transparent
        LabelDataAssegnazione1.BackColor = Color.Transparent
        LabelOperatoreAssegnazione1.BackColor = Color.Transparent

        LabelServizioAccessorio.BackColor = Color.Transparent

        LabelGuasto.BackColor = Color.Transparent
        LabelNoteGuasto.BackColor = Color.Transparent

        LabelDataApertura1.BackColor = Color.Transparent
        LabelOperatoreApertura1.BackColor = Color.Transparent

        LabelContratto.BackColor = Color.Transparent
        LabelTipoPriorità.BackColor = Color.Transparent
        LabelTipoCopertura.BackColor = Color.Transparent
        LabelMinutiResponse2.BackColor = Color.Transparent
        LabelMinutiFix2.BackColor = Color.Transparent

        LabelSospensione.BackColor = Color.Transparent
        LabelNoteSospensione1.BackColor = Color.Transparent
        LabelDataSospensione1.BackColor = Color.Transparent
        LabelOperatoreSospensione1.BackColor = Color.Transparent

        LabelRiparazione.BackColor = Color.Transparent
        LabelNoteRiparazione1.BackColor = Color.Transparent
        LabelDataChiusura1.BackColor = Color.Transparent
        LabelOperatoreChiusura1.BackColor = Color.Transparent

        LabelDataUltimaModifica1.BackColor = Color.Transparent
        LabelOperatoreUltimaModifica1.BackColor = Color.Transparent

        'Imposto i colori extra'
        LabelFlag1.BackColor = Color.Transparent
        LabelFlag2.BackColor = Color.Transparent
        LabelFlag3.BackColor = Color.Transparent

        LabelDocumentiChiamata.BackColor = Color.Transparent

        LabelWorkInfo.BackColor = Color.Transparent

        LabelComandiOggetto.BackColor = Color.Transparent


        'Controlli aggiunti lato visual basic
        'POSTAZIONE
        Dim Tab As Integer
        ' The counter gives consecutive tab indices starting at 0: TextBoxNomeContatto gets 0 and
        ' ButtonInviaEMail gets 3. It counts up to 36 for ButtonEliminaWorkInfo.
        Tab = 0

        TextBoxNomeContatto.TabIndex = Tab
        Tab += 1
        TextBoxTelefonoContatto.TabIndex = Tab
        Tab += 1
        TextBoxEMailContatto.TabIndex = Tab
        Tab += 1
        ButtonInviaEMail.TabIndex = Tab
        Tab += 1
        ButtonModificaHardware.TabIndex = Tab
        Tab += 1
        ButtonProprietàPostazione.TabIndex = Tab
        Tab += 1
        ButtonProprietàOggetto.TabIndex = Tab
        Tab += 1
        ButtonSpostaOggetto.TabIndex = Tab
        Tab += 1
        ButtonScaricaOggetto.TabIndex = Tab
        Tab += 1
        ImageComboTipiGuasto.TabIndex = Tab
        Tab += 1
        TextBoxNoteGuasto.TabIndex = Tab
        Tab += 1
        ImageComboGruppiSupporto.TabIndex = Tab
        Tab += 1
        ButtonAssegnaChiamata.TabIndex = Tab
        Tab += 1
        ImageComboServiziAccessori.TabIndex = Tab
        Tab += 1
        ButtonAggiungiServizio.TabIndex = Tab
        Tab += 1
        ImageComboTipiFlag1.TabIndex = Tab
        Tab += 1
        TextBoxNoteFlag1.TabIndex = Tab
        Tab += 1
        ImageComboTipiFlag2.TabIndex = Tab
        Tab += 1
        TextBoxNoteFlag2.TabIndex = Tab
        Tab += 1
        ImageComboTipiFlag3.TabIndex = Tab
        Tab += 1
        TextBoxNoteFlag3.TabIndex = Tab
        Tab += 1
        ImageComboTipiSospensione.TabIndex = Tab
        Tab += 1
        TextBoxNoteSospensione.TabIndex = Tab
        Tab += 1
        ButtonSospendiChiamata.TabIndex = Tab
        Tab += 1
        ImageComboTipiRiparazione.TabIndex = Tab
        Tab += 1
        TextBoxNoteRiparazione.TabIndex = Tab
        Tab += 1
        ButtonChiudiChiamata.TabIndex = Tab
        Tab += 1
        ImageComboContratti.TabIndex = Tab
        Tab += 1
        ImageComboTipiPriorità.TabIndex = Tab
        Tab += 1
        ImageComboTipiCopertura.TabIndex = Tab
        Tab += 1
        ElencoDocumentiChiamata.TabIndex = Tab
        Tab += 1
        ButtonAggiungiDocumentoAChiamata.TabIndex = Tab
        Tab += 1
        ButtonEliminaDocumentoDaChiamata.TabIndex = Tab
        Tab += 1
        ElencoWorkInfoChiamata302.TabIndex = Tab
        Tab += 1
        ButtonAggiungiWorkInfo.TabIndex = Tab
        Tab += 1
        ButtonProprietàWorkInfo.TabIndex = Tab
        Tab += 1
        ButtonEliminaWorkInfo.TabIndex = Tab
        Tab += 1

        ' The last two controls get 37 and 38, and the counter is not advanced after
        ' AlberoGenealogico.
        ButtonApriChiamataFiglia.TabIndex = Tab
        Tab += 1
        AlberoGenealogico.TabIndex = Tab
        ' gruppo servizi
        ColonnaDescrizioneServizio = New DataGridViewTextBoxColumn()
        ColonnaQuantità = New DataGridViewTextBoxColumn()
        ColonnaSID = New DataGridViewTextBoxColumn()

        ' Selected cells use the system highlight colors, so the selection looks like the rest of
        ' Windows.
        GridServiziAccessori.DefaultCellStyle.SelectionBackColor = SystemColors.Highlight
        GridServiziAccessori.DefaultCellStyle.SelectionForeColor = SystemColors.HighlightText

        'descrizione
        ColonnaDescrizioneServizio.ValueType = New String("").GetType()
        ' FontStyle.Regular is zero, so the Or keeps the grid's current style and the column
        ' simply copies the grid font.
        ColonnaDescrizioneServizio.DefaultCellStyle.Font = New Font(GridServiziAccessori.Font, GridServiziAccessori.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneServizio.HeaderText = My.Resources.Descrizione_servizio
        ColonnaDescrizioneServizio.Name = "DescrizioneServizio"
        ColonnaDescrizioneServizio.Visible = True
        ' AllCells sizes the column to its widest cell, header included, and it resizes again as
        ' rows change.
        ColonnaDescrizioneServizio.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        GridServiziAccessori.Columns.Add(ColonnaDescrizioneServizio)

        'quantità
        ColonnaQuantità.ValueType = New String("").GetType()
        ColonnaQuantità.DefaultCellStyle.Font = New Font(GridServiziAccessori.Font, GridServiziAccessori.Font.Style Or FontStyle.Regular)
        ColonnaQuantità.HeaderText = My.Resources.Quantità
        ColonnaQuantità.Name = "Quantità"
        ColonnaQuantità.Visible = True
        ColonnaQuantità.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        GridServiziAccessori.Columns.Add(ColonnaQuantità)

        'sid
        ColonnaSID.ValueType = New String("").GetType()
        ColonnaSID.DefaultCellStyle.Font = New Font(GridServiziAccessori.Font, GridServiziAccessori.Font.Style Or FontStyle.Regular)
        ColonnaSID.HeaderText = My.Resources.SID
        ColonnaSID.Name = "SID"
        ' The SID column stays hidden and has no auto-size mode, so each row can carry its
        ' identifier without showing it.
        ColonnaSID.Visible = False
        GridServiziAccessori.Columns.Add(ColonnaSID)

        'Carica le chiamate
        CaricaControlli()

    End Sub

End Class
