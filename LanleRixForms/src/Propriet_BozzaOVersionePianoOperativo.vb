' Provides the editing panel for one draft or one numbered version of an operating-plan type.
' CaricaDati stores the keys, fills the object-type combo, and then runs a header loader, an
' operations loader and a GoTo-links loader against SQL Server. It uses the draft tables when the
' version is 0.0.0 and the version tables otherwise. The loaders share the connection settings and
' one error flag and message. The GoTo loaders must run after the operation loaders, because they
' index into the list entries those create. Edits flow into private fields, and the save methods
' send those fields plus the list's XML through SP wrappers.
Imports System.Data.SqlClient
Imports LanleRix.IconeHardware
Imports LanleRix.StoredProcedures
Imports LanleRix.ImageControls
''' <summary>
''' The control keeps its state in the _internal fields rather than reading the controls back. The
''' text boxes and the combo copy their values into fields when they change, and the queries and
''' save calls use only the fields. A version number of 0.0.0 marks a draft throughout and is tested
''' against New Version(0, 0, 0).
''' </summary>
Public Class ProprietàBozzaOVersionePianoOperativo
    ' ********************************************************************************
    ' * DATI OBBLIGATORI: sono necessari almeno questi dati affinché il controllo possa funzionare correttamente
    ' **
    Private TipoAzioneControllo_internal As TipoAzioneControllo
    ''' <summary>
    ''' Format pattern used for the last-modified date label. CaricaDati sets it before any header
    ''' loader runs, because those loaders format the date with it.
    ''' </summary>
    Private LongDateTimeFormat_internal As String
    ''' <summary>
    ''' The server and database names are passed, with the timeout, to SP.StringaConnessione by
    ''' every database method. Each of those methods opens and closes its own connection.
    ''' </summary>
    Private NomeServer_internal As String = "" ' Nome del server SQL a cui connettersi
    Private NomeDatabase_internal As String = "" ' Nome del database SQL a cui connettersi
    ''' <summary>
    ''' Stays at 30 until CaricaDati overwrites it. Each method builds a new SP with this value.
    ''' </summary>
    Private ConnectionTimeOut_internal As Short = 30
    ''' <summary>
    ''' Organization key. Together with the three type keys below, it starts the WHERE clause of
    ''' every query and the argument list of every save call.
    ''' </summary>
    Private SIDOrganizzazione_internal As Guid = GUID_NULLO
    ''' <summary>
    ''' The three SIDTipoPianoOperativo keys always travel together. Nothing here checks them, so
    ''' GUID_NULLO values reach the database as they are.
    ''' </summary>
    Private SIDTipoPianoOperativo1_internal As Guid = GUID_NULLO
    Private SIDTipoPianoOperativo2_internal As Guid = GUID_NULLO
    Private SIDTipoPianoOperativo3_internal As Guid = GUID_NULLO
    ''' <summary>
    ''' A value of 0.0.0 means a draft identified by its description. Any other value selects
    ''' version rows by Major, Minor and Build, and Revision is never used. The combo and list
    ''' handlers reset it to 0.0.0 when a version is edited.
    ''' </summary>
    Private NumeroVersione_internal As Version
    ''' <summary>
    ''' Trimmed description. For drafts it is the lookup key, and the queries compare it with
    ''' upper(ltrim(rtrim())) on both sides, so case and surrounding spaces do not matter. The
    ''' description text box rewrites it on every change.
    ''' </summary>
    Private DescrizioneBozzaOVersionePianoOperativo_internal As String = ""
    ''' <summary>
    ''' Last object type that was accepted. The combo handler writes it only after the compatibility
    ''' check passes, and restores the combo from it when the check fails.
    ''' </summary>
    Private TipoOggettoGruppoOggettiSelezionato_internal As TipoOggettoOperazionePianoOperativo = TipoOggettoOperazionePianoOperativo.OGGETTO_PREDEFINITO_O_NESSUN_OGGETTO

    ' ********************************************************************************
    ' * DATI OPZIONALI: non sono necessari per il funzionamento del controllo
    ' **
    Private NoteBozzaPianoOperativo_internal As String = ""
    ''' <summary>
    ''' Login name of the last modifying operator, as returned by suser_sname. It is left empty when
    ''' the column value can't be read as a string.
    ''' </summary>
    Private DescrizioneOperatoreModifica_internal As String = ""
    ''' <summary>
    ''' DATA_DUMMY stands for "no modification date". In that case the date label is blanked instead
    ''' of formatted.
    ''' </summary>
    Private DataModifica_internal As Date = DATA_DUMMY
    ''' <summary>
    ''' Set by any loader on failure and never cleared in this class. Once it is True, every later
    ''' loader returns False right after opening its connection.
    ''' </summary>
    Private SwErroreCaricamentoDati_internal As Boolean = False ' Se il controllo ha bisogno di modificare il SwErroreCaricamento
    ''' <summary>
    ''' Holds either ex.Message or a resource text. CaricaDati copies it into its ByRef parameter as
    ''' one of its last steps.
    ''' </summary>
    Private StringaErroreCaricamentoDati_internal As String = "" ' le procedure di lettura non devono sovrascrivere questi dati
    Private Icone_internal As New Icone
    ''' <summary>
    ''' Starts True so that combo and list change events fired while CaricaDati fills the controls
    ''' are ignored. CaricaDati clears it as its last step. The combo handler sets it briefly again
    ''' while it reverts a rejected choice.
    ''' </summary>
    Private SwControlloInCaricamento_internal As Boolean = True
    Public Event ValoriModificati() ' Questo evento è generato se l'utente ha modificato il contenuto dei controlli che permettono di modificare l'oggetto
    ''' <summary>
    ''' CaricaDati raises it after loading even when a loader failed. The save methods raise it only
    ''' when the save succeeded.
    ''' </summary>
    Public Event ValoriSalvati() ' Questo evento è generato dopo che i dati sono stati salvati correttamente
    ''' <summary>
    ''' Assigns localized captions from My.Resources to the tabs and labels. Load calls it first,
    ''' before it sets the label backgrounds and the tab order.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        TabPageOperazioni.Text = My.Resources.Operazioni
        TabPageNote.Text = My.Resources.Note

        LabelDescrizioneBozza.Text = My.Resources.BOZZA
        LabelDescrizioneVersione.Text = My.Resources.Versione
        LabelDescrizioneBozzaOVersionePianoOperativo.Text = My.Resources.Descrizione
        LabelTipoOggettiGruppoOggetti.Text = My.Resources.Tipo_di_oggetti_contenuti_nel_piano_operativo
        LabelNoteBozzaOVersionePianoOperativo.Text = My.Resources.Note
        LabelDescrizioneUltimaModifica.Text = My.Resources.Ultima_modifica
    End Sub
    ''' <summary>
    ''' Runs on the control's Load. It applies the captions, makes the descriptive labels
    ''' transparent, and numbers the tab order 0 to 5: version, description, object type, map
    ''' button, operation list, notes.
    ''' </summary>
    Private Sub ProprietàTipoProblema_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        GlobalizzaControlli()
        LabelDescrizioneVersione.BackColor = Color.Transparent
        LabelDescrizioneBozzaOVersionePianoOperativo.BackColor = Color.Transparent
        LabelTipoOggettiGruppoOggetti.BackColor = Color.Transparent
        LabelNoteBozzaOVersionePianoOperativo.BackColor = Color.Transparent
        LabelDescrizioneUltimaModifica.BackColor = Color.Transparent
        ' The counter is incremented after each assignment, so adding a control to the sequence
        ' means inserting one more assignment and increment at the right place.
        Dim TabIndex As Integer = 0
        ControlloVersione.TabIndex = TabIndex
        TabIndex += 1
        TextBoxDescrizioneBozzaOVersionePianoOperativo.TabIndex = TabIndex
        TabIndex += 1
        ImageComboTipoOggettiGruppoOggetti.TabIndex = TabIndex
        TabIndex += 1
        ButtonMostraMappa.TabIndex = TabIndex
        TabIndex += 1
        ControlloListaOperazioni.TabIndex = TabIndex
        TabIndex += 1
        TextBoxNoteBozzaOVersionePianoOperativo.TabIndex = TabIndex
    End Sub

    ' ************************************************************************************************
    ' * Carica i dati della bozza o della versione e gli elenchi
    ' **
    Public Sub CaricaDati(ByVal TipoAzione As TipoAzioneControllo, _
                          ByVal NomeServer As String, _
                          ByVal NomeDatabase As String, _
                          ByVal ConnectionTimeOut As Short, _
                          ByVal SIDOrganizzazione As Guid, _
                          ByVal SIDTipoPianoOperativo1 As Guid, _
                          ByVal SIDTipoPianoOperativo2 As Guid, _
                          ByVal SIDTipoPianoOperativo3 As Guid, _
                          ByVal NumeroVersione As Version, _
                          ByVal DescrizioneBozzaOVersione As String, _
                          ByVal LongDateTimeFormat As String, _
                          ByRef SwErroreCaricamentoDati As Boolean, _
                          ByRef StringaErroreCaricamentoDati As String)
        Dim Sp As New SP(ConnectionTimeOut)
        ' Icon set whose dynamic image list supplies the four combo images, looked up by key.
        Dim IconeHardware As New LanleRix.IconeHardware.Icone
        Dim Item As ImageControlItem

        ' All keys are stored in fields first, because the loaders called below take no parameters
        ' and read only these fields.
        TipoAzioneControllo_internal = TipoAzione
        NomeServer_internal = NomeServer
        NomeDatabase_internal = NomeDatabase
        ConnectionTimeOut_internal = ConnectionTimeOut
        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDTipoPianoOperativo1_internal = SIDTipoPianoOperativo1
        SIDTipoPianoOperativo2_internal = SIDTipoPianoOperativo2
        SIDTipoPianoOperativo3_internal = SIDTipoPianoOperativo3
        DescrizioneBozzaOVersionePianoOperativo_internal = DescrizioneBozzaOVersione
        NumeroVersione_internal = NumeroVersione

        ' Carico elenco operazioni
        ControlloListaOperazioni.CaricaDati(TipoSaltoScrollBar.LARGE_CHANGE, NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal)

        ' Stored before the header loaders run, since they format the modification date with it.
        LongDateTimeFormat_internal = LongDateTimeFormat


        ' Carico il menù da utilizzare per la scelta del tipo dell'icona
        Item = New ImageControlItem
        ' IndexOfKey returns -1 for a key that is absent, so each key used here must exist in the
        ' image list, or the indexer fails.
        Item.Image = IconeHardware.ImageListDinamica.Images(IconeHardware.ImageListDinamica.Images.IndexOfKey(IconeHardware.MASCHERA_VIETATO))
        Item.Text = My.Resources.Nessun_oggetto
        ' The Tag holds the enum value that the combo handler reads back. Items are added in the
        ' order none, OGGETTO_HARDWARE, POSTAZIONE, SERVIZIO_ENTERPRISE. The loaders set
        ' SelectedIndex from the enum value, so this order must match the enum's numbering.
        Item.Tag = TipoOggettoOperazionePianoOperativo.OGGETTO_PREDEFINITO_O_NESSUN_OGGETTO
        ImageComboTipoOggettiGruppoOggetti.AddItem(Item)

        Item = New ImageControlItem
        Item.Image = IconeHardware.ImageListDinamica.Images(IconeHardware.ImageListDinamica.Images.IndexOfKey(IconeHardware.IMMAGINE_SERVIZIO_WINDOWS))
        Item.Text = My.Resources.Oggetto_hardware
        Item.Tag = TipoOggettoOperazionePianoOperativo.OGGETTO_HARDWARE
        ImageComboTipoOggettiGruppoOggetti.AddItem(Item)

        Item = New ImageControlItem
        Item.Image = IconeHardware.ImageListDinamica.Images(IconeHardware.ImageListDinamica.Images.IndexOfKey(IconeHardware.IMMAGINE_POSTAZIONE))
        Item.Text = My.Resources.Postazione
        Item.Tag = TipoOggettoOperazionePianoOperativo.POSTAZIONE
        ImageComboTipoOggettiGruppoOggetti.AddItem(Item)

        Item = New ImageControlItem
        Item.Image = IconeHardware.ImageListDinamica.Images(IconeHardware.ImageListDinamica.Images.IndexOfKey(IconeHardware.IMMAGINE_SERVIZIO_ENTERPRISE))
        Item.Text = My.Resources.Servizio_enterprise
        Item.Tag = TipoOggettoOperazionePianoOperativo.SERVIZIO_ENTERPRISE
        ImageComboTipoOggettiGruppoOggetti.AddItem(Item)

        ' Imposto di default non appartenenza ad un gruppo fisico
        ImageComboTipoOggettiGruppoOggetti.SelectedIndex = 0

        ' Se sto creando una nuova bozza
        If NumeroVersione_internal = New Version(0, 0, 0) Then
            ' Draft mode: the draft caption replaces the version caption, and the version control
            ' is hidden.
            LabelDescrizioneBozza.Visible = True
            LabelDescrizioneVersione.Visible = False
            ControlloVersione.Visible = False

            ' For a draft, only two actions are served. CREA_LIVELLO_1 fills defaults and adds the
            ' initial list entry. MODIFICA_LIVELLO_1 loads the header, the operations and the GoTo
            ' links, in that order. Any other action only records an error, and the method still
            ' finishes and raises ValoriSalvati.
            Select Case TipoAzioneControllo_internal
                Case TipoAzioneControllo.CREA_LIVELLO_1
                    ImpostaDatiNuovaBozzaTipoPianoOperativo()
                    ControlloListaOperazioni.AggiungiOggettoControlloIniziale()
                Case TipoAzioneControllo.MODIFICA_LIVELLO_1
                    ' Return values are not checked here. A failure shows up through the shared
                    ' flag, which makes the following loaders stop right after opening their
                    ' connection.
                    CaricaDatiBozza()
                    CaricaElencoOperazioniBozza()
                    ' Must come after the operations loader, because it looks up list entries by
                    ' position.
                    CaricaElencoOperazioniGoToBozza()
                Case Else
                    SwErroreCaricamentoDati_internal = True
                    StringaErroreCaricamentoDati_internal = My.Resources.Il_controllo_non_supporta_la_funzione_richiesta
            End Select

        Else
            ' Version mode: the number is shown in ControlloVersione, and the action is forced to
            ' MODIFICA_LIVELLO_1 whatever the caller passed. This means a version never goes
            ' through the creation path.
            LabelDescrizioneBozza.Visible = False
            LabelDescrizioneVersione.Visible = True
            ControlloVersione.Visible = True
            ControlloVersione.AssegnaValorePerVisualizzazione(NumeroVersione_internal)
            TipoAzioneControllo_internal = TipoAzioneControllo.MODIFICA_LIVELLO_1
            ' Same header, operations and GoTo order as for drafts, but the rows are keyed by
            ' Major, Minor and Build.
            CaricaDatiVersione()
            CaricaElencoOperazioniVersione()
            CaricaElencoOperazioniGoToVersione()
        End If

        ' Segnala che i valori (dell'oggetto caricato) sono stati salvati
        RaiseEvent ValoriSalvati()

        ' Copied out after all loaders have run. Later loaders return right after opening once the
        ' flag is set, so the message normally describes the first failure.
        SwErroreCaricamentoDati = SwErroreCaricamentoDati_internal
        StringaErroreCaricamentoDati = StringaErroreCaricamentoDati_internal

        ' Cleared last, so SelectedIndex changes and list edits made during loading never trigger
        ' the version-to-draft conversion or the compatibility check.
        SwControlloInCaricamento_internal = False
    End Sub
    ' ************************************************************************************************
    ' * Carica i dati di una bozza elenco operazioni dal database (caricando i dati visibili)
    ' **
    Public Function CaricaDatiBozza() As Boolean
        ' Reads the draft's header row by organization, the three type keys and the description,
        ' and copies it into the fields and the visible controls. Returns True only if the shared
        ' error flag is still False at the end.
        Dim Posizione As Integer = 0
        Dim CnDB As SqlConnection
        Dim Cmd As SqlCommand
        Dim DrLetturaDati As SqlDataReader = Nothing
        Dim Sql As String = ""
        Dim Sp As New SP(ConnectionTimeOut_internal)

        ' Each loader opens its own connection and closes it on every exit path, including the
        ' early returns.
        CnDB = New SqlConnection(Sp.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

        Try
            ' Apro la connessione
            CnDB.Open()
        Catch ex As Exception
            SwErroreCaricamentoDati_internal = True
            StringaErroreCaricamentoDati_internal = ex.Message
        End Try
        ' This tests the shared field, not just the Open above. A flag left True by an earlier
        ' loader also makes this method close and return False.
        If SwErroreCaricamentoDati_internal = True Then
            CnDB.Close()
            Return False
        End If

        ' Dati generici
        Sql = "select DescrizioneBozzaPianoOperativo, TipoOggettoGruppoOggetti, NoteBozzaPianoOperativo,"
        ' suser_sname turns the operator SID stored in the row into a login name. The result can
        ' be NULL, which is why that column is read inside a Try.
        Sql &= "   suser_sname(SIDOperatoreModifica), DataModifica"
        Sql &= " from TipiPianoOperativoBozze"
        Sql &= " where SIDOrganizzazione = @SIDOrganizzazione"
        Sql &= "   and SIDTipoPianoOperativo1 = @SIDTipoPianoOperativo1"
        Sql &= "   and SIDTipoPianoOperativo2 = @SIDTipoPianoOperativo2"
        Sql &= "   and SIDTipoPianoOperativo3 = @SIDTipoPianoOperativo3"
        ' Both sides are trimmed and upper-cased, so a stored ' Bozza A ' matches the parameter
        ' 'bozza a'.
        Sql &= "   and upper(ltrim(rtrim(DescrizioneBozzaPianoOperativo))) = upper(ltrim(rtrim(@DescrizioneBozzaPianoOperativo)))"

        Cmd = New SqlCommand(Sql, CnDB)
        ' AddWithValue infers the SQL types from the .NET values: a Guid becomes uniqueidentifier
        ' and a String becomes nvarchar.
        Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
        Cmd.Parameters.AddWithValue("@SIDTipoPianoOperativo1", SIDTipoPianoOperativo1_internal)
        Cmd.Parameters.AddWithValue("@SIDTipoPianoOperativo2", SIDTipoPianoOperativo2_internal)
        Cmd.Parameters.AddWithValue("@SIDTipoPianoOperativo3", SIDTipoPianoOperativo3_internal)
        Cmd.Parameters.AddWithValue("@DescrizioneBozzaPianoOperativo", DescrizioneBozzaOVersionePianoOperativo_internal.ToString)
        Try
            DrLetturaDati = Cmd.ExecuteReader
        Catch ex As Exception
            SwErroreCaricamentoDati_internal = True
            StringaErroreCaricamentoDati_internal = ex.Message
        End Try
        If SwErroreCaricamentoDati_internal = True Then
            CnDB.Close()
            Return False
        End If

        With DrLetturaDati
            ' HasRows guards the single Read. If more than one row matches, only the first is
            ' used.
            If .HasRows Then
                .Read()
                Posizione = 0
                ' The field takes the stored spelling, trimmed, and replaces the text that was
                ' passed to CaricaDati.
                DescrizioneBozzaOVersionePianoOperativo_internal = Trim(.GetString(Posizione))
                Posizione += 1
                ' GetByte requires a tinyint column. Any other SQL type throws
                ' InvalidCastException, which is not caught here.
                TipoOggettoGruppoOggettiSelezionato_internal = CType(.GetByte(Posizione), TipoOggettoOperazionePianoOperativo)
                ' Any stored value outside the range OGGETTO_PREDEFINITO_O_NESSUN_OGGETTO to
                ' SERVIZIO_ENTERPRISE is shown and kept as OGGETTO_HARDWARE.
                If TipoOggettoGruppoOggettiSelezionato_internal < TipoOggettoOperazionePianoOperativo.OGGETTO_PREDEFINITO_O_NESSUN_OGGETTO Or TipoOggettoGruppoOggettiSelezionato_internal > TipoOggettoOperazionePianoOperativo.SERVIZIO_ENTERPRISE Then
                    TipoOggettoGruppoOggettiSelezionato_internal = TipoOggettoOperazionePianoOperativo.OGGETTO_HARDWARE
                End If
                Posizione += 1
                NoteBozzaPianoOperativo_internal = Trim(.GetString(Posizione))
                Posizione += 1
                Try
                    ' GetString throws on a NULL value, so a missing operator name falls back to
                    ' an empty string.
                    DescrizioneOperatoreModifica_internal = Trim(.GetString(Posizione))
                Catch ex As Exception
                    DescrizioneOperatoreModifica_internal = ""
                End Try
                Posizione += 1
                Try
                    ' A NULL date is likewise replaced by DATA_DUMMY, which later blanks the date
                    ' label.
                    DataModifica_internal = .GetDateTime(Posizione)
                Catch ex As Exception
                    DataModifica_internal = DATA_DUMMY
                End Try

                ' Writing the text box fires its TextChanged handler. That handler rewrites the
                ' description field from the text and raises ValoriModificati.
                TextBoxDescrizioneBozzaOVersionePianoOperativo.Text = DescrizioneBozzaOVersionePianoOperativo_internal
                ' Uses the enum value as the combo index. The loading flag is still True here, so
                ' the combo handler returns without checking or converting anything.
                ImageComboTipoOggettiGruppoOggetti.SelectedIndex = TipoOggettoGruppoOggettiSelezionato_internal
                TextBoxNoteBozzaOVersionePianoOperativo.Text = NoteBozzaPianoOperativo_internal
                LabelOperatoreUltimaModifica.Text = DescrizioneOperatoreModifica_internal
                If DataModifica_internal <> DATA_DUMMY Then
                    ' Format applies the caller's pattern. The dummy value is never formatted; the
                    ' label is emptied instead.
                    LabelDataUltimaModifica.Text = Format(DataModifica_internal, LongDateTimeFormat_internal)
                Else
                    LabelDataUltimaModifica.Text = ""
                End If

            Else
                ' No matching row counts as a load error, reported with the "object does not
                ' exist" text.
                SwErroreCaricamentoDati_internal = True
                StringaErroreCaricamentoDati_internal = My.Resources.L_oggetto_non_esiste
            End If
            .Close()
        End With
        CnDB.Close()

        ' Also returns False when an earlier loader had already set the shared flag.
        Return Not SwErroreCaricamentoDati_internal
    End Function
    ' ************************************************************************************************
    ' * Carica i dati di una versione dell'elenco operazioni dal database (caricando i dati visibili)
    ' **
    Public Function CaricaDatiVersione() As Boolean
        ' Version counterpart of CaricaDatiBozza. It uses the same columns, the same NULL handling
        ' and the same control updates, but reads from the version table and matches the three
        ' version parts.
        Dim Posizione As Integer = 0
        Dim CnDB As SqlConnection
        Dim Cmd As SqlCommand
        Dim DrLetturaDati As SqlDataReader = Nothing
        Dim Sql As String = ""
        Dim Sp As New SP(ConnectionTimeOut_internal)

        CnDB = New SqlConnection(Sp.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

        Try
            ' Apro la connessione
            CnDB.Open()
        Catch ex As Exception
            SwErroreCaricamentoDati_internal = True
            StringaErroreCaricamentoDati_internal = ex.Message
        End Try
        If SwErroreCaricamentoDati_internal = True Then
            CnDB.Close()
            Return False
        End If

        ' Dati generici
        Sql = "select DescrizioneVersionePianoOperativo, TipoOggettoGruppoOggetti, NoteVersionePianoOperativo,"
        Sql &= "   suser_sname(SIDOperatoreModifica), DataModifica"
        Sql &= " from TipiPianoOperativoVersioni"
        Sql &= " where SIDOrganizzazione = @SIDOrganizzazione"
        Sql &= "   and SIDTipoPianoOperativo1 = @SIDTipoPianoOperativo1"
        Sql &= "   and SIDTipoPianoOperativo2 = @SIDTipoPianoOperativo2"
        Sql &= "   and SIDTipoPianoOperativo3 = @SIDTipoPianoOperativo3"
        ' Only Major, Minor and Build are matched. For example, version 2.1.5 gives @MajorVersion
        ' 2, @MinorVersion 1 and @BuildVersion 5, and any Revision is ignored.
        Sql &= "   and MajorVersion = @MajorVersion"
        Sql &= "   and MinorVersion = @MinorVersion"
        Sql &= "   and BuildVersion = @BuildVersion"

        Cmd = New SqlCommand(Sql, CnDB)
        Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
        Cmd.Parameters.AddWithValue("@SIDTipoPianoOperativo1", SIDTipoPianoOperativo1_internal)
        Cmd.Parameters.AddWithValue("@SIDTipoPianoOperativo2", SIDTipoPianoOperativo2_internal)
        Cmd.Parameters.AddWithValue("@SIDTipoPianoOperativo3", SIDTipoPianoOperativo3_internal)
        Cmd.Parameters.AddWithValue("@MajorVersion", NumeroVersione_internal.Major)
        Cmd.Parameters.AddWithValue("@MinorVersion", NumeroVersione_internal.Minor)
        Cmd.Parameters.AddWithValue("@BuildVersion", NumeroVersione_internal.Build)
        Try
            DrLetturaDati = Cmd.ExecuteReader
        Catch ex As Exception
            SwErroreCaricamentoDati_internal = True
            StringaErroreCaricamentoDati_internal = ex.Message
        End Try
        If SwErroreCaricamentoDati_internal = True Then
            CnDB.Close()
            Return False
        End If

        With DrLetturaDati
            If .HasRows Then
                .Read()
                Posizione = 0
                ' Overwrites the description field with the version's own stored description.
                DescrizioneBozzaOVersionePianoOperativo_internal = Trim(.GetString(Posizione))
                Posizione += 1
                TipoOggettoGruppoOggettiSelezionato_internal = CType(.GetByte(Posizione), TipoOggettoOperazionePianoOperativo)
                ' After this clamp the type lies between the first and last combo types, which the
                ' SelectedIndex assignment below depends on.
                If TipoOggettoGruppoOggettiSelezionato_internal < TipoOggettoOperazionePianoOperativo.OGGETTO_PREDEFINITO_O_NESSUN_OGGETTO Or TipoOggettoGruppoOggettiSelezionato_internal > TipoOggettoOperazionePianoOperativo.SERVIZIO_ENTERPRISE Then
                    TipoOggettoGruppoOggettiSelezionato_internal = TipoOggettoOperazionePianoOperativo.OGGETTO_HARDWARE
                End If
                Posizione += 1
                ' A version's notes go into the same notes field used for drafts, so the next save
                ' sends them whichever kind is being written.
                NoteBozzaPianoOperativo_internal = Trim(.GetString(Posizione))
                Posizione += 1
                Try
                    DescrizioneOperatoreModifica_internal = Trim(.GetString(Posizione))
                Catch ex As Exception
                    DescrizioneOperatoreModifica_internal = ""
                End Try
                Posizione += 1
                Try
                    DataModifica_internal = .GetDateTime(Posizione)
                Catch ex As Exception
                    DataModifica_internal = DATA_DUMMY
                End Try

                TextBoxDescrizioneBozzaOVersionePianoOperativo.Text = DescrizioneBozzaOVersionePianoOperativo_internal
                ' Runs while the loading flag is still set, so no compatibility check or draft
                ' conversion is triggered.
                ImageComboTipoOggettiGruppoOggetti.SelectedIndex = TipoOggettoGruppoOggettiSelezionato_internal
                TextBoxNoteBozzaOVersionePianoOperativo.Text = NoteBozzaPianoOperativo_internal
                LabelOperatoreUltimaModifica.Text = DescrizioneOperatoreModifica_internal
                If DataModifica_internal <> DATA_DUMMY Then
                    LabelDataUltimaModifica.Text = Format(DataModifica_internal, LongDateTimeFormat_internal)
                Else
                    LabelDataUltimaModifica.Text = ""
                End If

            Else
                SwErroreCaricamentoDati_internal = True
                StringaErroreCaricamentoDati_internal = My.Resources.L_oggetto_non_esiste
            End If
            .Close()
        End With
        CnDB.Close()

        Return Not SwErroreCaricamentoDati_internal
    End Function
    ' ********************************************************************************
    ' * Inserisce nei controlli i valori di default per una nuova bozza
    ' **
    Public Sub ImpostaDatiNuovaBozzaTipoPianoOperativo()
        ' Assigning the text fires the description handler, so the default name also lands in the
        ' description field, and ValoriModificati is raised.
        TextBoxDescrizioneBozzaOVersionePianoOperativo.Text = My.Resources.Nuova_bozza_di_tipo_di_piano_operativo
        TextBoxNoteBozzaOVersionePianoOperativo.Text = ""

        ' Both labels are cleared because a new draft has no last-modification data.
        LabelOperatoreUltimaModifica.Text = ""
        LabelDataUltimaModifica.Text = ""
    End Sub
    ' ************************************************************************************************
    ' * Carica i dati della bozza del tipo piano operativo dal database (solo operazioni)
    ' **
    Public Function CaricaElencoOperazioniBozza() As Boolean
        ' Reads every operation row of the draft and adds each one to ControlloListaOperazioni.
        ' The locals below are reused from row to row, so a value that a row does not set keeps
        ' the previous row's content.
        Dim Posizione As Integer = 0
        Dim CnDB As SqlConnection
        Dim Cmd As SqlCommand
        Dim DrLetturaDati As SqlDataReader = Nothing
        Dim Sql As String = ""
        Dim Sp As New SP(ConnectionTimeOut_internal)

        Dim NumeroRigaOperazione As Integer = 0
        Dim TitoloOperazione As String = ""
        Dim NoteOperazione As String = ""
        Dim TipoOperazionePianoOperativo As TipoOperazionePianoOperativo = TipoOperazionePianoOperativo.OPERAZIONE_START
        Dim SIDTipoProblema1 As Guid = GUID_NULLO
        Dim SIDTipoProblema2 As Guid = GUID_NULLO
        Dim SIDTipoProblema3 As Guid = GUID_NULLO
        Dim TipoOggetto As TipoOggettoOperazionePianoOperativo = TipoOggettoOperazionePianoOperativo.OGGETTO_PREDEFINITO_O_NESSUN_OGGETTO
        Dim SIDOggetto As Guid = GUID_NULLO
        Dim TipoUtilizzoContratto As ChiamataTipoUtilizzoContratto = ChiamataTipoUtilizzoContratto.NESSUN_CONTRATTO
        ' These three contract flags are derived from TipoUtilizzoContratto for each row. Exactly
        ' one of them is True for each of the three listed enum values.
        Dim SwUtilizzaContratto98 As Boolean = False
        Dim SwUtilizzaContratto99 As Boolean = False
        Dim SwUtilizzaContrattoSpecifico As Boolean = False
        Dim SIDContratto As Guid = GUID_NULLO
        Dim SIDPriorità As Guid = GUID_NULLO
        Dim SIDCopertura As Guid = GUID_NULLO
        Dim TipoUtilizzoGruppoSupporto As ChiamataTipoUtilizzoGruppoSupporto = ChiamataTipoUtilizzoGruppoSupporto.GRUPPO_SUPPORTO_PREDEFINITO
        Dim SwUtilizzaGruppoSupportoChiamante As Boolean = False
        Dim SwUtilizzaGruppoSupportoSpecificoSuHardware As Boolean = False
        Dim SIDTipoGruppoSupporto1 As Guid = GUID_NULLO
        Dim SIDTipoGruppoSupporto2 As Guid = GUID_NULLO
        Dim SIDGruppoSupporto As Guid = GUID_NULLO
        ' The compatibility flags come from the four database functions in the query, not from
        ' stored columns.
        Dim SwCompatibileConServiziEnterprise As Boolean = False
        Dim SwCompatibileConPostazioni As Boolean = False
        Dim SwCompatibileConPostazioni20_3_7 As Boolean = False
        Dim SwCompatibileConOggettiHardware As Boolean = False

        CnDB = New SqlConnection(Sp.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

        Try
            ' Apro la connessione
            CnDB.Open()
        Catch ex As Exception
            SwErroreCaricamentoDati_internal = True
            StringaErroreCaricamentoDati_internal = ex.Message
        End Try
        If SwErroreCaricamentoDati_internal = True Then
            CnDB.Close()
            Return False
        End If

        ' Dati generici
        Sql = "select NumeroRigaOperazione, TitoloOperazione, NoteOperazione, TipoOperazione,"
        ' Columns are read strictly by position: 0 row number, 1 title, 2 notes, 3 operation type,
        ' 4 to 6 problem-type keys, 7 and 8 object type and key, 9 to 12 contract data, 13 to 16
        ' support-group data, 17 to 20 the four function results. Reordering this list means
        ' changing the reads to match.
        Sql &= " SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
        Sql &= " TipoOggetto, SIDOggetto,"
        Sql &= " TipoUtilizzoContratto, SIDContratto, SIDPriorità, SIDCopertura, "
        Sql &= " TipoUtilizzoGruppoSupporto, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
        ' Each function receives the organization and the row's three problem-type keys. Its
        ' result is read with GetBoolean, so it must come back as a bit.
        Sql &= " dbo.FNTipoProblemaAutorizzazionePerServiziEnterprise(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3),"
        Sql &= " dbo.FNTipoProblemaAutorizzazionePerPostazioni(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3),"
        Sql &= " dbo.FNTipoProblemaAutorizzazionePerPostazioniOggettiHardwareContenuti(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3),"
        Sql &= " dbo.FNTipoProblemaAutorizzazionePerOggettiHardware(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)"
        Sql &= " from TipiPianoOperativoBozzeOperazioni"
        Sql &= " where SIDOrganizzazione = @SIDOrganizzazione"
        Sql &= "   and SIDTipoPianoOperativo1 = @SIDTipoPianoOperativo1"
        Sql &= "   and SIDTipoPianoOperativo2 = @SIDTipoPianoOperativo2"
        Sql &= "   and SIDTipoPianoOperativo3 = @SIDTipoPianoOperativo3"
        Sql &= "   and upper(ltrim(rtrim(DescrizioneBozzaPianoOperativo))) = upper(ltrim(rtrim(@DescrizioneBozzaPianoOperativo)))"

        Cmd = New SqlCommand(Sql, CnDB)
        Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
        Cmd.Parameters.AddWithValue("@SIDTipoPianoOperativo1", SIDTipoPianoOperativo1_internal)
        Cmd.Parameters.AddWithValue("@SIDTipoPianoOperativo2", SIDTipoPianoOperativo2_internal)
        Cmd.Parameters.AddWithValue("@SIDTipoPianoOperativo3", SIDTipoPianoOperativo3_internal)
        Cmd.Parameters.AddWithValue("@DescrizioneBozzaPianoOperativo", DescrizioneBozzaOVersionePianoOperativo_internal.ToString)
        Try
            DrLetturaDati = Cmd.ExecuteReader
        Catch ex As Exception
            SwErroreCaricamentoDati_internal = True
            StringaErroreCaricamentoDati_internal = ex.Message
        End Try
        If SwErroreCaricamentoDati_internal = True Then
            CnDB.Close()
            Return False
        End If

        With DrLetturaDati
            ' A draft with no operation rows is treated as a load error, just like a missing
            ' header.
            If .HasRows Then
                ' No ORDER BY is given, so entries are added to the list in whatever order the
                ' server returns the rows.
                While .Read

                    Posizione = 0
                    ' Row number read as int. The GoTo loader later uses this same number as the
                    ' position of the entry in the list.
                    NumeroRigaOperazione = .GetInt32(Posizione)
                    Posizione += 1
                    TitoloOperazione = .GetString(Posizione).Trim
                    Posizione += 1
                    NoteOperazione = .GetString(Posizione).Trim
                    Posizione += 1
                    ' The byte columns are cast straight to their enums, with no range check like
                    ' the one applied to the header's object type.
                    TipoOperazionePianoOperativo = CType(.GetByte(Posizione), TipoOperazionePianoOperativo)
                    Posizione += 1
                    SIDTipoProblema1 = .GetGuid(Posizione)
                    Posizione += 1
                    SIDTipoProblema2 = .GetGuid(Posizione)
                    Posizione += 1
                    SIDTipoProblema3 = .GetGuid(Posizione)
                    Posizione += 1
                    TipoOggetto = CType(.GetByte(Posizione), TipoOggettoOperazionePianoOperativo)
                    Posizione += 1
                    SIDOggetto = .GetGuid(Posizione)
                    Posizione += 1
                    TipoUtilizzoContratto = CType(.GetByte(Posizione), ChiamataTipoUtilizzoContratto)
                    Posizione += 1
                    SIDContratto = .GetGuid(Posizione)
                    Posizione += 1
                    SIDPriorità = .GetGuid(Posizione)
                    Posizione += 1
                    SIDCopertura = .GetGuid(Posizione)
                    Posizione += 1
                    TipoUtilizzoGruppoSupporto = CType(.GetByte(Posizione), ChiamataTipoUtilizzoGruppoSupporto)
                    Posizione += 1
                    SIDTipoGruppoSupporto1 = .GetGuid(Posizione)
                    Posizione += 1
                    SIDTipoGruppoSupporto2 = .GetGuid(Posizione)
                    Posizione += 1
                    SIDGruppoSupporto = .GetGuid(Posizione)
                    Posizione += 1
                    SwCompatibileConServiziEnterprise = .GetBoolean(Posizione)
                    Posizione += 1
                    SwCompatibileConPostazioni = .GetBoolean(Posizione)
                    Posizione += 1
                    SwCompatibileConPostazioni20_3_7 = .GetBoolean(Posizione)
                    Posizione += 1
                    SwCompatibileConOggettiHardware = .GetBoolean(Posizione)

                    ' For example, CONTRATTO_PREDEFINITO gives SwUtilizzaContratto98 False,
                    ' SwUtilizzaContratto99 True and SwUtilizzaContrattoSpecifico False. A value
                    ' outside the three cases keeps the previous row's flags, or all False on the
                    ' first row.
                    Select Case TipoUtilizzoContratto
                        Case ChiamataTipoUtilizzoContratto.NESSUN_CONTRATTO
                            SwUtilizzaContratto98 = True
                            SwUtilizzaContratto99 = False
                            SwUtilizzaContrattoSpecifico = False
                        Case ChiamataTipoUtilizzoContratto.CONTRATTO_PREDEFINITO
                            SwUtilizzaContratto98 = False
                            SwUtilizzaContratto99 = True
                            SwUtilizzaContrattoSpecifico = False
                        Case ChiamataTipoUtilizzoContratto.CONTRATTO_SPECIFICATO
                            SwUtilizzaContratto98 = False
                            SwUtilizzaContratto99 = False
                            SwUtilizzaContrattoSpecifico = True
                    End Select

                    ' GRUPPO_SUPPORTO_PREDEFINITO sets only the caller flag, and
                    ' GRUPPO_SUPPORTO_SPECIFICATO sets only the specific-on-hardware flag. Any
                    ' other value keeps the previous row's pair.
                    Select Case TipoUtilizzoGruppoSupporto
                        Case ChiamataTipoUtilizzoGruppoSupporto.GRUPPO_SUPPORTO_PREDEFINITO
                            SwUtilizzaGruppoSupportoChiamante = True
                            SwUtilizzaGruppoSupportoSpecificoSuHardware = False
                        Case ChiamataTipoUtilizzoGruppoSupporto.GRUPPO_SUPPORTO_SPECIFICATO
                            SwUtilizzaGruppoSupportoChiamante = False
                            SwUtilizzaGruppoSupportoSpecificoSuHardware = True
                    End Select


                    ' OPERAZIONE_START rows add the initial entry without any of the row's data.
                    ' OPERAZIONE_TICKET_IT rows pass all 23 values in the order the list method
                    ' expects. Other operation types are read but not added.
                    Select Case TipoOperazionePianoOperativo
                        Case TipoOperazionePianoOperativo.OPERAZIONE_START
                            ControlloListaOperazioni.AggiungiOggettoControlloIniziale()
                        Case TipoOperazionePianoOperativo.OPERAZIONE_TICKET_IT
                            ControlloListaOperazioni.AggiungiOggettoControlloTicketIT(NumeroRigaOperazione, TitoloOperazione, NoteOperazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, SwCompatibileConServiziEnterprise, SwCompatibileConPostazioni, SwCompatibileConPostazioni20_3_7, SwCompatibileConOggettiHardware, TipoOggetto, SIDOggetto, SwUtilizzaContratto98, SwUtilizzaContratto99, SwUtilizzaContrattoSpecifico, SIDContratto, SIDPriorità, SIDCopertura, SwUtilizzaGruppoSupportoChiamante, SwUtilizzaGruppoSupportoSpecificoSuHardware, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto)
                    End Select

                End While
            Else
                SwErroreCaricamentoDati_internal = True
                StringaErroreCaricamentoDati_internal = My.Resources.L_oggetto_non_esiste
            End If
            .Close()
        End With
        CnDB.Close()

        Return Not SwErroreCaricamentoDati_internal
    End Function
    ' ************************************************************************************************
    ' * Carica i dati di una versione dell'elenco operazioni dal database (solo operazioni)
    ' **
    Public Function CaricaElencoOperazioniVersione() As Boolean
        ' Version counterpart of CaricaElencoOperazioniBozza. It has the same column list, flag
        ' derivation and list calls, but reads the version operations table keyed by Major, Minor
        ' and Build.
        Dim Posizione As Integer = 0
        Dim CnDB As SqlConnection
        Dim Cmd As SqlCommand
        Dim DrLetturaDati As SqlDataReader = Nothing
        Dim Sql As String = ""
        Dim Sp As New SP(ConnectionTimeOut_internal)

        Dim NumeroRigaOperazione As Integer = 0
        Dim TitoloOperazione As String = ""
        Dim NoteOperazione As String = ""
        Dim TipoOperazionePianoOperativo As TipoOperazionePianoOperativo = TipoOperazionePianoOperativo.OPERAZIONE_START
        Dim SIDTipoProblema1 As Guid = GUID_NULLO
        Dim SIDTipoProblema2 As Guid = GUID_NULLO
        Dim SIDTipoProblema3 As Guid = GUID_NULLO
        Dim TipoOggetto As TipoOggettoOperazionePianoOperativo = TipoOggettoOperazionePianoOperativo.OGGETTO_PREDEFINITO_O_NESSUN_OGGETTO
        Dim SIDOggetto As Guid = GUID_NULLO
        Dim TipoUtilizzoContratto As ChiamataTipoUtilizzoContratto = ChiamataTipoUtilizzoContratto.NESSUN_CONTRATTO
        Dim SwUtilizzaContratto98 As Boolean = False
        Dim SwUtilizzaContratto99 As Boolean = False
        Dim SwUtilizzaContrattoSpecifico As Boolean = False
        Dim SIDContratto As Guid = GUID_NULLO
        Dim SIDPriorità As Guid = GUID_NULLO
        Dim SIDCopertura As Guid = GUID_NULLO
        Dim TipoUtilizzoGruppoSupporto As ChiamataTipoUtilizzoGruppoSupporto = ChiamataTipoUtilizzoGruppoSupporto.GRUPPO_SUPPORTO_PREDEFINITO
        Dim SwUtilizzaGruppoSupportoChiamante As Boolean = False
        Dim SwUtilizzaGruppoSupportoSpecificoSuHardware As Boolean = False
        Dim SIDTipoGruppoSupporto1 As Guid = GUID_NULLO
        Dim SIDTipoGruppoSupporto2 As Guid = GUID_NULLO
        Dim SIDGruppoSupporto As Guid = GUID_NULLO
        Dim SwCompatibileConServiziEnterprise As Boolean = False
        Dim SwCompatibileConPostazioni As Boolean = False
        Dim SwCompatibileConPostazioni20_3_7 As Boolean = False
        Dim SwCompatibileConOggettiHardware As Boolean = False

        CnDB = New SqlConnection(Sp.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

        Try
            ' Apro la connessione
            CnDB.Open()
        Catch ex As Exception
            SwErroreCaricamentoDati_internal = True
            StringaErroreCaricamentoDati_internal = ex.Message
        End Try
        If SwErroreCaricamentoDati_internal = True Then
            CnDB.Close()
            Return False
        End If

        ' Dati generici
        Sql = "select NumeroRigaOperazione, TitoloOperazione, NoteOperazione, TipoOperazione,"
        Sql &= " SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
        Sql &= " TipoOggetto, SIDOggetto,"
        Sql &= " TipoUtilizzoContratto, SIDContratto, SIDPriorità, SIDCopertura, "
        Sql &= " TipoUtilizzoGruppoSupporto, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
        Sql &= " dbo.FNTipoProblemaAutorizzazionePerServiziEnterprise(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3),"
        Sql &= " dbo.FNTipoProblemaAutorizzazionePerPostazioni(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3),"
        Sql &= " dbo.FNTipoProblemaAutorizzazionePerPostazioniOggettiHardwareContenuti(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3),"
        Sql &= " dbo.FNTipoProblemaAutorizzazionePerOggettiHardware(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)"
        Sql &= " from TipiPianoOperativoVersioniOperazioni"
        Sql &= " where SIDOrganizzazione = @SIDOrganizzazione"
        Sql &= "   and SIDTipoPianoOperativo1 = @SIDTipoPianoOperativo1"
        Sql &= "   and SIDTipoPianoOperativo2 = @SIDTipoPianoOperativo2"
        Sql &= "   and SIDTipoPianoOperativo3 = @SIDTipoPianoOperativo3"
        Sql &= "   and MajorVersion = @MajorVersion"
        Sql &= "   and MinorVersion = @MinorVersion"
        Sql &= "   and BuildVersion = @BuildVersion"

        Cmd = New SqlCommand(Sql, CnDB)
        Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
        Cmd.Parameters.AddWithValue("@SIDTipoPianoOperativo1", SIDTipoPianoOperativo1_internal)
        Cmd.Parameters.AddWithValue("@SIDTipoPianoOperativo2", SIDTipoPianoOperativo2_internal)
        Cmd.Parameters.AddWithValue("@SIDTipoPianoOperativo3", SIDTipoPianoOperativo3_internal)
        Cmd.Parameters.AddWithValue("@MajorVersion", NumeroVersione_internal.Major)
        Cmd.Parameters.AddWithValue("@MinorVersion", NumeroVersione_internal.Minor)
        Cmd.Parameters.AddWithValue("@BuildVersion", NumeroVersione_internal.Build)
        Try
            DrLetturaDati = Cmd.ExecuteReader
        Catch ex As Exception
            SwErroreCaricamentoDati_internal = True
            StringaErroreCaricamentoDati_internal = ex.Message
        End Try
        If SwErroreCaricamentoDati_internal = True Then
            CnDB.Close()
            Return False
        End If

        With DrLetturaDati
            ' Here too, an empty result is reported as a missing object.
            If .HasRows Then
                While .Read

                    Posizione = 0
                    NumeroRigaOperazione = .GetInt32(Posizione)
                    Posizione += 1
                    TitoloOperazione = Trim(.GetString(Posizione))
                    Posizione += 1
                    NoteOperazione = Trim(.GetString(Posizione))
                    Posizione += 1
                    TipoOperazionePianoOperativo = CType(.GetByte(Posizione), TipoOperazionePianoOperativo)
                    Posizione += 1
                    SIDTipoProblema1 = .GetGuid(Posizione)
                    Posizione += 1
                    SIDTipoProblema2 = .GetGuid(Posizione)
                    Posizione += 1
                    SIDTipoProblema3 = .GetGuid(Posizione)
                    Posizione += 1
                    TipoOggetto = CType(.GetByte(Posizione), TipoOggettoOperazionePianoOperativo)
                    Posizione += 1
                    SIDOggetto = .GetGuid(Posizione)
                    Posizione += 1
                    TipoUtilizzoContratto = CType(.GetByte(Posizione), ChiamataTipoUtilizzoContratto)
                    Posizione += 1
                    SIDContratto = .GetGuid(Posizione)
                    Posizione += 1
                    SIDPriorità = .GetGuid(Posizione)
                    Posizione += 1
                    SIDCopertura = .GetGuid(Posizione)
                    Posizione += 1
                    TipoUtilizzoGruppoSupporto = CType(.GetByte(Posizione), ChiamataTipoUtilizzoGruppoSupporto)
                    Posizione += 1
                    SIDTipoGruppoSupporto1 = .GetGuid(Posizione)
                    Posizione += 1
                    SIDTipoGruppoSupporto2 = .GetGuid(Posizione)
                    Posizione += 1
                    SIDGruppoSupporto = .GetGuid(Posizione)
                    Posizione += 1
                    SwCompatibileConServiziEnterprise = .GetBoolean(Posizione)
                    Posizione += 1
                    SwCompatibileConPostazioni = .GetBoolean(Posizione)
                    Posizione += 1
                    SwCompatibileConPostazioni20_3_7 = .GetBoolean(Posizione)
                    Posizione += 1
                    SwCompatibileConOggettiHardware = .GetBoolean(Posizione)

                    ' This mapping also appears in the draft loader, so a change to one has to be
                    ' made in both.
                    Select Case TipoUtilizzoContratto
                        Case ChiamataTipoUtilizzoContratto.NESSUN_CONTRATTO
                            SwUtilizzaContratto98 = True
                            SwUtilizzaContratto99 = False
                            SwUtilizzaContrattoSpecifico = False
                        Case ChiamataTipoUtilizzoContratto.CONTRATTO_PREDEFINITO
                            SwUtilizzaContratto98 = False
                            SwUtilizzaContratto99 = True
                            SwUtilizzaContrattoSpecifico = False
                        Case ChiamataTipoUtilizzoContratto.CONTRATTO_SPECIFICATO
                            SwUtilizzaContratto98 = False
                            SwUtilizzaContratto99 = False
                            SwUtilizzaContrattoSpecifico = True
                    End Select

                    Select Case TipoUtilizzoGruppoSupporto
                        Case ChiamataTipoUtilizzoGruppoSupporto.GRUPPO_SUPPORTO_PREDEFINITO
                            SwUtilizzaGruppoSupportoChiamante = True
                            SwUtilizzaGruppoSupportoSpecificoSuHardware = False
                        Case ChiamataTipoUtilizzoGruppoSupporto.GRUPPO_SUPPORTO_SPECIFICATO
                            SwUtilizzaGruppoSupportoChiamante = False
                            SwUtilizzaGruppoSupportoSpecificoSuHardware = True
                    End Select


                    ' Same dispatch as for drafts. Rows of other operation types are skipped.
                    Select Case TipoOperazionePianoOperativo
                        Case TipoOperazionePianoOperativo.OPERAZIONE_START
                            ControlloListaOperazioni.AggiungiOggettoControlloIniziale()
                        Case TipoOperazionePianoOperativo.OPERAZIONE_TICKET_IT
                            ControlloListaOperazioni.AggiungiOggettoControlloTicketIT(NumeroRigaOperazione, TitoloOperazione, NoteOperazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, SwCompatibileConServiziEnterprise, SwCompatibileConPostazioni, SwCompatibileConPostazioni20_3_7, SwCompatibileConOggettiHardware, TipoOggetto, SIDOggetto, SwUtilizzaContratto98, SwUtilizzaContratto99, SwUtilizzaContrattoSpecifico, SIDContratto, SIDPriorità, SIDCopertura, SwUtilizzaGruppoSupportoChiamante, SwUtilizzaGruppoSupportoSpecificoSuHardware, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto)
                    End Select
                End While
            Else
                SwErroreCaricamentoDati_internal = True
                StringaErroreCaricamentoDati_internal = My.Resources.L_oggetto_non_esiste
            End If
            .Close()
        End With
        CnDB.Close()

        Return Not SwErroreCaricamentoDati_internal
    End Function
    ' ************************************************************************************************
    ' * Carica i dati delle operazioni con GoTo verso la bozza o la versione di piano operativo selezionata
    ' **
    Public Function CaricaElencoOperazioniGoToBozza() As Boolean
        ' Reads the draft's successor links. Each link gives the source row number, three
        ' solution-type keys, the target row number and the target's title, and is attached to the
        ' source row's list entry.
        Dim Posizione As Integer = 0
        Dim CnDB As SqlConnection
        Dim Cmd As SqlCommand
        Dim DrLetturaDati As SqlDataReader = Nothing
        Dim Sql As String = ""
        Dim Sp As New SP(ConnectionTimeOut_internal)

        Dim NumeroRigaOperazione As Integer = 0
        Dim SIDTipoSoluzione1 As Guid = GUID_NULLO
        Dim SIDTipoSoluzione2 As Guid = GUID_NULLO
        Dim SIDTipoSoluzione3 As Guid = GUID_NULLO
        Dim NumeroRigaGoTo As Integer = 0
        Dim TitoloOperazione As String = ""

        CnDB = New SqlConnection(Sp.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

        Try
            ' Apro la connessione
            CnDB.Open()
        Catch ex As Exception
            SwErroreCaricamentoDati_internal = True
            StringaErroreCaricamentoDati_internal = ex.Message
        End Try
        If SwErroreCaricamentoDati_internal = True Then
            CnDB.Close()
            Return False
        End If

        ' Dati generici
        Sql = "select TipiPianoOperativoBozzeOperazioniAzioniSuccessive.NumeroRigaOperazione, TipiPianoOperativoBozzeOperazioniAzioniSuccessive.SIDTipoSoluzione1,"
        Sql &= " TipiPianoOperativoBozzeOperazioniAzioniSuccessive.SIDTipoSoluzione2, TipiPianoOperativoBozzeOperazioniAzioniSuccessive.SIDTipoSoluzione3,"
        ' TitoloOperazione comes from the joined operations table, so it is the title of the GoTo
        ' target, not of the source row.
        Sql &= " TipiPianoOperativoBozzeOperazioniAzioniSuccessive.NumeroRigaGoTo, TipiPianoOperativoBozzeOperazioni.TitoloOperazione"
        Sql &= " from TipiPianoOperativoBozzeOperazioniAzioniSuccessive"
        ' Inner join on the target row: a link whose NumeroRigaGoTo has no matching operation in
        ' the same draft is not returned.
        Sql &= " inner join TipiPianoOperativoBozzeOperazioni"
        Sql &= "   on TipiPianoOperativoBozzeOperazioniAzioniSuccessive.SIDOrganizzazione = TipiPianoOperativoBozzeOperazioni.SIDOrganizzazione"
        Sql &= "   and TipiPianoOperativoBozzeOperazioniAzioniSuccessive.SIDTipoPianoOperativo1 = TipiPianoOperativoBozzeOperazioni.SIDTipoPianoOperativo1"
        Sql &= "   and TipiPianoOperativoBozzeOperazioniAzioniSuccessive.SIDTipoPianoOperativo2 = TipiPianoOperativoBozzeOperazioni.SIDTipoPianoOperativo2"
        Sql &= "   and TipiPianoOperativoBozzeOperazioniAzioniSuccessive.SIDTipoPianoOperativo3 = TipiPianoOperativoBozzeOperazioni.SIDTipoPianoOperativo3"
        ' The join matches draft names with the same trimmed, case-insensitive rule as the WHERE
        ' clause.
        Sql &= "   and upper(ltrim(rtrim(TipiPianoOperativoBozzeOperazioniAzioniSuccessive.DescrizioneBozzaPianoOperativo))) = upper(ltrim(rtrim(TipiPianoOperativoBozzeOperazioni.DescrizioneBozzaPianoOperativo)))"
        Sql &= "   and TipiPianoOperativoBozzeOperazioniAzioniSuccessive.NumeroRigaGoTo = TipiPianoOperativoBozzeOperazioni.NumeroRigaOperazione"
        Sql &= " where TipiPianoOperativoBozzeOperazioniAzioniSuccessive.SIDOrganizzazione = @SIDOrganizzazione"
        Sql &= "   and TipiPianoOperativoBozzeOperazioniAzioniSuccessive.SIDTipoPianoOperativo1 = @SIDTipoPianoOperativo1"
        Sql &= "   and TipiPianoOperativoBozzeOperazioniAzioniSuccessive.SIDTipoPianoOperativo2 = @SIDTipoPianoOperativo2"
        Sql &= "   and TipiPianoOperativoBozzeOperazioniAzioniSuccessive.SIDTipoPianoOperativo3 = @SIDTipoPianoOperativo3"
        Sql &= "   and upper(ltrim(rtrim(TipiPianoOperativoBozzeOperazioniAzioniSuccessive.DescrizioneBozzaPianoOperativo))) = upper(ltrim(rtrim(@DescrizioneBozzaPianoOperativo)))"

        Cmd = New SqlCommand(Sql, CnDB)
        Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
        Cmd.Parameters.AddWithValue("@SIDTipoPianoOperativo1", SIDTipoPianoOperativo1_internal)
        Cmd.Parameters.AddWithValue("@SIDTipoPianoOperativo2", SIDTipoPianoOperativo2_internal)
        Cmd.Parameters.AddWithValue("@SIDTipoPianoOperativo3", SIDTipoPianoOperativo3_internal)
        Cmd.Parameters.AddWithValue("@DescrizioneBozzaPianoOperativo", DescrizioneBozzaOVersionePianoOperativo_internal.ToString)
        Try
            DrLetturaDati = Cmd.ExecuteReader
        Catch ex As Exception
            SwErroreCaricamentoDati_internal = True
            StringaErroreCaricamentoDati_internal = ex.Message
        End Try
        If SwErroreCaricamentoDati_internal = True Then
            CnDB.Close()
            Return False
        End If

        With DrLetturaDati
            ' There is no Else: a draft without links is normal and sets no error.
            If .HasRows Then
                While .Read

                    Posizione = 0
                    NumeroRigaOperazione = .GetInt32(Posizione)
                    Posizione += 1
                    SIDTipoSoluzione1 = .GetGuid(Posizione)
                    Posizione += 1
                    SIDTipoSoluzione2 = .GetGuid(Posizione)
                    Posizione += 1
                    SIDTipoSoluzione3 = .GetGuid(Posizione)
                    Posizione += 1
                    NumeroRigaGoTo = .GetInt32(Posizione)
                    Posizione += 1
                    TitoloOperazione = .GetString(Posizione).Trim

                    ' NumeroRigaOperazione is used directly as the position in the scroll list's
                    ' Controls. The operations must therefore already be loaded, and each row
                    ' number must equal its entry's position; an index outside the collection
                    ' throws. The cast requires the entry to be a
                    ' ListaOperazioniControlloContenuto_virtual.
                    CType(ControlloListaOperazioni.ControlloListaControlliScorrevole.Controls(NumeroRigaOperazione), ListaOperazioniControlloContenuto_virtual).AggiungiOperazioneGoToSenzaWizard(SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3, NumeroRigaGoTo, TitoloOperazione)
                End While
            End If
            .Close()
        End With
        CnDB.Close()

        ' Returns False when an earlier loader left the shared flag set, even if this query
        ' succeeded.
        Return Not SwErroreCaricamentoDati_internal
    End Function
    ' ************************************************************************************************
    ' * Carica i dati delle operazioni con GoTo verso la bozza o la versione di piano operativo selezionata
    ' **
    Public Function CaricaElencoOperazioniGoToVersione() As Boolean
        ' Version counterpart of the draft GoTo loader. It joins links to operations of the same
        ' version and attaches them by row position in the same way.
        Dim Posizione As Integer = 0
        Dim CnDB As SqlConnection
        Dim Cmd As SqlCommand
        Dim DrLetturaDati As SqlDataReader = Nothing
        Dim Sql As String = ""
        Dim Sp As New SP(ConnectionTimeOut_internal)

        Dim NumeroRigaOperazione As Integer = 0
        Dim SIDTipoSoluzione1 As Guid = GUID_NULLO
        Dim SIDTipoSoluzione2 As Guid = GUID_NULLO
        Dim SIDTipoSoluzione3 As Guid = GUID_NULLO
        Dim NumeroRigaGoTo As Integer = 0
        Dim TitoloOperazione As String = ""

        CnDB = New SqlConnection(Sp.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

        Try
            ' Apro la connessione
            CnDB.Open()
        Catch ex As Exception
            SwErroreCaricamentoDati_internal = True
            StringaErroreCaricamentoDati_internal = ex.Message
        End Try
        If SwErroreCaricamentoDati_internal = True Then
            CnDB.Close()
            Return False
        End If

        ' Dati generici
        Sql = "select TipiPianoOperativoVersioniOperazioniAzioniSuccessive.NumeroRigaOperazione, TipiPianoOperativoVersioniOperazioniAzioniSuccessive.SIDTipoSoluzione1,"
        Sql &= " TipiPianoOperativoVersioniOperazioniAzioniSuccessive.SIDTipoSoluzione2, TipiPianoOperativoVersioniOperazioniAzioniSuccessive.SIDTipoSoluzione3,"
        Sql &= " TipiPianoOperativoVersioniOperazioniAzioniSuccessive.NumeroRigaGoTo, TipiPianoOperativoVersioniOperazioni.TitoloOperazione"
        Sql &= " from TipiPianoOperativoVersioniOperazioniAzioniSuccessive"
        Sql &= " inner join TipiPianoOperativoVersioniOperazioni"
        Sql &= "   on TipiPianoOperativoVersioniOperazioniAzioniSuccessive.SIDOrganizzazione = TipiPianoOperativoVersioniOperazioni.SIDOrganizzazione"
        Sql &= "   and TipiPianoOperativoVersioniOperazioniAzioniSuccessive.SIDTipoPianoOperativo1 = TipiPianoOperativoVersioniOperazioni.SIDTipoPianoOperativo1"
        Sql &= "   and TipiPianoOperativoVersioniOperazioniAzioniSuccessive.SIDTipoPianoOperativo2 = TipiPianoOperativoVersioniOperazioni.SIDTipoPianoOperativo2"
        Sql &= "   and TipiPianoOperativoVersioniOperazioniAzioniSuccessive.SIDTipoPianoOperativo3 = TipiPianoOperativoVersioniOperazioni.SIDTipoPianoOperativo3"
        ' The version parts in the join keep each link paired with the operations of its own
        ' version.
        Sql &= "   and TipiPianoOperativoVersioniOperazioniAzioniSuccessive.MajorVersion = TipiPianoOperativoVersioniOperazioni.MajorVersion"
        Sql &= "   and TipiPianoOperativoVersioniOperazioniAzioniSuccessive.MinorVersion = TipiPianoOperativoVersioniOperazioni.MinorVersion"
        Sql &= "   and TipiPianoOperativoVersioniOperazioniAzioniSuccessive.BuildVersion = TipiPianoOperativoVersioniOperazioni.BuildVersion"
        Sql &= "   and TipiPianoOperativoVersioniOperazioniAzioniSuccessive.NumeroRigaGoTo = TipiPianoOperativoVersioniOperazioni.NumeroRigaOperazione"
        Sql &= " where TipiPianoOperativoVersioniOperazioniAzioniSuccessive.SIDOrganizzazione = @SIDOrganizzazione"
        Sql &= "   and TipiPianoOperativoVersioniOperazioniAzioniSuccessive.SIDTipoPianoOperativo1 = @SIDTipoPianoOperativo1"
        Sql &= "   and TipiPianoOperativoVersioniOperazioniAzioniSuccessive.SIDTipoPianoOperativo2 = @SIDTipoPianoOperativo2"
        Sql &= "   and TipiPianoOperativoVersioniOperazioniAzioniSuccessive.SIDTipoPianoOperativo3 = @SIDTipoPianoOperativo3"
        Sql &= "   and TipiPianoOperativoVersioniOperazioniAzioniSuccessive.MajorVersion = @MajorVersion"
        Sql &= "   and TipiPianoOperativoVersioniOperazioniAzioniSuccessive.MinorVersion = @MinorVersion"
        Sql &= "   and TipiPianoOperativoVersioniOperazioniAzioniSuccessive.BuildVersion = @BuildVersion"

        Cmd = New SqlCommand(Sql, CnDB)
        Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
        Cmd.Parameters.AddWithValue("@SIDTipoPianoOperativo1", SIDTipoPianoOperativo1_internal)
        Cmd.Parameters.AddWithValue("@SIDTipoPianoOperativo2", SIDTipoPianoOperativo2_internal)
        Cmd.Parameters.AddWithValue("@SIDTipoPianoOperativo3", SIDTipoPianoOperativo3_internal)
        Cmd.Parameters.AddWithValue("@MajorVersion", NumeroVersione_internal.Major)
        Cmd.Parameters.AddWithValue("@MinorVersion", NumeroVersione_internal.Minor)
        Cmd.Parameters.AddWithValue("@BuildVersion", NumeroVersione_internal.Build)
        Try
            DrLetturaDati = Cmd.ExecuteReader
        Catch ex As Exception
            SwErroreCaricamentoDati_internal = True
            StringaErroreCaricamentoDati_internal = ex.Message
        End Try
        If SwErroreCaricamentoDati_internal = True Then
            CnDB.Close()
            Return False
        End If

        With DrLetturaDati
            If .HasRows Then
                While .Read

                    Posizione = 0
                    NumeroRigaOperazione = .GetInt32(Posizione)
                    Posizione += 1
                    SIDTipoSoluzione1 = .GetGuid(Posizione)
                    Posizione += 1
                    SIDTipoSoluzione2 = .GetGuid(Posizione)
                    Posizione += 1
                    SIDTipoSoluzione3 = .GetGuid(Posizione)
                    Posizione += 1
                    NumeroRigaGoTo = .GetInt32(Posizione)
                    Posizione += 1
                    TitoloOperazione = .GetString(Posizione).Trim

                    ' Same position-based lookup as for drafts, so the version operations loader
                    ' has to run first.
                    CType(ControlloListaOperazioni.ControlloListaControlliScorrevole.Controls(NumeroRigaOperazione), ListaOperazioniControlloContenuto_virtual).AggiungiOperazioneGoToSenzaWizard(SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3, NumeroRigaGoTo, TitoloOperazione)
                End While
            End If
            .Close()
        End With
        CnDB.Close()

        Return Not SwErroreCaricamentoDati_internal
    End Function
    ' ************************************************************************************************
    ' * Scrive i dati modificati nel database
    ' **
    Public Function OLD_ScriviDatiConNome() As Boolean
        ' Saves in one of two ways, depending on the current number. For a version, it asks for
        ' confirmation and re-creates that same version. For a draft, it opens
        ' FormSalvaBozzaOVersione and then, based on the NuovaBozza and NuovaVersione values read
        ' after the dialog, saves either a draft or a new version.
        Dim SwErrore As Boolean = False
        ' Risp starts at Yes, so a path that asks no question goes ahead and saves.
        Dim Risp As DialogResult = MsgBoxResult.Yes
        Dim Sp As New SP(ConnectionTimeOut_internal)
        Dim FormSalva As New FormSalvaBozzaOVersione
        Dim NuovaBozza As Boolean = False
        Dim NuovaVersione As Version = New Version(0, 0, 0)
        ' RigaErrore and PosizioneErrore are passed to the SP calls and inspected afterwards to
        ' choose the error message.
        Dim RigaErrore As Integer = 0
        Dim PosizioneErrore As Integer = 0

        If NumeroVersione_internal <> New Version(0, 0, 0) Then
            Risp = MsgBox(My.Resources.Confermi_la_modifica_dell_oggetto, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)
            If Risp = DialogResult.Yes Then
                ' The whole operation list is sent as XML from
                ' ControlloListaOperazioni.ListaOperazioniXML. The header values come from the
                ' private fields, not from the controls.
                Sp.SPTipoPianoOperativoVersioneCrea(NomeServer_internal, NomeDatabase_internal, RigaErrore, PosizioneErrore, SIDOrganizzazione_internal, SIDTipoPianoOperativo1_internal, SIDTipoPianoOperativo2_internal, SIDTipoPianoOperativo3_internal, NumeroVersione_internal.Major, NumeroVersione_internal.Minor, NumeroVersione_internal.Build, DescrizioneBozzaOVersionePianoOperativo_internal, TipoOggettoGruppoOggettiSelezionato_internal, NoteBozzaPianoOperativo_internal, ControlloListaOperazioni.ListaOperazioniXML)
                ' Success or failure is read from the SP object after the call.
                SwErrore = Sp.ErroreProcedura
                Dim DescrizioneErroreProcedura As String = Sp.DescrizioneErrore
                If SwErrore = False Then
                    MsgBox(My.Resources.L_oggetto_è_stato_modificato_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
                Else
                    ' When RigaErrore is -1 or PosizioneErrore is 0, only the procedure's text is
                    ' shown. Otherwise the row is named: for example, RigaErrore 4 produces the
                    ' "at row" resource, " 4. ", the "system returned" resource, ": " and the
                    ' text.
                    If RigaErrore = -1 Or PosizioneErrore = 0 Then
                        MsgBox(Sp.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Else
                        MsgBox(My.Resources.Errore_durante_il_salvataggio_della_versione_alla_riga & " " & RigaErrore & ". " & My.Resources.Il_sistema_ha_restituito_l_errore & ": " & Sp.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                End If
            Else
                ' Declining counts as an error, so ValoriSalvati is not raised and the method
                ' returns False.
                SwErrore = True
            End If
        Else
            If FormSalva.ShowDialogConDati(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDTipoPianoOperativo1_internal, SIDTipoPianoOperativo2_internal, SIDTipoPianoOperativo3_internal, DescrizioneBozzaOVersionePianoOperativo_internal, NuovaBozza, NuovaVersione) = True Then
                If NuovaBozza = False Then
                    ' The overwrite question is asked only if a draft with the same name exists.
                    ' When the check itself fails it reports True, so the question is asked in
                    ' that case too.
                    If BozzaGiàEsistente() = True Then
                        Risp = MsgBox(My.Resources.Un_oggetto_con_lo_stesso_nome_è_già_presente & ". " & My.Resources.Vuoi_sovrascriverlo, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)
                    End If
                    If Risp = DialogResult.Yes Then
                        Sp.SPTipoPianoOperativoBozzaCreaOModifica(NomeServer_internal, NomeDatabase_internal, RigaErrore, PosizioneErrore, SIDOrganizzazione_internal, SIDTipoPianoOperativo1_internal, SIDTipoPianoOperativo2_internal, SIDTipoPianoOperativo3_internal, DescrizioneBozzaOVersionePianoOperativo_internal, TipoOggettoGruppoOggettiSelezionato_internal, NoteBozzaPianoOperativo_internal, ControlloListaOperazioni.ListaOperazioniXML)
                        SwErrore = Sp.ErroreProcedura
                        Dim DescrizioneErroreProcedura As String = Sp.DescrizioneErrore
                        If SwErrore = False Then
                            MsgBox(My.Resources.La_bozza_è_stata_salvata_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
                        Else
                            If RigaErrore = -1 Or PosizioneErrore = 0 Then
                                MsgBox(Sp.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            Else
                                MsgBox(My.Resources.Errore_durante_il_salvataggio_della_bozza_alla_riga & " " & RigaErrore & ". " & My.Resources.Il_sistema_ha_restituito_l_errore & ": " & Sp.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            End If
                        End If
                    Else
                        SwErrore = True
                    End If
                Else
                    Sp.SPTipoPianoOperativoVersioneCrea(NomeServer_internal, NomeDatabase_internal, RigaErrore, PosizioneErrore, SIDOrganizzazione_internal, SIDTipoPianoOperativo1_internal, SIDTipoPianoOperativo2_internal, SIDTipoPianoOperativo3_internal, NuovaVersione.Major, NuovaVersione.Minor, NuovaVersione.Build, DescrizioneBozzaOVersionePianoOperativo_internal, TipoOggettoGruppoOggettiSelezionato_internal, NoteBozzaPianoOperativo_internal, ControlloListaOperazioni.ListaOperazioniXML)
                    SwErrore = Sp.ErroreProcedura
                    Dim DescrizioneErroreProcedura As String = Sp.DescrizioneErrore
                    If SwErrore = False Then
                        ' After a new version is created, the control switches to that number, so
                        ' later saves and the NumeroVersione property refer to it. The captions
                        ' are not changed here.
                        NumeroVersione_internal = NuovaVersione
                        MsgBox(My.Resources.La_versione_è_stata_salvata_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
                    Else
                        If RigaErrore = -1 Or PosizioneErrore = 0 Then
                            MsgBox(Sp.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Else
                            MsgBox(My.Resources.Errore_durante_il_salvataggio_della_versione_alla_riga & " " & RigaErrore & ". " & My.Resources.Il_sistema_ha_restituito_l_errore & ": " & Sp.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If
                    End If
                End If
            Else
                SwErrore = True
            End If
        End If

        If SwErrore = False Then
            ' Segnala che i valori (dell'oggetto caricato) sono stati salvati
            RaiseEvent ValoriSalvati()
        End If

        Return Not SwErrore
    End Function
    ''' <summary>
    ''' Always opens FormSalvaBozzaOVersione, pre-filled with the keys, the current description and
    ''' the current number. When NuovaBozza is False afterwards, it saves a draft under the
    ''' description, asking before overwriting an existing name. When NuovaBozza is True, it creates
    ''' version NuovaVersione. Returns True only if the save ran without error.
    ''' </summary>
    Public Function ScriviDatiConNome() As Boolean
        Dim SwErrore As Boolean = False
        Dim Risp As DialogResult = MsgBoxResult.Yes
        Dim Sp As New SP(ConnectionTimeOut_internal)
        Dim FormSalva As New FormSalvaBozzaOVersione
        Dim NuovaBozza As Boolean = False
        ' Starts from the current number, so the dialog receives the loaded version, or 0.0.0 for
        ' a draft.
        Dim NuovaVersione As Version = NumeroVersione
        Dim RigaErrore As Integer = 0
        Dim PosizioneErrore As Integer = 0

        If FormSalva.ShowDialogConDati(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDTipoPianoOperativo1_internal, SIDTipoPianoOperativo2_internal, SIDTipoPianoOperativo3_internal, DescrizioneBozzaOVersionePianoOperativo_internal, NuovaBozza, NuovaVersione) = True Then
            If NuovaBozza = False Then
                If BozzaGiàEsistente() = True Then
                    Risp = MsgBox(My.Resources.Un_oggetto_con_lo_stesso_nome_è_già_presente & ". " & My.Resources.Vuoi_sovrascriverlo, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)
                End If
                ' Also reached with Yes when no draft of that name exists, because Risp starts at
                ' Yes.
                If Risp = DialogResult.Yes Then
                    Sp.SPTipoPianoOperativoBozzaCreaOModifica(NomeServer_internal, NomeDatabase_internal, RigaErrore, PosizioneErrore, SIDOrganizzazione_internal, SIDTipoPianoOperativo1_internal, SIDTipoPianoOperativo2_internal, SIDTipoPianoOperativo3_internal, DescrizioneBozzaOVersionePianoOperativo_internal, TipoOggettoGruppoOggettiSelezionato_internal, NoteBozzaPianoOperativo_internal, ControlloListaOperazioni.ListaOperazioniXML)
                    SwErrore = Sp.ErroreProcedura
                    Dim DescrizioneErroreProcedura As String = Sp.DescrizioneErrore
                    If SwErrore = False Then
                        MsgBox(My.Resources.La_bozza_è_stata_salvata_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
                    Else
                        If RigaErrore = -1 Or PosizioneErrore = 0 Then
                            MsgBox(Sp.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Else
                            MsgBox(My.Resources.Errore_durante_il_salvataggio_della_bozza_alla_riga & " " & RigaErrore & ". " & My.Resources.Il_sistema_ha_restituito_l_errore & ": " & Sp.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If
                    End If
                Else
                    ' Declining the overwrite returns False and raises no event.
                    SwErrore = True
                End If
            Else
                Sp.SPTipoPianoOperativoVersioneCrea(NomeServer_internal, NomeDatabase_internal, RigaErrore, PosizioneErrore, SIDOrganizzazione_internal, SIDTipoPianoOperativo1_internal, SIDTipoPianoOperativo2_internal, SIDTipoPianoOperativo3_internal, NuovaVersione.Major, NuovaVersione.Minor, NuovaVersione.Build, DescrizioneBozzaOVersionePianoOperativo_internal, TipoOggettoGruppoOggettiSelezionato_internal, NoteBozzaPianoOperativo_internal, ControlloListaOperazioni.ListaOperazioniXML)
                SwErrore = Sp.ErroreProcedura
                Dim DescrizioneErroreProcedura As String = Sp.DescrizioneErrore
                If SwErrore = False Then
                    ' Only a successful version creation updates the stored number. A draft save
                    ' leaves it unchanged.
                    NumeroVersione_internal = NuovaVersione
                    MsgBox(My.Resources.La_versione_è_stata_salvata_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
                Else
                    If RigaErrore = -1 Or PosizioneErrore = 0 Then
                        MsgBox(Sp.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Else
                        MsgBox(My.Resources.Errore_durante_il_salvataggio_della_versione_alla_riga & " " & RigaErrore & ". " & My.Resources.Il_sistema_ha_restituito_l_errore & ": " & Sp.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                End If
            End If
        Else
            ' Cancelling the dialog returns False without saving anything.
            SwErrore = True
        End If

        If SwErrore = False Then
            ' Segnala che i valori (dell'oggetto caricato) sono stati salvati
            RaiseEvent ValoriSalvati()
        End If

        Return Not SwErrore
    End Function
    ' ************************************************************************************************
    ' * Scrive i dati modificati nel database
    ' **
    Public Function ScriviDati() As Boolean
        ' Saves under the current identity after one confirmation. A version (number other than
        ' 0.0.0) is re-created with its own Major, Minor and Build. A draft is created or
        ' overwritten by its description, with no name check.
        Dim SwErrore As Boolean = False
        Dim Sp As New SP(ConnectionTimeOut_internal)
        Dim RigaErrore As Integer = 0
        Dim PosizioneErrore As Integer = 0

        If MsgBox(My.Resources.Confermi_la_modifica_dell_oggetto, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            If NumeroVersione_internal <> New Version(0, 0, 0) Then
                Sp.SPTipoPianoOperativoVersioneCrea(NomeServer_internal, NomeDatabase_internal, RigaErrore, PosizioneErrore, SIDOrganizzazione_internal, SIDTipoPianoOperativo1_internal, SIDTipoPianoOperativo2_internal, SIDTipoPianoOperativo3_internal, NumeroVersione_internal.Major, NumeroVersione_internal.Minor, NumeroVersione_internal.Build, DescrizioneBozzaOVersionePianoOperativo_internal, TipoOggettoGruppoOggettiSelezionato_internal, NoteBozzaPianoOperativo_internal, ControlloListaOperazioni.ListaOperazioniXML)
            Else
                Sp.SPTipoPianoOperativoBozzaCreaOModifica(NomeServer_internal, NomeDatabase_internal, RigaErrore, PosizioneErrore, SIDOrganizzazione_internal, SIDTipoPianoOperativo1_internal, SIDTipoPianoOperativo2_internal, SIDTipoPianoOperativo3_internal, DescrizioneBozzaOVersionePianoOperativo_internal, TipoOggettoGruppoOggettiSelezionato_internal, NoteBozzaPianoOperativo_internal, ControlloListaOperazioni.ListaOperazioniXML)
            End If

            ' Both branches share the error handling below.
            SwErrore = Sp.ErroreProcedura
            Dim DescrizioneErroreProcedura As String = Sp.DescrizioneErrore
            If SwErrore = False Then
                MsgBox(My.Resources.L_oggetto_è_stato_modificato_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
            Else
                If RigaErrore = -1 Or PosizioneErrore = 0 Then
                    MsgBox(Sp.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Else
                    MsgBox(My.Resources.Errore_durante_il_salvataggio_della_versione_alla_riga & " " & RigaErrore & ". " & My.Resources.Il_sistema_ha_restituito_l_errore & ": " & Sp.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
            End If
        Else
            ' Answering No skips the save, returns False and raises no event.
            SwErrore = True
        End If

        If SwErrore = False Then
            ' Segnala che i valori (dell'oggetto caricato) sono stati salvati
            RaiseEvent ValoriSalvati()
        End If

        Return Not SwErrore
    End Function
    ' ************************************************************************************************
    ' * Se il nome di una bozza è già utilizzato restituisce True
    ' **
    Public Function BozzaGiàEsistente() As Boolean
        ' Counts drafts with the same organization, type keys and description, using the trimmed,
        ' case-insensitive rule. count(*) always returns one row, so the result is True for any
        ' count above 0.
        Dim GiàEsistente As Boolean = False
        Dim SwErrore As Boolean = False
        Dim CnDB As SqlConnection
        Dim Cmd As SqlCommand
        Dim DrLetturaDati As SqlDataReader = Nothing
        Dim Sql As String = ""
        Dim Sp As New SP(ConnectionTimeOut_internal)

        CnDB = New SqlConnection(Sp.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

        Try
            ' Apro la connessione
            CnDB.Open()
        Catch ex As Exception
            SwErrore = True
            ' A failure to open also sets the shared loading flag and message.
            SwErroreCaricamentoDati_internal = True
            StringaErroreCaricamentoDati_internal = ex.Message
        End Try
        ' True is also returned when the check could not run, so the caller asks before
        ' overwriting.
        If SwErrore = True Then Return True

        ' Dati generici
        Sql = "select count(*)"
        Sql &= " from TipiPianoOperativoBozze"
        Sql &= " where SIDOrganizzazione = @SIDOrganizzazione"
        Sql &= "   and SIDTipoPianoOperativo1 = @SIDTipoPianoOperativo1"
        Sql &= "   and SIDTipoPianoOperativo2 = @SIDTipoPianoOperativo2"
        Sql &= "   and SIDTipoPianoOperativo3 = @SIDTipoPianoOperativo3"
        Sql &= "   and upper(ltrim(rtrim(DescrizioneBozzaPianoOperativo))) = upper(ltrim(rtrim(@DescrizioneBozzaPianoOperativo)))"

        Cmd = New SqlCommand(Sql, CnDB)
        Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
        Cmd.Parameters.AddWithValue("@SIDTipoPianoOperativo1", SIDTipoPianoOperativo1_internal)
        Cmd.Parameters.AddWithValue("@SIDTipoPianoOperativo2", SIDTipoPianoOperativo2_internal)
        Cmd.Parameters.AddWithValue("@SIDTipoPianoOperativo3", SIDTipoPianoOperativo3_internal)
        Cmd.Parameters.AddWithValue("@DescrizioneBozzaPianoOperativo", DescrizioneBozzaOVersionePianoOperativo_internal.ToString)
        Try
            DrLetturaDati = Cmd.ExecuteReader
        Catch ex As Exception
            SwErrore = True
            SwErroreCaricamentoDati_internal = True
            ' A query failure is shown in a message box rather than stored in the message field.
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If SwErrore = True Then
            CnDB.Close()
            Return True
        End If

        With DrLetturaDati
            If .HasRows Then
                .Read()
                If .GetInt32(0) = 0 Then
                    GiàEsistente = False
                Else
                    GiàEsistente = True
                End If
            End If
            .Close()
        End With
        CnDB.Close()

        Return GiàEsistente
    End Function
    ' ************************************************************************************************
    ' * Apre il FormDiagrammaDiFlussoPianoOperativo
    ' **
    Public Sub MostraDiagrammaDiFlusso()
        ' Passes the connection settings and the live operation-list control itself, so the flow
        ' chart works on the list as currently edited rather than on a fresh database read.
        Dim FormDiagramma As New FormDiagrammaDiFlussoPianoOperativo
        FormDiagramma.ShowDialogConDati(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, ControlloListaOperazioni)
    End Sub

    ''' <summary>
    ''' Reports 0.0.0 for a draft, including a version that an edit turned into a draft. After
    ''' ScriviDatiConNome creates a version, it reports the new number.
    ''' </summary>
    Public ReadOnly Property NumeroVersione() As Version
        Get
            Return NumeroVersione_internal
        End Get
    End Property

    ''' <summary>
    ''' Trimmed description, as last set by the text box or by a loader.
    ''' </summary>
    Public ReadOnly Property DescrizioneBozzaOVersionePianoOperativo() As String
        Get
            Return DescrizioneBozzaOVersionePianoOperativo_internal
        End Get
    End Property

    Public ReadOnly Property TipoOggettoGruppoOggetti() As TipoOggettoOperazionePianoOperativo
        Get
            Return TipoOggettoGruppoOggettiSelezionato_internal
        End Get
    End Property
    ' ********************************************************************************
    ' * Gestione degli eventi
    ' **
    Private Sub TextBoxDescrizioneBozzaPianoOperativo_TextChanged(sender As Object, e As EventArgs) Handles TextBoxDescrizioneBozzaOVersionePianoOperativo.TextChanged
        ' Runs during loading as well, since it does not check the loading flag. The trimmed text
        ' becomes the name used by BozzaGiàEsistente and by the save procedures.
        DescrizioneBozzaOVersionePianoOperativo_internal = Trim(TextBoxDescrizioneBozzaOVersionePianoOperativo.Text)

        RaiseEvent ValoriModificati()
    End Sub

    Private Sub ImageComboTipoOggettiGruppoOggetti_Load(sender As Object, e As EventArgs) Handles ImageComboTipoOggettiGruppoOggetti.Load

    End Sub

    Private Sub ImageComboTipoOggettiGruppoOggetti_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboTipoOggettiGruppoOggetti.SelectedIndexChanged
        Dim TipoOggettoPrecedenteCheForzaReset As TipoOggettoOperazionePianoOperativo = TipoOggettoOperazionePianoOperativo.OGGETTO_PREDEFINITO_O_NESSUN_OGGETTO
        Dim SwErrore As Boolean = False
        ' Risp starts at Yes, so for a draft the compatibility check below runs without any
        ' question.
        Dim Risp As System.Windows.Forms.DialogResult = System.Windows.Forms.DialogResult.Yes

        ' Ignores changes made by the loaders and by the revert below.
        If SwControlloInCaricamento_internal = True Then Return

        ' For a version, the conversion to a draft is confirmed and applied before the
        ' compatibility check. A failed check therefore reverts the combo but leaves the control
        ' in draft mode.
        If NumeroVersione_internal <> New Version(0, 0, 0) Then
            ' *************************************************************************************************************
            ' * Se sto modificando una versione la trasformo in bozza
            ' **
            Risp = MsgBox(My.Resources.Questa_modifica_trasformerà_la_versione_ufficiale_in_una_bozza & ". " & My.Resources.Confermi_la_tua_scelta, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)
            If Risp = DialogResult.Yes Then
                ' 0.0.0 switches every later save to the draft procedures, and the captions below
                ' hide the version display.
                NumeroVersione_internal = New Version(0, 0, 0)

                LabelDescrizioneBozza.Visible = True
                LabelDescrizioneVersione.Visible = False
                ControlloVersione.Visible = False
                MsgBox(My.Resources.La_versione_ufficiale_è_stata_trasformata_in_una_bozza_perché_è_stata_modificata, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            Else
                ' Declining leaves Risp at No, which skips the check and goes straight to the
                ' revert.
                SwErrore = True
            End If
        End If

        If Risp = DialogResult.Yes Then
            ' *************************************************************************************************************
            ' * Verifico che gli oggetti utilizzati nelle operazioni siano compatibili con il tipo di oggetto selezionato
            ' * ad esempio non si può, impostando il tipo oggetto su postazione poi caricare l'operazione con un oggetto
            ' **              hardware non contenuto nella postazione
            ' **
            TipoOggettoPrecedenteCheForzaReset = CType(ImageComboTipoOggettiGruppoOggetti.SelectedItem.Tag, TipoOggettoOperazionePianoOperativo)

            ' Each list entry is checked against the type read from the new selection's Tag.
            ' Entries with CodiceOperazione 0 are skipped, and only entries using the default
            ' object can fail. For example, POSTAZIONE fails on an entry with
            ' SwUsaOggettoPredefinito True and SwCompatibileConPostazioni False.
            For Each Riga As ListaOperazioniControlloContenuto_virtual In ControlloListaOperazioni.ControlloListaControlliScorrevole.Controls
                If Riga.CodiceOperazione <> 0 Then
                    Select Case TipoOggettoPrecedenteCheForzaReset
                        Case TipoOggettoOperazionePianoOperativo.OGGETTO_PREDEFINITO_O_NESSUN_OGGETTO
                            If Riga.SwUsaOggettoPredefinito = True Then
                                ' With no object type, any entry that uses the default object
                                ' fails. The first failing entry is reported and the loop stops.
                                MsgBox(My.Resources.Errore_nell_operazione & " " & Riga.CodiceOperazione & " - " & Riga.TitoloOperazione & ". " & My.Resources.L_operazione_non_può_utilizzare_l_oggetto_predefinito_perché_il_Piano_Operativo_non_ha_un_gruppo_di_oggetti_predefinito, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                SwErrore = True
                                Exit For
                            End If
                        Case TipoOggettoOperazionePianoOperativo.OGGETTO_HARDWARE
                            If Riga.SwUsaOggettoPredefinito = True And Riga.SwCompatibileConOggettiHardware = False Then
                                MsgBox(My.Resources.Errore_nell_operazione & " " & Riga.CodiceOperazione & " - " & Riga.TitoloOperazione & ". " & My.Resources.L_operazione_non_può_utilizzare_l_oggetto_predefinito_del_Piano_Operativo_quando_il_tipo_di_oggetti_predefiniti_è & " """ & My.Resources.Oggetto_hardware & """", MsgBoxStyle.Critical, My.Resources.Attenzione)
                                SwErrore = True
                                Exit For
                            End If
                        Case TipoOggettoOperazionePianoOperativo.POSTAZIONE
                            If Riga.SwUsaOggettoPredefinito = True And Riga.SwCompatibileConPostazioni = False Then
                                MsgBox(My.Resources.Errore_nell_operazione & " " & Riga.CodiceOperazione & " - " & Riga.TitoloOperazione & ". " & My.Resources.L_operazione_non_può_utilizzare_l_oggetto_predefinito_del_Piano_Operativo_quando_il_tipo_di_oggetti_predefiniti_è & " """ & My.Resources.Postazione & """", MsgBoxStyle.Critical, My.Resources.Attenzione)
                                SwErrore = True
                                Exit For
                            End If
                        Case TipoOggettoOperazionePianoOperativo.SERVIZIO_ENTERPRISE
                            If Riga.SwUsaOggettoPredefinito = True And Riga.SwCompatibileConServiziEnterprise = False Then
                                MsgBox(My.Resources.Errore_nell_operazione & " " & Riga.CodiceOperazione & " - " & Riga.TitoloOperazione & ". " & My.Resources.L_operazione_non_può_utilizzare_l_oggetto_predefinito_del_Piano_Operativo_quando_il_tipo_di_oggetti_predefiniti_è & " """ & My.Resources.Servizio_enterprise & """", MsgBoxStyle.Critical, My.Resources.Attenzione)
                                SwErrore = True
                                Exit For
                            End If
                    End Select

                End If
            Next
        End If

        If SwErrore = True Then
            ' The loading flag is raised around the assignment so that the SelectedIndexChanged it
            ' fires returns at once instead of checking again.
            SwControlloInCaricamento_internal = True
            ' Restores the last accepted type, relying again on the enum value and the combo
            ' position being the same.
            ImageComboTipoOggettiGruppoOggetti.SelectedIndex = TipoOggettoGruppoOggettiSelezionato_internal
            SwControlloInCaricamento_internal = False
            Return
        End If

        ' Stored only after every check has passed.
        TipoOggettoGruppoOggettiSelezionato_internal = CType(ImageComboTipoOggettiGruppoOggetti.SelectedItem.Tag, TipoOggettoOperazionePianoOperativo)

        RaiseEvent ValoriModificati()
    End Sub

    Private Sub TextBoxNoteBozzaPianoOperativo_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNoteBozzaOVersionePianoOperativo.TextChanged
        ' The trimmed notes are what the save calls send. Like the description handler, this runs
        ' during loading too.
        NoteBozzaPianoOperativo_internal = Trim(TextBoxNoteBozzaOVersionePianoOperativo.Text)

        RaiseEvent ValoriModificati()
    End Sub

    Private Sub ButtonMostraMappa_Click(sender As Object, e As EventArgs) Handles ButtonMostraMappa.Click
        MostraDiagrammaDiFlusso()
    End Sub

    ''' <summary>
    ''' Once loading is over, any edit in the operation list turns a version into a draft without
    ''' asking, unlike the combo. The change is then passed on as ValoriModificati.
    ''' </summary>
    Private Sub ControlloListaOperazioni_ListaOperazioniControlloFisso_ValoriModificati() Handles ControlloListaOperazioni.ValoriModificati
        If SwControlloInCaricamento_internal = True Then Return

        ' *************************************************************************************************************
        ' * Se sto modificando una versione la trasformo in bozza
        ' **
        If NumeroVersione_internal <> New Version(0, 0, 0) Then
            NumeroVersione_internal = New Version(0, 0, 0)

            LabelDescrizioneBozza.Visible = True
            LabelDescrizioneVersione.Visible = False
            ControlloVersione.Visible = False
            MsgBox(My.Resources.La_versione_ufficiale_è_stata_trasformata_in_una_bozza_perché_è_stata_modificata, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
        End If

        RaiseEvent ValoriModificati()
    End Sub

    Private Sub ControlloListaOperazioni_Load(sender As Object, e As EventArgs) Handles ControlloListaOperazioni.Load

    End Sub
End Class
