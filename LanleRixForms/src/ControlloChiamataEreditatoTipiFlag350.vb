' Lets the user edit three independent flags for a call, each with a combo box of flag types read
' from the database and a free-text note, on top of the shared call control base class. CaricaDati
' stores the call identifiers and the starting flag ids, writes the notes into the text boxes and
' then renders. When the control is visible, initialised and marked for refresh, rendering refills
' each combo from its TipiFlag table and then enables or locks the editors according to the call
' status. The SIDFlagNSelezionato properties return the stored starting id until the combos have
' been filled, and after that the Tag of the selected combo item. The inherited loading flag is
' held True while the code fills the editors, so the change handlers, which otherwise raise the
' base class's values-changed event, stay silent.
Imports LanleRix.ModuliComuni

Public Class ControlloChiamataEreditatoTipiFlag350
    Inherits _ControlloChiamataGenerico

#Region " Variabili Interne "

    ''' <summary>
    ''' Starting selection for flag 1, returned by SIDFlag1Selezionato until the combo has been
    ''' filled. It defaults to GUID_SISTEMA, the same Tag that the "Non definito" combo entry
    ''' carries, and each successful fill of the combo overwrites it with the Tag actually selected.
    ''' </summary>
    Dim SIDFlag1Iniziale_internal As Guid = ModuloFunzioni.GUID_SISTEMA
    ''' <summary>
    ''' Starting selection for flag 2, with the same rules as the flag 1 field.
    ''' </summary>
    Dim SIDFlag2Iniziale_internal As Guid = ModuloFunzioni.GUID_SISTEMA
    ''' <summary>
    ''' Starting selection for flag 3, with the same rules as the flag 1 field.
    ''' </summary>
    Dim SIDFlag3Iniziale_internal As Guid = ModuloFunzioni.GUID_SISTEMA

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Binds the control to one call. Flag ids and notes are paired per flag (SIDFlag1 with
    ''' NoteFlag1, and so on). The loading flag stays True for the whole method, so writing the
    ''' notes into the text boxes, which fires their TextChanged handlers, is not reported as a user
    ''' edit.
    ''' </summary>
    Public Sub CaricaDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal StatusChiamata As LanleRix.StoredProcedures.StatusChiamata, ByVal SIDFlag1 As System.Guid, ByVal NoteFlag1 As String, ByVal SIDFlag2 As System.Guid, ByVal NoteFlag2 As String, ByVal SIDFlag3 As System.Guid, ByVal NoteFlag3 As String)

        SwControlloInCaricamento_inherited = True

        ' inizializza in quelli che si dovrebbero inizializzare
        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)

        ' carica le variabili interne
        SwControlloDaAggiornare_inherited = True
        SIDOrganizzazione_inherited = SIDOrganizzazione
        SIDTipoChiamata_inherited = SIDTipoChiamata
        AnnoRiferimento_inherited = AnnoRiferimento
        NumeroChiamata_inherited = NumeroChiamata
        StatusChiamata_inherited = StatusChiamata

        ' These ids are only stored here, not shown. The render below passes SIDFlagNSelezionato
        ' to the combo loaders, and those properties return these stored values because the
        ' refresh flag was just set to True.
        SIDFlag1Iniziale_internal = SIDFlag1
        SIDFlag2Iniziale_internal = SIDFlag2
        SIDFlag3Iniziale_internal = SIDFlag3

        ' Notes go straight to the text boxes and need no staging, because the NoteFlagN
        ' properties always read the text box.
        TextBoxNoteFlag1.Text = NoteFlag1
        TextBoxNoteFlag2.Text = NoteFlag2
        TextBoxNoteFlag3.Text = NoteFlag3

        ' renderizza il controllo
        RenderizzaControllo()

        ' If the control was visible, RenderizzaControllo has already reset this flag. When it was
        ' hidden, this line is the one that re-arms the change handlers.
        SwControlloInCaricamento_inherited = False

    End Sub

#End Region

#Region " Eventi del controllo "

    ''' <summary>
    ''' Runs when the control loads. It applies the localised captions and makes the labels
    ''' transparent. It then numbers the tab order 0 to 5 so focus moves combo, note, combo, note
    ''' for flags 1, 2 and 3 in turn.
    ''' </summary>
    Private Sub ControlloChiamataEreditatoTipiFlag350_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim Indice As Integer = 0

        ' globalizza i controlli
        Call GlobalizzaControlli()

        ' imposta colori label
        LabelDescrizioneFlag1.BackColor = Color.Transparent
        LabelDescrizioneFlag2.BackColor = Color.Transparent
        LabelDescrizioneFlag3.BackColor = Color.Transparent

        ' imposta l'ordine di tabulazione
        Indice = 0
        ImageComboBoxTipiFlag1.TabIndex = Indice : Indice += 1
        TextBoxNoteFlag1.TabIndex = Indice : Indice += 1
        ImageComboBoxTipiFlag2.TabIndex = Indice : Indice += 1
        TextBoxNoteFlag2.TabIndex = Indice : Indice += 1
        ImageComboBoxTipiFlag3.TabIndex = Indice : Indice += 1
        TextBoxNoteFlag3.TabIndex = Indice

    End Sub

    ''' <summary> Globalizza in tutti i linguaggi i controlli </summary>
    Public Overloads Sub GlobalizzaControlli()

        ' Captions come from the project's resource strings, so they follow the current UI culture
        ' of the resource manager.
        LabelDescrizioneFlag1.Text = My.Resources.Flag1
        LabelDescrizioneFlag2.Text = My.Resources.Flag2
        LabelDescrizioneFlag3.Text = My.Resources.Flag3

    End Sub

#End Region

#Region " Overrides dell'interfaccia grafica "

    ''' <summary>
    ''' The base render runs first. This part then does nothing unless the control is visible, so a
    ''' hidden control keeps its refresh flag set and is refilled on a later render.
    ''' </summary>
    Public Overrides Sub RenderizzaControllo()

        MyBase.RenderizzaControllo()

        ' visualizza i dati nel controllo se visibile
        If SwControlloVisibile_inherited = True Then

            ' Set so that the SelectedIndex changes made while refilling the combos do not raise
            ' the values-changed event.
            SwControlloInCaricamento_inherited = True

            ' se non inizializzato 
            If SwControlloInizializzato_inherited = False Then
                ' Before initialisation only the warning label is shown; the combos and note boxes
                ' are left as they are.
                LabelControlloNonInizializzato.Visible = True
            Else
                LabelControlloNonInizializzato.Visible = False
                ' se da aggiornare
                If SwControlloDaAggiornare_inherited = True Then

                    ' Driven by the inherited debug switch, this shows a message box naming the
                    ' control each time a real refresh happens.
                    If SwDebug_inherited = True Then
                        MsgBox("Render! " & Me.Name)
                    End If

                    ' ricarica le combox
                    Call CaricaComboBoxTipiFlag1(SIDFlag1Selezionato)
                    Call CaricaComboBoxTipiFlag2(SIDFlag2Selezionato)
                    Call CaricaComboBoxTipiFlag3(SIDFlag3Selezionato)

                    ' Reset only after all three fills. While it is still True,
                    ' SIDFlagNSelezionato returns the stored starting ids that are passed to the
                    ' loaders. Resetting it earlier would make those properties read the combo
                    ' being cleared instead.
                    SwControlloDaAggiornare_inherited = False

                    ' Runs after the fills because each loader sets its combo Enabled. Undefined,
                    ' closed and open-suspended calls are editable; every other status disables
                    ' the three combos and makes the three notes read-only.
                    Select Case StatusChiamata_inherited

                        Case StoredProcedures.StatusChiamata.INDEFINITO, StoredProcedures.StatusChiamata.CHIUSA, StoredProcedures.StatusChiamata.APERTA_SOSPESA
                            ImageComboBoxTipiFlag1.Enabled = True
                            TextBoxNoteFlag1.ReadOnly = False
                            ImageComboBoxTipiFlag2.Enabled = True
                            TextBoxNoteFlag2.ReadOnly = False
                            ImageComboBoxTipiFlag3.Enabled = True
                            TextBoxNoteFlag3.ReadOnly = False
                        Case Else
                            ImageComboBoxTipiFlag1.Enabled = False
                            TextBoxNoteFlag1.ReadOnly = True
                            ImageComboBoxTipiFlag2.Enabled = False
                            TextBoxNoteFlag2.ReadOnly = True
                            ImageComboBoxTipiFlag3.Enabled = False
                            TextBoxNoteFlag3.ReadOnly = True
                    End Select

                End If

            End If

            ' Re-arms the change handlers once the editors hold the loaded values.
            SwControlloInCaricamento_inherited = False

        End If

    End Sub

#End Region

#Region " Comboboxes "

    ''' <summary>
    ''' Refills the flag 1 combo on its own short-lived connection. Index 0 is a "Non definito"
    ''' entry tagged GUID_SISTEMA, followed by the organisation's TipiFlag1 rows sorted by
    ''' description, and the row whose id equals SIDFlag1DaSelezionare is selected. If the
    ''' connection cannot be opened, the combo keeps its old items, is disabled, and a critical
    ''' message box shows the exception text. Because the method is public, a caller outside
    ''' RenderizzaControllo gets SelectedIndexChanged notifications unless the loading flag is set.
    ''' </summary>
    Public Sub CaricaComboBoxTipiFlag1(ByVal SIDFlag1DaSelezionare As Guid)

        Dim CnLocale As SqlClient.SqlConnection

        Dim Sql As String = ""
        Dim Errore As Boolean = False
        Dim StringaErrore As String = ""

        ' dichiara un oggetto reader
        Dim cmd As SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader = Nothing

        ' variabili
        Dim SIDFlag1 As Guid
        Dim DescrizioneFlag1 As String = ""

        ' variabile per l'inserimento delle preferenze
        Dim ici As LanleRix.ImageControls.ImageControlItem

        ' variabili usate per la selezione
        Dim IndiceSelezionato As Integer = 0
        ' IndiceSelezionato starts at 0, so when no row matches the requested id the placeholder
        ' entry stays selected.
        Dim IndiceCorrente As Integer = 0

        ' alloca la memoria per le connessioni ai database
        CnLocale = New SqlClient.SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))

        ' apre le connessioni
        Try
            CnLocale.Open()
        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try

        ' se non sono avvenuti errori
        If Errore = False Then

            ' azzera la combo
            ImageComboBoxTipiFlag1.Clear()
            ImageComboBoxTipiFlag1.Enabled = True

            ' inserisce la selezione vuota
            ici = New ImageControls.ImageControlItem
            ici.Image = Icone_inherited.ImageListDinamica.Images.Item(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_FLAG))
            ici.Text = My.Resources.Non_definito
            ' GUID_SISTEMA is the "no flag" value, and the query excludes the row with that id, so
            ' that entry cannot appear twice.
            ici.Tag = ModuloFunzioni.GUID_SISTEMA
            ImageComboBoxTipiFlag1.AddItem(ici)
            If SIDFlag1Selezionato = ModuloFunzioni.GUID_SISTEMA Then
                IndiceSelezionato = IndiceCorrente
            End If
            IndiceCorrente += 1

            ' crea il comando per la lettura dei dati
            ' crea il comando sql
            Sql = "Select SIDFlag1, DescrizioneFlag1"
            Sql += " from TipiFlag1"
            Sql += " where SIDOrganizzazione = @SIDOrganizzazione"
            Sql += "   and SIDFlag1 <> @SIDSistema"
            Sql += " order by DescrizioneFlag1"

            ' legge i dati
            Errore = False

            ' The organisation id and the system id are passed as parameters rather than
            ' concatenated into the SQL text. The order by clause gives the combo its alphabetical
            ' order.
            cmd = New SqlClient.SqlCommand(Sql, CnLocale)
            cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
            cmd.Parameters.AddWithValue("@SIDSistema", ModuloFunzioni.GUID_SISTEMA)
            Try
                dr = cmd.ExecuteReader()
            Catch ex As Exception
                Errore = True
                StringaErrore = ex.Message
            End Try

            If Errore = False Then

                With dr

                    ' se ci sono dati
                    If .HasRows Then

                        ' lettura dei records
                        Do While .Read()

                            ' carica le variabili dal db
                            SIDFlag1 = .GetGuid(0)
                            ' Trim strips padding from the stored description before it becomes
                            ' the visible item text.
                            DescrizioneFlag1 = .GetString(1).Trim

                            ' istanzia l'item per la combo
                            ici = New ImageControls.ImageControlItem
                            ici.Image = Icone_inherited.ImageListDinamica.Images.Item(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_FLAG))
                            ici.Text = DescrizioneFlag1
                            ici.Tag = SIDFlag1

                            ' Example: rows Alfa, Beta and Gamma take indices 1, 2 and 3 after the
                            ' placeholder. If SIDFlag1DaSelezionare is Beta's id,
                            ' IndiceSelezionato ends at 2. If two rows carried the same id, the
                            ' later one would win.
                            ImageComboBoxTipiFlag1.AddItem(ici)

                            ' imposta l'elemento se selezionato
                            If SIDFlag1 = SIDFlag1DaSelezionare Then IndiceSelezionato = IndiceCorrente

                            ' incrementa il counter
                            IndiceCorrente += 1

                        Loop

                    End If

                    ' rilascia le risorse dell'oggetto reader
                    .Close()

                End With

            Else

                ' elemento: accesso negato
                ici = New ImageControls.ImageControlItem
                ' Reached when the query fails. An item with the forbidden-flag image and the
                ' access-denied text is appended after the placeholder, and the error branch below
                ' then disables the combo and shows the message.
                ici.Image = Icone_inherited.ImageListDinamica.Images.Item(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_FLAG_VIETATO))
                ici.Text = My.Resources.ACCESSO_NEGATO
                ImageComboBoxTipiFlag1.AddItem(ici)
                ' seleziona il primo che dovrebbe essere proprio il messaggio di accesso negato
                ImageComboBoxTipiFlag1.SelectedIndex = 0

            End If

            ' rilascia la connessione al database
            CnLocale.Close()

        End If

        ' segnala eventuali errori
        If Errore = True Then
            ' Both failure paths end here. The starting id field is not touched, so
            ' SIDFlag1Selezionato keeps whatever it held before.
            ImageComboBoxTipiFlag1.Enabled = False
            MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        Else
            If IndiceSelezionato > -1 Then
                ImageComboBoxTipiFlag1.SelectedIndex = IndiceSelezionato
                Try
                    ' The starting id is rewritten with what is actually selected. A requested id
                    ' that is no longer in TipiFlag1 therefore becomes GUID_SISTEMA, and
                    ' SIDFlag1Selezionato reports the same value before and after the refresh flag
                    ' is cleared.
                    SIDFlag1Iniziale_internal = CType(ImageComboBoxTipiFlag1.SelectedItem.Tag, Guid)
                Catch ex As Exception
                    ' GUID_NULLO marks a selection whose Tag could not be read as a Guid.
                    SIDFlag1Iniziale_internal = ModuloFunzioni.GUID_NULLO
                End Try
            Else
                ImageComboBoxTipiFlag1.SelectedIndex = 0
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same procedure as the flag 1 loader. The three loaders differ only in table, columns, combo
    ''' and starting field, so a change to one normally has to be repeated in the other two.
    ''' </summary>
    Public Sub CaricaComboBoxTipiFlag2(ByVal SIDFlag2DaSelezionare As Guid)

        Dim CnLocale As SqlClient.SqlConnection

        Dim Sql As String = ""
        Dim Errore As Boolean = False
        Dim StringaErrore As String = ""

        ' dichiara un oggetto reader
        Dim cmd As SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader = Nothing

        ' variabili
        Dim SIDFlag2 As Guid
        Dim DescrizioneFlag2 As String = ""

        ' variabile per l'inserimento delle preferenze
        Dim ici As LanleRix.ImageControls.ImageControlItem

        ' variabili usate per la selezione
        Dim IndiceSelezionato As Integer = 0
        Dim IndiceCorrente As Integer = 0

        ' alloca la memoria per le connessioni ai database
        CnLocale = New SqlClient.SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))

        ' apre le connessioni
        Try
            CnLocale.Open()
        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try

        ' se non sono avvenuti errori
        If Errore = False Then

            ' azzera la combo
            ImageComboBoxTipiFlag2.Clear()
            ImageComboBoxTipiFlag2.Enabled = True

            ' inserisce la selezione vuota
            ici = New ImageControls.ImageControlItem
            ici.Image = Icone_inherited.ImageListDinamica.Images.Item(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_FLAG))
            ici.Text = My.Resources.Non_definito
            ici.Tag = ModuloFunzioni.GUID_SISTEMA
            ImageComboBoxTipiFlag2.AddItem(ici)
            If SIDFlag2Selezionato = ModuloFunzioni.GUID_SISTEMA Then
                IndiceSelezionato = IndiceCorrente
            End If
            IndiceCorrente += 1

            ' crea il comando per la lettura dei dati
            ' crea il comando sql
            Sql = "Select SIDFlag2, DescrizioneFlag2"
            Sql += " from TipiFlag2"
            Sql += " where SIDOrganizzazione = @SIDOrganizzazione"
            Sql += "   and SIDFlag2 <> @SIDSistema"
            Sql += " order by DescrizioneFlag2"

            ' legge i dati
            Errore = False

            cmd = New SqlClient.SqlCommand(Sql, CnLocale)
            cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
            cmd.Parameters.AddWithValue("@SIDSistema", ModuloFunzioni.GUID_SISTEMA)
            Try
                dr = cmd.ExecuteReader()
            Catch ex As Exception
                Errore = True
                StringaErrore = ex.Message
            End Try

            If Errore = False Then

                With dr

                    ' se ci sono dati
                    If .HasRows Then

                        ' lettura dei records
                        Do While .Read()

                            ' carica le variabili dal db
                            SIDFlag2 = .GetGuid(0)
                            DescrizioneFlag2 = .GetString(1).Trim

                            ' istanzia l'item per la combo
                            ici = New ImageControls.ImageControlItem
                            ici.Image = Icone_inherited.ImageListDinamica.Images.Item(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_FLAG))
                            ici.Text = DescrizioneFlag2
                            ici.Tag = SIDFlag2

                            ImageComboBoxTipiFlag2.AddItem(ici)

                            ' imposta l'elemento se selezionato
                            If SIDFlag2 = SIDFlag2DaSelezionare Then IndiceSelezionato = IndiceCorrente

                            ' incrementa il counter
                            IndiceCorrente += 1

                        Loop

                    End If

                    ' rilascia le risorse dell'oggetto reader
                    .Close()

                End With

            Else

                ' elemento: accesso negato
                ici = New ImageControls.ImageControlItem
                ici.Image = Icone_inherited.ImageListDinamica.Images.Item(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_FLAG_VIETATO))
                ici.Text = My.Resources.ACCESSO_NEGATO
                ImageComboBoxTipiFlag2.AddItem(ici)
                ' seleziona il primo che dovrebbe essere proprio il messaggio di accesso negato
                ImageComboBoxTipiFlag2.SelectedIndex = 0

            End If

            ' rilascia la connessione al database
            CnLocale.Close()

        End If

        ' segnala eventuali errori
        If Errore = True Then
            ImageComboBoxTipiFlag2.Enabled = False
            MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        Else
            If IndiceSelezionato > -1 Then
                ImageComboBoxTipiFlag2.SelectedIndex = IndiceSelezionato
                Try
                    ' Keeps the flag 2 starting id equal to the visible selection, as the flag 1
                    ' loader does.
                    SIDFlag2Iniziale_internal = CType(ImageComboBoxTipiFlag2.SelectedItem.Tag, Guid)
                Catch ex As Exception
                    SIDFlag2Iniziale_internal = ModuloFunzioni.GUID_NULLO
                End Try
            Else
                ImageComboBoxTipiFlag2.SelectedIndex = 0
            End If
        End If

    End Sub

    ''' <summary>
    ''' Flag 3 counterpart of the two loaders above, reading TipiFlag3 and updating the flag 3 combo
    ''' and its starting field.
    ''' </summary>
    Public Sub CaricaComboBoxTipiFlag3(ByVal SIDFlag3DaSelezionare As Guid)

        Dim CnLocale As SqlClient.SqlConnection

        Dim Sql As String = ""
        Dim Errore As Boolean = False
        Dim StringaErrore As String = ""

        ' dichiara un oggetto reader
        Dim cmd As SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader = Nothing

        ' variabili
        Dim SIDFlag3 As Guid
        Dim DescrizioneFlag3 As String = ""

        ' variabile per l'inserimento delle preferenze
        Dim ici As LanleRix.ImageControls.ImageControlItem

        ' variabili usate per la selezione
        Dim IndiceSelezionato As Integer = 0
        Dim IndiceCorrente As Integer = 0

        ' alloca la memoria per le connessioni ai database
        CnLocale = New SqlClient.SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))

        ' apre le connessioni
        Try
            CnLocale.Open()
        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try

        ' se non sono avvenuti errori
        If Errore = False Then

            ' azzera la combo
            ImageComboBoxTipiFlag3.Clear()
            ImageComboBoxTipiFlag3.Enabled = True

            ' inserisce la selezione vuota
            ici = New ImageControls.ImageControlItem
            ici.Image = Icone_inherited.ImageListDinamica.Images.Item(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_FLAG))
            ici.Text = My.Resources.Non_definito
            ici.Tag = ModuloFunzioni.GUID_SISTEMA
            ImageComboBoxTipiFlag3.AddItem(ici)
            If SIDFlag3Selezionato = ModuloFunzioni.GUID_SISTEMA Then
                IndiceSelezionato = IndiceCorrente
            End If
            IndiceCorrente += 1

            ' crea il comando per la lettura dei dati
            ' crea il comando sql
            Sql = "Select SIDFlag3, DescrizioneFlag3"
            Sql += " from TipiFlag3"
            Sql += " where SIDOrganizzazione = @SIDOrganizzazione"
            Sql += "   and SIDFlag3 <> @SIDSistema"
            Sql += " order by DescrizioneFlag3"

            ' legge i dati
            Errore = False

            cmd = New SqlClient.SqlCommand(Sql, CnLocale)
            cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
            cmd.Parameters.AddWithValue("@SIDSistema", ModuloFunzioni.GUID_SISTEMA)
            Try
                dr = cmd.ExecuteReader()
            Catch ex As Exception
                Errore = True
                StringaErrore = ex.Message
            End Try

            If Errore = False Then

                With dr

                    ' se ci sono dati
                    If .HasRows Then

                        ' lettura dei records
                        Do While .Read()

                            ' carica le variabili dal db
                            SIDFlag3 = .GetGuid(0)
                            DescrizioneFlag3 = .GetString(1).Trim

                            ' istanzia l'item per la combo
                            ici = New ImageControls.ImageControlItem
                            ici.Image = Icone_inherited.ImageListDinamica.Images.Item(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_FLAG))
                            ici.Text = DescrizioneFlag3
                            ici.Tag = SIDFlag3

                            ImageComboBoxTipiFlag3.AddItem(ici)

                            ' imposta l'elemento se selezionato
                            If SIDFlag3 = SIDFlag3DaSelezionare Then IndiceSelezionato = IndiceCorrente

                            ' incrementa il counter
                            IndiceCorrente += 1

                        Loop

                    End If

                    ' rilascia le risorse dell'oggetto reader
                    .Close()

                End With

            Else

                ' elemento: accesso negato
                ici = New ImageControls.ImageControlItem
                ici.Image = Icone_inherited.ImageListDinamica.Images.Item(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_FLAG_VIETATO))
                ici.Text = My.Resources.ACCESSO_NEGATO
                ImageComboBoxTipiFlag3.AddItem(ici)
                ' seleziona il primo che dovrebbe essere proprio il messaggio di accesso negato
                ImageComboBoxTipiFlag3.SelectedIndex = 0

            End If

            ' rilascia la connessione al database
            CnLocale.Close()

        End If

        ' segnala eventuali errori
        If Errore = True Then
            ImageComboBoxTipiFlag3.Enabled = False
            MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        Else
            If IndiceSelezionato > -1 Then
                ImageComboBoxTipiFlag3.SelectedIndex = IndiceSelezionato
                Try
                    ' Same rule as for flags 1 and 2: the stored id follows the selected item, or
                    ' becomes GUID_NULLO when its Tag cannot be read.
                    SIDFlag3Iniziale_internal = CType(ImageComboBoxTipiFlag3.SelectedItem.Tag, Guid)
                Catch ex As Exception
                    SIDFlag3Iniziale_internal = ModuloFunzioni.GUID_NULLO
                End Try
            Else
                ImageComboBoxTipiFlag3.SelectedIndex = 0
            End If
        End If

    End Sub

#End Region

#Region "Groupboxes"

    ''' <summary>
    ''' Each editor handler reports a change to the base class only when no load or render is in
    ''' progress, so fills done by the code itself are silent.
    ''' </summary>
    Private Sub ImageComboTipiFlag1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxTipiFlag1.SelectedIndexChanged
        ' segnala che il controllo ha cambiato lo stato
        If SwControlloInCaricamento_inherited = False Then EseguiEventoClasseBaseValoriModificati()
    End Sub

    Private Sub TextBoxNoteFlag1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNoteFlag1.TextChanged
        ' segnala che il controllo ha cambiato lo stato
        If SwControlloInCaricamento_inherited = False Then EseguiEventoClasseBaseValoriModificati()
    End Sub

    Private Sub ImageComboTipiFlag2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxTipiFlag2.SelectedIndexChanged
        ' segnala che il controllo ha cambiato lo stato
        If SwControlloInCaricamento_inherited = False Then EseguiEventoClasseBaseValoriModificati()
    End Sub

    Private Sub TextBoxNoteFlag2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNoteFlag2.TextChanged
        ' segnala che il controllo ha cambiato lo stato
        If SwControlloInCaricamento_inherited = False Then EseguiEventoClasseBaseValoriModificati()
    End Sub

    Private Sub ImageComboTipiFlag3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxTipiFlag3.SelectedIndexChanged
        ' segnala che il controllo ha cambiato lo stato
        If SwControlloInCaricamento_inherited = False Then EseguiEventoClasseBaseValoriModificati()
    End Sub

    ''' <summary>
    ''' This is the last of the six identical handlers; all of them report through the same base
    ''' class event, so a listener cannot tell which editor changed.
    ''' </summary>
    Private Sub TextBoxNoteFlag3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNoteFlag3.TextChanged
        ' segnala che il controllo ha cambiato lo stato
        If SwControlloInCaricamento_inherited = False Then EseguiEventoClasseBaseValoriModificati()
    End Sub

#End Region

#Region " Proprieta' del controllo "

    ''' <summary>
    ''' The value comes from one of three sources. Before initialisation, or while a refresh is
    ''' pending, the combo does not yet hold this call's data, so the stored starting id is
    ''' returned. Otherwise the selected item's Tag is returned, and GUID_NULLO if reading or
    ''' converting that Tag throws.
    ''' </summary>
    Public ReadOnly Property SIDFlag1Selezionato() As System.Guid
        Get
            If SwControlloInizializzato_inherited = False Then
                Return SIDFlag1Iniziale_internal
            ElseIf SwControlloDaAggiornare_inherited = True Then
                Return SIDFlag1Iniziale_internal
            Else
                Try
                    Return CType(ImageComboBoxTipiFlag1.SelectedItem.Tag, Guid)
                Catch ex As Exception
                    Return ModuloFunzioni.GUID_NULLO
                End Try
            End If
        End Get
    End Property

    ''' <summary>
    ''' Reads the text box directly; CaricaDati writes the note there before any render, so no
    ''' staging field is needed.
    ''' </summary>
    Public ReadOnly Property NoteFlag1() As String
        Get
            Return TextBoxNoteFlag1.Text
        End Get
    End Property

    ''' <summary>
    ''' Same three-state rule as SIDFlag1Selezionato, applied to the flag 2 combo and its starting
    ''' field.
    ''' </summary>
    Public ReadOnly Property SIDFlag2Selezionato() As System.Guid
        Get
            If SwControlloInizializzato_inherited = False Then
                Return SIDFlag2Iniziale_internal
            ElseIf SwControlloDaAggiornare_inherited = True Then
                Return SIDFlag2Iniziale_internal
            Else
                Try
                    Return CType(ImageComboBoxTipiFlag2.SelectedItem.Tag, Guid)
                Catch ex As Exception
                    Return ModuloFunzioni.GUID_NULLO
                End Try
            End If
        End Get
    End Property

    Public ReadOnly Property NoteFlag2() As String
        Get
            Return TextBoxNoteFlag2.Text
        End Get
    End Property

    ''' <summary>
    ''' Same rule for flag 3. RenderizzaControllo passes this property to the loader as the id to
    ''' select, which is why it must return the stored id while the refresh flag is set.
    ''' </summary>
    Public ReadOnly Property SIDFlag3Selezionato() As System.Guid
        Get
            If SwControlloInizializzato_inherited = False Then
                Return SIDFlag3Iniziale_internal
            ElseIf SwControlloDaAggiornare_inherited = True Then
                Return SIDFlag3Iniziale_internal
            Else
                Try
                    Return CType(ImageComboBoxTipiFlag3.SelectedItem.Tag, Guid)
                Catch ex As Exception
                    Return ModuloFunzioni.GUID_NULLO
                End Try
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns the current text whether or not the note box is read-only, so a locked call still
    ''' reports its loaded note.
    ''' </summary>
    Public ReadOnly Property NoteFlag3() As String
        Get
            Return TextBoxNoteFlag3.Text
        End Get
    End Property

#End Region

End Class
