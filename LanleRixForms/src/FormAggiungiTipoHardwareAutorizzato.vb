' Lets the user pick a hardware type, producer and model in three chained image combos, and saves
' that choice as authorized hardware for an organization's problem type at level 1, 2 or 3.
' ShowDialogConDati stores the connection data and the problem-type ids in fields, then fills the
' type combo with the loader for the level implied by which ids are GUID_NULLO. Only after that
' does it show the dialog. Choosing a type reloads the producer combo, which in turn reloads the
' model combo through the SelectedIndexChanged handlers. Each entry's Tag carries the ids chosen
' so far, and ButtonOK_Click saves the Tag of the selected model through the add procedure for the
' same level.
Imports System.Data.SqlClient

Imports LanleRix.StoredProcedures.SP
Imports LanleRix.StoredProcedures.OggettoTipoHardware
Imports LanleRix.ModuliComuni.ModuliComuni

Imports LanleRix.IconeHardware.Icone

Imports LanleRix.ImageControls.ImageComboBox
Imports LanleRix.ImageControls.ImageControlItem

Imports LanleRix

''' <summary>
''' The level is never stored as a number. Every method re-derives it with the same test:
''' SIDTipoProblema2_internal equal to GUID_NULLO means level 1, otherwise SIDTipoProblema3_internal
''' equal to GUID_NULLO means level 2, anything else means level 3. All these fields must therefore
''' hold their final values before any loader, handler or ButtonOK_Click runs.
''' </summary>
Public Class FormAggiungiTipoHardwareAutorizzato

    ''' <summary>
    ''' Server name set only by ShowDialogConDati and read by every connection string and by every
    ''' icon lookup. Any loader called before that method sees the empty default here.
    ''' </summary>
    Private NomeServer_internal As String = ""

    ''' <summary>
    ''' Database name, paired with the server name above in each connection string and in each call
    ''' to CaricaIconaDinamicaPerSIDTipoHardware.
    ''' </summary>
    Private NomeDatabase_internal As String = ""

    ''' <summary>
    ''' Timeout passed to the constructor of every per-call helper object built in this form. The
    ''' value 30 stays in force only until ShowDialogConDati overwrites it with its parameter.
    ''' </summary>
    Private ConnectionTimeOut_internal As Short = 30

    ''' <summary>
    ''' Returns True only when the dialog closes with DialogResult OK, which only ButtonOK_Click
    ''' sets, after a save reported as successful. If the loader for the chosen level returns False,
    ''' ShowDialog is never reached and the function keeps Boolean's default of False, so a load
    ''' failure and a cancel give the same result. Example: a GUID_NULLO SIDTipoProblema2 selects
    ''' level 1 whatever SIDTipoProblema3 holds. A non-null SIDTipoProblema2 with a GUID_NULLO
    ''' SIDTipoProblema3 selects level 2.
    ''' </summary>
    Public Overloads Function ShowDialogConDati(ByVal NomeServer As String, _
                                                ByVal NomeDatabase As String, _
                                                ByVal ConnectionTimeOut As Short, _
                                                ByVal SIDOrganizzazione As Guid, _
                                                ByVal SIDTipoProblema1 As Guid, _
                                                ByVal SIDTipoProblema2 As Guid, _
                                                ByVal SIDTipoProblema3 As Guid) As Boolean

        ' These assignments must come before the loader call. The loaders, the
        ' SelectedIndexChanged cascade they start, and ButtonOK_Click read only the fields, never
        ' these parameters.
        NomeServer_internal = NomeServer
        NomeDatabase_internal = NomeDatabase

        ConnectionTimeOut_internal = ConnectionTimeOut

        ' The organization id scopes the where clause of every query in the form, the first
        ' argument of the authorization function, every icon lookup and the save.
        SIDOrganizzazione_internal = SIDOrganizzazione

        ' The three problem-type ids are kept together. Which of them is GUID_NULLO decides the
        ' level in four places that repeat the same test in the same order: this method,
        ' ButtonOK_Click and both SelectedIndexChanged handlers. Changing the test in one place
        ' only would make the loaders and the save disagree on the level.
        SIDTipoProblema1_internal = SIDTipoProblema1
        SIDTipoProblema2_internal = SIDTipoProblema2
        SIDTipoProblema3_internal = SIDTipoProblema3

        'Chiamo la procedura di popolamento della combo in modo corretto
        'a seconda del fatto che sia attiva la gestione multilivello oppure no
        If SIDTipoProblema2 = GUID_NULLO Then

            'Siamo al  livello 1
            If CaricaTipiHardwarePerTipoProblema1() Then
                'La procedura di caricamento ha funzionato correttamente
                ShowDialogConDati = (Me.ShowDialog() = System.Windows.Forms.DialogResult.OK)
            End If

        ElseIf SIDTipoProblema3 = GUID_NULLO Then

            'Siamo al  livello 2
            If CaricaTipiHardwarePerTipoProblema2() Then
                'La procedura di caricamento ha funzionato correttamente
                ShowDialogConDati = (Me.ShowDialog() = System.Windows.Forms.DialogResult.OK)
            End If

        Else

            'Siamo al  livello 3
            If CaricaTipiHardwarePerTipoProblema3() Then
                'La procedura di caricamento ha funzionato correttamente
                ShowDialogConDati = (Me.ShowDialog() = System.Windows.Forms.DialogResult.OK)
            End If

        End If

    End Function

    ''' <summary>
    ''' Declared below the method that fills them but initialised at construction, so before
    ''' ShowDialogConDati runs every level test in the form sees level 1.
    ''' </summary>
    Private SIDOrganizzazione_internal As Guid = GUID_NULLO
    Private SIDTipoProblema1_internal As Guid = GUID_NULLO
    Private SIDTipoProblema2_internal As Guid = GUID_NULLO
    Private SIDTipoProblema3_internal As Guid = GUID_NULLO

    ''' <summary>
    ''' One icon helper per form instance. Every combo image is taken from its ImageListDinamica,
    ''' indexed either by IMMAGINE_ICONA_IGNOTO or by the code that
    ''' CodiceIconaDinamicaPerSIDTipoHardware returns for a server, database, organization and type
    ''' id.
    ''' </summary>
    Private Icone_internal As LanleRix.IconeHardware.Icone = New LanleRix.IconeHardware.Icone

    ''' <summary>
    ''' Raised by ShowDialog, which is after ShowDialogConDati has already filled the combos. This
    ''' handler therefore only sets captions, label backgrounds and tab order, and never touches
    ''' items, selection or enabled state.
    ''' </summary>
    Private Sub FormAggiungiTipoHardwareAutorizzato_Load _
     (ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Overwrites the form title, the three description labels and both buttons with resource
        ' strings each time the form loads. Any caption set in the designer is replaced here.
        GlobalizzaControlli()

        ' Transparent backgrounds on the three description labels let the form's own background
        ' show behind their text.
        LabelDescrizioneTipoHardware.BackColor = Color.Transparent
        LabelDescrizioneProduttoreHardware.BackColor = Color.Transparent
        LabelDescrizioneModelloHardware.BackColor = Color.Transparent

        ' A running counter gives the tab order types 0, producers 1, models 2, OK 3, Annulla 4,
        ' the same order as the cascade. Adding a control means assigning it between the right
        ' pair of increments so the later ones shift along.
        Dim TabIndex As Integer = 0

        ImageComboTipiHardware.TabIndex = TabIndex
        TabIndex += 1

        ImageComboProduttoriHardware.TabIndex = TabIndex
        TabIndex += 1

        ImageComboModelliHardware.TabIndex = TabIndex
        TabIndex += 1

        ButtonOK.TabIndex = TabIndex
        TabIndex += 1

        ButtonAnnulla.TabIndex = TabIndex

    End Sub

    ''' <summary>
    ''' Public and independent of data. It only assigns Text properties from My.Resources, so it can
    ''' be called again at any time without affecting combo items, selection or the enabled state of
    ''' controls.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        Me.Text = My.Resources.Selezionare_un_elemento

        LabelDescrizioneTipoHardware.Text = My.Resources.Tipo_hardware
        LabelDescrizioneProduttoreHardware.Text = My.Resources.Produttore_hardware
        LabelDescrizioneModelloHardware.Text = My.Resources.Modello_hardware

        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla

    End Sub

    'Funzione del modulo utilizzata per valorizzare le combo del form
    Public Function CaricaTipiHardwarePerTipoProblema1() As Boolean

        ' Level-1 type loader. It applies no authorization filter and fills only the type combo,
        ' in this order: an entry with all three ids GUID_NULLO, then a predefined entry if the
        ' organization has a TipiHardware row whose id is GUID_SISTEMA, then the organization's
        ' other types sorted by description. A failure to open the connection or to run a query is
        ' caught into ErroreProcedura and DescrizioneErrore instead of propagating, and is
        ' reported once at the end.
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim DataReader As SqlDataReader = Nothing
        ' Each step below checks this flag first. The first failure skips everything after it, and
        ' its message is the one shown at the end.
        Dim ErroreProcedura As Boolean = False
        Dim DescrizioneErrore As String = ""
        Dim Messaggio As String = ""
        Dim SP As LanleRix.StoredProcedures.SP = _
         New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        Dim SIDTipoHardwareTemp As Guid
        Dim DescrizioneTipoHardwareTemp As String = ""
        Dim IndiceCampoCorrente As Integer
        Dim OggettoTipoHardware1 As LanleRix.StoredProcedures.OggettoTipoHardware
        Dim ImageControlItem As LanleRix.ImageControls.ImageControlItem
        ' The connection string is built from the server and database names that ShowDialogConDati
        ' stored. The connection is local to this call and is opened once for both queries.
        Connessione = New SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            ' If opening fails, nothing at all is added to the combo. The error branch at the end
            ' then shows the exception text and disables the three combos.
            Connessione.Open()
        Catch ex As Exception
            ErroreProcedura = True
            DescrizioneErrore = ex.Message
        End Try

        If Not ErroreProcedura Then

            ' Added before any query, and this loader does not clear the combo, so on a first load
            ' this entry is at index 0. SelectedIndex = 0 at the end therefore starts the cascade
            ' from GUID_NULLO, producing an all-GUID_NULLO selection until the user changes it.
            OggettoTipoHardware1 = New LanleRix.StoredProcedures.OggettoTipoHardware _
            (GUID_NULLO, GUID_NULLO, GUID_NULLO, My.Resources.TUTTI_I_TIPI_HARDWARE, "", "")
            'Creo un nuovo ImageControlItem
            ImageControlItem = New LanleRix.ImageControls.ImageControlItem

            'Lo valorizzo
            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images _
             (Icone_internal.IMMAGINE_ICONA_IGNOTO)
            ' The visible text is read back from the tag object's DescrizioneTipoHardware, so the
            ' combo shows the same description that travels in the Tag read later by the handlers.
            ImageControlItem.Text = OggettoTipoHardware1.DescrizioneTipoHardware
            ImageControlItem.Tag = OggettoTipoHardware1
            'Lo aggiungo alla combo
            ImageComboTipiHardware.AddItem(ImageControlItem)

            ' First query, which works as a presence check for the organization's type row with
            ' the GUID_SISTEMA id. Ids are spliced in as the quoted text that Guid.ToString
            ' produces.
            Messaggio = "select SIDTipoHardware, DescrizioneTipoHardware"
            Messaggio = Messaggio + "  from TipiHardware"
            Messaggio = Messaggio + "  where SIDOrganizzazione = '" + SIDOrganizzazione_internal.ToString + "'"
            Messaggio = Messaggio + "    and SIDTipoHardware = '" + GUID_SISTEMA.ToString + "'"

            Comando = New SqlCommand(Messaggio, Connessione)

            Try
                DataReader = Comando.ExecuteReader()
            Catch ex As Exception
                DescrizioneErrore = ex.Message
                ErroreProcedura = True
            End Try

            If Not ErroreProcedura Then
                'Il comando  SQL è andato bene
                With DataReader
                    ' Only the first row is read. The predefined entry is built from GUID_SISTEMA
                    ' and a resource text, so the row's own id and description, although read into
                    ' the temporaries, never reach the combo.
                    If .HasRows Then
                        .Read()

                        'TIPO HARDWARE
                        IndiceCampoCorrente = 0
                        SIDTipoHardwareTemp = .GetGuid(IndiceCampoCorrente)
                        IndiceCampoCorrente += 1
                        DescrizioneTipoHardwareTemp = Trim(.GetString(IndiceCampoCorrente))

                        ' All three ids are GUID_SISTEMA, which steers the producer and model
                        ' loaders into their predefined branches with no further query. Example:
                        ' picking this entry gives the producer tag (GUID_SISTEMA, GUID_SISTEMA,
                        ' GUID_SISTEMA), then a single predefined model with the same triple, and
                        ' OK saves three GUID_SISTEMA ids.
                        OggettoTipoHardware1 = New LanleRix.StoredProcedures.OggettoTipoHardware _
                         (GUID_SISTEMA, GUID_SISTEMA, GUID_SISTEMA, My.Resources.Tipo_di_oggetto_predefinito, "", "")
                        'Creo un nuovo ImageControlItem
                        ImageControlItem = New LanleRix.ImageControls.ImageControlItem

                        'Lo valorizzo
                        ImageControlItem.Image = Icone_internal.ImageListDinamica.Images _
                         (Icone_internal.IMMAGINE_ICONA_IGNOTO)
                        ImageControlItem.Text = OggettoTipoHardware1.DescrizioneTipoHardware
                        ImageControlItem.Tag = OggettoTipoHardware1
                        'Lo aggiungo alla combo
                        ImageComboTipiHardware.AddItem(ImageControlItem)

                    End If
                    ' The reader must be closed before the next ExecuteReader on the same
                    ' connection. A SqlConnection without multiple active result sets accepts only
                    ' one open reader at a time, and the DataReader variable is reused below.
                    .Close()
                End With

                ' Second query: every other type of the organization. Excluding the GUID_SISTEMA
                ' row keeps it from appearing twice, and ordering by DescrizioneTipoHardware makes
                ' the combo order follow the descriptions after the two fixed entries.
                Messaggio = "select SIDTipoHardware, DescrizioneTipoHardware"
                Messaggio = Messaggio + "  from TipiHardware"
                Messaggio = Messaggio + "  where SIDOrganizzazione = '" + SIDOrganizzazione_internal.ToString + "'"
                Messaggio = Messaggio + "    and SIDTipoHardware <> '" + GUID_SISTEMA.ToString + "'"
                Messaggio = Messaggio + "  order by DescrizioneTipoHardware"

                Comando = New SqlCommand(Messaggio, Connessione)

                Try
                    DataReader = Comando.ExecuteReader()
                Catch ex As Exception
                    DescrizioneErrore = ex.Message
                    ErroreProcedura = True
                End Try

                If Not ErroreProcedura Then
                    'Il comando  SQL è andato bene
                    With DataReader
                        If .HasRows Then
                            ' No rows is not an error here. The combo then holds only the
                            ' all-GUID_NULLO entry and, if it exists, the predefined one, and the
                            ' load still reports success.
                            While .Read
                                'TIPO HARDWARE
                                IndiceCampoCorrente = 0
                                ' Columns are read by position, so the select list must keep the
                                ' order id, description for these indexes to hold. The description
                                ' is trimmed before use.
                                SIDTipoHardwareTemp = .GetGuid(IndiceCampoCorrente)
                                IndiceCampoCorrente += 1
                                DescrizioneTipoHardwareTemp = Trim(.GetString(IndiceCampoCorrente))

                                ' Producer and model ids stay GUID_NULLO in the tag, which sends
                                ' the producer loader into its query branch for any real type id.
                                OggettoTipoHardware1 = New LanleRix.StoredProcedures.OggettoTipoHardware _
                                 (SIDTipoHardwareTemp, GUID_NULLO, GUID_NULLO, DescrizioneTipoHardwareTemp, "", "")
                                'Creo un nuovo ImageControlItem
                                ImageControlItem = New LanleRix.ImageControls.ImageControlItem

                                'Graze al metodo della Libreria delle icone dinamizzate
                                'riesco ad avere l'indice della, eventuale, icona associata
                                'all'oggetto che sto stampando.

                                'L'attuale gestione è trasparente per l'utente ma richiede
                                'la scelta della Icona piu idonea al tipo da rappresentare.

                                'Lo valorizzo
                                ImageControlItem.Image = Icone_internal.ImageListDinamica.Images _
                                 (Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware _
                                  (NomeServer_internal, _
                                   NomeDatabase_internal, _
                                   SIDOrganizzazione_internal, _
                                   SIDTipoHardwareTemp))

                                ImageControlItem.Text = OggettoTipoHardware1.DescrizioneTipoHardware
                                ImageControlItem.Tag = OggettoTipoHardware1
                                'Lo aggiungo alla combo
                                ImageComboTipiHardware.AddItem(ImageControlItem)
                            End While
                        End If
                        .Close()
                    End With

                End If
            End If
            ' Reached also when one of the queries failed, so the connection is closed on those
            ' paths too. It is skipped only when Open itself failed.
            Connessione.Close()
        End If

        ' Only the type loaders show a message box; the producer and model loaders fail silently.
        ' ButtonOK is not touched on this path, and since ShowDialogConDati then never calls
        ' ShowDialog, the disabled combos are not seen through that entry point.
        If ErroreProcedura Then
            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            ImageComboTipiHardware.Enabled = False
            ImageComboProduttoriHardware.Enabled = False
            ImageComboModelliHardware.Enabled = False
        Else
            'La query è stata eseguita correttamente
            'Seleziono il primo elemento della Combo
            'Verra generato l'evento di SelectedIendex_Changed
            ImageComboTipiHardware.SelectedIndex = 0
        End If

        ' ShowDialogConDati tests this result to decide whether to show the dialog at all.
        CaricaTipiHardwarePerTipoProblema1 = Not ErroreProcedura

    End Function

    ''' <summary>
    ''' Rebuilds the producer combo for one type id and, through SelectedIndex = 0, the model combo
    ''' as well. There are three cases. GUID_NULLO gives one producer-wide entry. GUID_SISTEMA gives
    ''' one predefined producer whose model id is also GUID_SISTEMA. Any other id gives a "all
    ''' producers for this type" entry followed by that type's rows from ProduttoriHardware. Only
    ''' the last case opens a connection.
    ''' </summary>
    Public Function CaricaProduttoriHardwarePerTipiProblema1(ByVal SIDTipoHardware As Guid) As Boolean

        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim DataReader As SqlDataReader = Nothing
        Dim ErroreProcedura As Boolean = False
        Dim DescrizioneErrore As String = ""
        Dim Messaggio As String = ""
        Dim SP As LanleRix.StoredProcedures.SP = _
         New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        Dim SIDProduttoreHardware As Guid
        Dim DescrizioneProduttore As String = ""
        Dim IndiceCampoCorrente As Integer
        Dim OggettoTipoHardware2 As LanleRix.StoredProcedures.OggettoTipoHardware
        Dim ImageControlItem As LanleRix.ImageControls.ImageControlItem

        'Pulisco la combo dei produttori e modelli di hardware
        ImageComboProduttoriHardware.Items.Clear()
        ' Models are cleared as well, so a reload never leaves models of the previous type behind.
        ' If this load fails, no model loader runs afterwards and the model combo stays empty.
        ImageComboModelliHardware.Items.Clear()

        ' Example: right after ShowDialogConDati the all-GUID_NULLO type entry is selected, so
        ' this branch runs and the only producer tag is (GUID_NULLO, GUID_NULLO, GUID_NULLO).
        If SIDTipoHardware = GUID_NULLO Then

            SIDProduttoreHardware = GUID_NULLO

            OggettoTipoHardware2 = New LanleRix.StoredProcedures.OggettoTipoHardware _
            (SIDTipoHardware, GUID_NULLO, _
            GUID_NULLO, "", My.Resources.TUTTI_I_PRODUTTORI_DI_HARDWARE, "")
            'Creo un nuovo ImageControlItem
            ImageControlItem = New LanleRix.ImageControls.ImageControlItem

            'Lo valorizzo
            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images _
             (Icone_internal.IMMAGINE_ICONA_IGNOTO)
            ' Text comes from the DescrizioneProduttore slot of the tag. The type and model
            ' descriptions in producer tags are empty strings, so the text is only meaningful
            ' inside this combo.
            ImageControlItem.Text = OggettoTipoHardware2.DescrizioneProduttore
            ImageControlItem.Tag = OggettoTipoHardware2
            'Lo aggiungo alla combo
            ImageComboProduttoriHardware.AddItem(ImageControlItem)

        ElseIf SIDTipoHardware = GUID_SISTEMA Then
            'Si tratta del caso che modella gli errori generici o la
            'possibilita di inserire solo il modello generico

            SIDProduttoreHardware = GUID_SISTEMA

            ' The model id is already GUID_SISTEMA here. The model loader takes only the type and
            ' producer ids from this tag, and the producer id is GUID_SISTEMA too, so it lands in
            ' its predefined branch.
            OggettoTipoHardware2 = New LanleRix.StoredProcedures.OggettoTipoHardware _
            (SIDTipoHardware, GUID_SISTEMA, _
            GUID_SISTEMA, "", My.Resources.Produttore_predefinito, "")
            'Creo un nuovo ImageControlItem
            ImageControlItem = New LanleRix.ImageControls.ImageControlItem

            'Lo valorizzo
            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images _
             (Icone_internal.IMMAGINE_ICONA_IGNOTO)
            ImageControlItem.Text = OggettoTipoHardware2.DescrizioneProduttore
            ImageControlItem.Tag = OggettoTipoHardware2
            'Lo aggiungo alla combo
            ImageComboProduttoriHardware.AddItem(ImageControlItem)

        Else
            'SIDTipoHardware <> GUID_NULLO and SIDTipoHardware <> GUID_SISTEMA
            OggettoTipoHardware2 = New LanleRix.StoredProcedures.OggettoTipoHardware _
            (SIDTipoHardware, GUID_NULLO, _
            GUID_NULLO, "", My.Resources.TUTTI_I_PRODUTTORI_PER_QUESTO_TIPO_DI_HARDWARE, "")
            'Creo un nuovo ImageControlItem
            ImageControlItem = New LanleRix.ImageControls.ImageControlItem

            'Lo valorizzo
            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images _
             (Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware _
               (NomeServer_internal, _
                NomeDatabase_internal, _
                    SIDOrganizzazione_internal, _
                    SIDTipoHardware))
            ' Like its image, which is chosen by the incoming type id, this first entry keeps
            ' producer and model GUID_NULLO. Selecting it leads the model loader to authorize the
            ' whole type.
            ImageControlItem.Text = OggettoTipoHardware2.DescrizioneProduttore
            ImageControlItem.Tag = OggettoTipoHardware2
            'Lo aggiungo alla combo
            ImageComboProduttoriHardware.AddItem(ImageControlItem)

            ' The connection is opened only in this branch. The GUID_NULLO and GUID_SISTEMA cases
            ' finish without any database access.
            Connessione = New SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
            Try
                Connessione.Open()
            Catch ex As Exception
                ErroreProcedura = True
                DescrizioneErrore = ex.Message
            End Try

            If Not ErroreProcedura Then
                ' Producers are filtered by organization and by the type id passed as the
                ' parameter, then sorted by description, so the list order follows
                ' DescrizioneProduttore.
                Messaggio = "select SIDProduttoreHardware, DescrizioneProduttore"
                Messaggio = Messaggio + "  from ProduttoriHardware"
                Messaggio = Messaggio + "  where SIDOrganizzazione = '" + SIDOrganizzazione_internal.ToString + "'"
                Messaggio = Messaggio + "    and SIDTipoHardware = '" + SIDTipoHardware.ToString + "'"
                Messaggio = Messaggio + "  order by DescrizioneProduttore"

                Comando = New SqlCommand(Messaggio, Connessione)

                Try
                    DataReader = Comando.ExecuteReader()
                Catch ex As Exception
                    DescrizioneErrore = ex.Message
                    ErroreProcedura = True
                End Try

                If Not ErroreProcedura Then
                    'Il comando  SQL è andato bene
                    With DataReader
                        ' A type with no producer rows counts as a failure, and no message is
                        ' shown. The "all producers for this type" entry stays in the combo, but
                        ' the producer and model combos and ButtonOK are disabled. Choosing
                        ' another type runs this method again, and its success path re-enables
                        ' them.
                        If .HasRows Then
                            While .Read
                                'PRODUTTORE HARDWARE
                                IndiceCampoCorrente = 0
                                ' Each tag pairs the incoming type id with the row's producer id.
                                ' That pairing lets the model loader and ButtonOK_Click recover
                                ' the type without looking back at the type combo.
                                SIDProduttoreHardware = .GetGuid(IndiceCampoCorrente)
                                IndiceCampoCorrente += 1
                                DescrizioneProduttore = Trim(.GetString(IndiceCampoCorrente))

                                OggettoTipoHardware2 = New LanleRix.StoredProcedures.OggettoTipoHardware _
                                 (SIDTipoHardware, SIDProduttoreHardware, _
                                  GUID_NULLO, "", DescrizioneProduttore, "")
                                'Creo un nuovo ImageControlItem
                                ImageControlItem = New LanleRix.ImageControls.ImageControlItem

                                'Lo valorizzo
                                ImageControlItem.Image = Icone_internal.ImageListDinamica.Images _
                                 (Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware _
                                   (NomeServer_internal, _
                                    NomeDatabase_internal, _
                                    SIDOrganizzazione_internal, _
                                    SIDTipoHardware))
                                ImageControlItem.Text = OggettoTipoHardware2.DescrizioneProduttore
                                ImageControlItem.Tag = OggettoTipoHardware2
                                'Lo aggiungo alla combo
                                ImageComboProduttoriHardware.AddItem(ImageControlItem)
                            End While
                        Else
                            'Ho già inserito il tipo di hardware generico
                            'con l'apposito codice e quindi sarò attivo
                            ErroreProcedura = True
                        End If
                        .Close()
                    End With
                End If
                ' Closed after the reader, including when the query failed. It is skipped only
                ' when Open failed.
                Connessione.Close()
            End If
        End If

        ' DescrizioneErrore is filled on a connection or query failure but never shown from this
        ' method. Every failure here, including a type without producers, therefore ends only in
        ' disabled controls.
        If ErroreProcedura Then
            ImageComboProduttoriHardware.Enabled = False
            ImageComboModelliHardware.Enabled = False
            ButtonOK.Enabled = False
        Else
            ' Index 0 is the first entry added after the clear. Selecting it raises the producer
            ' handler, which reloads the models. The Enabled assignments run after that reload, so
            ' they set the final state this call leaves and re-enable controls disabled by an
            ' earlier failed load.
            ImageComboProduttoriHardware.SelectedIndex = 0
            ImageComboProduttoriHardware.Enabled = True
            ImageComboModelliHardware.Enabled = True
            ButtonOK.Enabled = True
        End If

        ' The SelectedIndexChanged handler receives this result but takes no action on it, because
        ' this method has already set the enabled state itself.
        CaricaProduttoriHardwarePerTipiProblema1 = Not ErroreProcedura

    End Function

    ''' <summary>
    ''' Rebuilds the model combo from the type and producer ids in the selected producer's tag. A
    ''' GUID_NULLO producer gives one entry whose text depends on whether the type is GUID_NULLO
    ''' too. A GUID_SISTEMA producer gives one predefined model. Any other producer gives an "all
    ''' models for this producer" entry followed by the matching ModelliHardware rows. The selected
    ''' model's tag is what ButtonOK_Click saves.
    ''' </summary>
    Public Function CaricaModelliHardwarePerTipiProblema1 _
     (ByVal SIDTipoHardware As Guid, ByVal SIDProduttoreHardware As Guid) As Boolean

        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim DataReader As SqlDataReader = Nothing
        Dim ErroreProcedura As Boolean = False
        Dim DescrizioneErrore As String = ""
        Dim Messaggio As String = ""
        Dim SP As LanleRix.StoredProcedures.SP = _
         New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        Dim SIDModelloHardware As Guid
        Dim DescrizioneModelloHardware As String = ""
        Dim IndiceCampoCorrente As Integer
        Dim OggettoTipoHardware3 As LanleRix.StoredProcedures.OggettoTipoHardware
        Dim ImageControlItem As LanleRix.ImageControls.ImageControlItem

        'Pulisco la combo dei modelli di hardware
        ImageComboModelliHardware.Items.Clear()

        ' Example: type T with the "all producers for this type" entry selected arrives as (T,
        ' GUID_NULLO). The single entry's tag becomes (T, GUID_NULLO, GUID_NULLO), and OK then
        ' authorizes type T as a whole.
        If SIDProduttoreHardware = GUID_NULLO Then

            SIDModelloHardware = GUID_NULLO

            ' The two branches differ only in the resource text. Both tags hold the incoming type,
            ' a GUID_NULLO producer and a GUID_NULLO model.
            If SIDTipoHardware = GUID_NULLO Then
                OggettoTipoHardware3 = New LanleRix.StoredProcedures.OggettoTipoHardware _
                (SIDTipoHardware, SIDProduttoreHardware, _
                GUID_NULLO, "", "", My.Resources.TUTTI_I_MODELLI_HARDWARE)
            Else
                OggettoTipoHardware3 = New LanleRix.StoredProcedures.OggettoTipoHardware _
                (SIDTipoHardware, SIDProduttoreHardware, _
                GUID_NULLO, "", "", My.Resources.TUTTI_I_MODELLI_PER_QUESTO_PRODUTTORE_HARDWARE)
            End If

            'Creo un nuovo ImageControlItem
            ImageControlItem = New LanleRix.ImageControls.ImageControlItem

            'Lo valorizzo

            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images _
             (Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware _
              (NomeServer_internal, _
               NomeDatabase_internal, _
                   SIDOrganizzazione_internal, _
                   SIDTipoHardware))
            ' The text is read from the DescrizioneModello slot, the only description filled in
            ' model tags. The type and producer slots are empty strings.
            ImageControlItem.Text = OggettoTipoHardware3.DescrizioneModello
            ImageControlItem.Tag = OggettoTipoHardware3
            'Lo aggiungo alla combo
            ImageComboModelliHardware.AddItem(ImageControlItem)

        ElseIf SIDProduttoreHardware = GUID_SISTEMA Then
            'Si tratta del caso che modella gli errori generici o la
            'possibilita di inserire solo il modello generico

            SIDModelloHardware = GUID_SISTEMA

            ' The predefined model carries GUID_SISTEMA as its model id, with the type and
            ' producer ids passed in. At level 1 its icon is looked up by type id, whereas the
            ' level-2 and level-3 versions of this branch use the IGNOTO icon.
            OggettoTipoHardware3 = New LanleRix.StoredProcedures.OggettoTipoHardware _
            (SIDTipoHardware, SIDProduttoreHardware, _
            GUID_SISTEMA, "", "", My.Resources.Modello_predefinito)
            'Creo un nuovo ImageControlItem
            ImageControlItem = New LanleRix.ImageControls.ImageControlItem

            'Lo valorizzo
            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images _
             (Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware _
              (NomeServer_internal, _
               NomeDatabase_internal, _
                   SIDOrganizzazione_internal, _
                   SIDTipoHardware))
            ImageControlItem.Text = OggettoTipoHardware3.DescrizioneModello
            ImageControlItem.Tag = OggettoTipoHardware3
            'Lo aggiungo alla combo
            ImageComboModelliHardware.AddItem(ImageControlItem)

        Else
            'SIDProduttoreHardware <> GUID_NULLO and SIDProduttoreHardware <> GUID_SISTEMA
            OggettoTipoHardware3 = New LanleRix.StoredProcedures.OggettoTipoHardware _
            (SIDTipoHardware, SIDProduttoreHardware, _
            GUID_NULLO, "", "", _
            My.Resources.TUTTI_I_MODELLI_PER_QUESTO_PRODUTTORE_HARDWARE)
            'Creo un nuovo ImageControlItem
            ImageControlItem = New LanleRix.ImageControls.ImageControlItem

            'Lo valorizzo
            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images _
             (Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware _
              (NomeServer_internal, _
               NomeDatabase_internal, _
                   SIDOrganizzazione_internal, _
                   SIDTipoHardware))
            ' The "all models for this producer" entry carries a GUID_NULLO model, so choosing it
            ' authorizes the producer as a whole. Example: (T, P) gives the tag (T, P,
            ' GUID_NULLO).
            ImageControlItem.Text = OggettoTipoHardware3.DescrizioneModello
            ImageControlItem.Tag = OggettoTipoHardware3
            'Lo aggiungo alla combo
            ImageComboModelliHardware.AddItem(ImageControlItem)

            ' As with producers, only a real producer id leads to a connection and a query.
            Connessione = New SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
            Try
                Connessione.Open()
            Catch ex As Exception
                ErroreProcedura = True
                DescrizioneErrore = ex.Message
            End Try

            If Not ErroreProcedura Then
                ' Models are matched on organization, type and producer together, and sorted by
                ' DescrizioneModello.
                Messaggio = "select SIDModelloHardware, DescrizioneModello"
                Messaggio = Messaggio + "  from ModelliHardware"
                Messaggio = Messaggio + "  where SIDOrganizzazione = '" + SIDOrganizzazione_internal.ToString + "'"
                Messaggio = Messaggio + "    and SIDTipoHardware = '" + SIDTipoHardware.ToString + "'"
                Messaggio = Messaggio + "    and SIDProduttoreHardware = '" + SIDProduttoreHardware.ToString + "'"
                Messaggio = Messaggio + "  order by DescrizioneModello"

                Comando = New SqlCommand(Messaggio, Connessione)

                Try
                    DataReader = Comando.ExecuteReader()
                Catch ex As Exception
                    DescrizioneErrore = ex.Message
                    ErroreProcedura = True
                End Try

                If Not ErroreProcedura Then
                    'Il comando  SQL è andato bene
                    With DataReader
                        ' An empty result sets the flag silently. The "all models for this
                        ' producer" entry stays listed, but the model combo and ButtonOK are
                        ' disabled until another producer or type is chosen.
                        If .HasRows Then
                            While .Read
                                'MODELLO HARDWARE
                                IndiceCampoCorrente = 0
                                SIDModelloHardware = .GetGuid(IndiceCampoCorrente)
                                IndiceCampoCorrente += 1
                                DescrizioneModelloHardware = Trim(.GetString(IndiceCampoCorrente))

                                ' Each model tag carries the full triple of type, producer and
                                ' model, the most specific selection that ButtonOK_Click can save.
                                OggettoTipoHardware3 = New LanleRix.StoredProcedures.OggettoTipoHardware _
                                 (SIDTipoHardware, SIDProduttoreHardware, _
                                  SIDModelloHardware, "", "", DescrizioneModelloHardware)
                                'Creo un nuovo ImageControlItem
                                ImageControlItem = New LanleRix.ImageControls.ImageControlItem

                                'Lo valorizzo
                                ImageControlItem.Image = Icone_internal.ImageListDinamica.Images _
                                 (Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware _
                                   (NomeServer_internal, _
                                    NomeDatabase_internal, _
                                        SIDOrganizzazione_internal, _
                                        SIDTipoHardware))
                                ImageControlItem.Text = OggettoTipoHardware3.DescrizioneModello
                                ImageControlItem.Tag = OggettoTipoHardware3
                                'Lo aggiungo alla combo
                                ImageComboModelliHardware.AddItem(ImageControlItem)
                            End While
                        Else
                            'Ho già gestito lo scenario di inserimento di solo
                            'produttore, quindi qui sono in una condizione non valida
                            ErroreProcedura = True
                        End If
                        .Close()
                    End With
                End If
                Connessione.Close()
            End If
        End If

        ' The model combo is the last link of the cascade, so this block decides whether the user
        ' can confirm, unless the producer loader that raised it sets ButtonOK again afterwards.
        If ErroreProcedura Then
            ImageComboModelliHardware.Enabled = False
            ButtonOK.Enabled = False
        Else
            ' Index 0 is the first entry added after the clear, so the default model is the
            ' broadest choice for the producer. No handler is wired to this combo's
            ' SelectedIndexChanged, so the cascade stops here.
            ImageComboModelliHardware.SelectedIndex = 0
            ImageComboModelliHardware.Enabled = True
            ButtonOK.Enabled = True
        End If

        CaricaModelliHardwarePerTipiProblema1 = Not ErroreProcedura

    End Function


    'Funzione del modulo utilizzata per valorizzare le combo del form
    Public Function CaricaTipiHardwarePerTipoProblema2() As Boolean

        ' Level-2 type loader, matching the level-1 one: an all-GUID_NULLO entry first, then the
        ' predefined entry, then the sorted list. Each query here also selects a third column from
        ' dbo.FNTipoProblemaTipoHardwareAutorizzato, and rows where that column is false are left
        ' out of the combo.
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim DataReader As SqlDataReader = Nothing
        Dim ErroreProcedura As Boolean = False
        Dim DescrizioneErrore As String = ""
        Dim Messaggio As String = ""
        Dim SP As LanleRix.StoredProcedures.SP = _
         New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        Dim ModuloComune As New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        Dim SIDTipoHardwareTemp As Guid
        Dim DescrizioneTipoHardwareTemp As String = ""
        Dim IndiceCampoCorrente As Integer
        Dim OggettoTipoHardware1 As LanleRix.StoredProcedures.OggettoTipoHardware
        Dim ImageControlItem As LanleRix.ImageControls.ImageControlItem
        Connessione = New SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreProcedura = True
            DescrizioneErrore = ex.Message
        End Try

        If Not ErroreProcedura Then

            ' The resource text differs from level 1, but the ids are all GUID_NULLO, so this
            ' entry behaves exactly like the level-1 one in the cascade and in the save.
            OggettoTipoHardware1 = New LanleRix.StoredProcedures.OggettoTipoHardware _
            (GUID_NULLO, GUID_NULLO, GUID_NULLO, My.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE, "", "")
            'Creo un nuovo ImageControlItem
            ImageControlItem = New LanleRix.ImageControls.ImageControlItem

            'Lo valorizzo
            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images _
             (Icone_internal.IMMAGINE_ICONA_IGNOTO)
            ImageControlItem.Text = OggettoTipoHardware1.DescrizioneTipoHardware
            ImageControlItem.Tag = OggettoTipoHardware1
            'Lo aggiungo alla combo
            ImageComboTipiHardware.AddItem(ImageControlItem)

            ' The arguments go to the function in this order: organization, three problem-type
            ' ids, then type, producer and model. Here only the level-1 problem-type id is filled,
            ' and the type slot is the SIDTipoHardware column, so the check is evaluated row by
            ' row with producer and model GUID_NULLO.
            Messaggio = "select SIDTipoHardware, DescrizioneTipoHardware,"
            Messaggio = Messaggio + "   dbo.FNTipoProblemaTipoHardwareAutorizzato('" + SIDOrganizzazione_internal.ToString + "',"
            Messaggio = Messaggio + "         '" + SIDTipoProblema1_internal.ToString + "',"
            Messaggio = Messaggio + "         '" + GUID_NULLO.ToString + "',"
            Messaggio = Messaggio + "         '" + GUID_NULLO.ToString + "',"
            Messaggio = Messaggio + "         SIDTipoHardware,"
            Messaggio = Messaggio + "         '" + GUID_NULLO.ToString + "',"
            Messaggio = Messaggio + "         '" + GUID_NULLO.ToString + "')"
            Messaggio = Messaggio + "  from TipiHardware"
            Messaggio = Messaggio + "  where SIDOrganizzazione = '" + SIDOrganizzazione_internal.ToString + "'"
            Messaggio = Messaggio + "    and SIDTipoHardware = '" + GUID_SISTEMA.ToString + "'"

            Comando = New SqlCommand(Messaggio, Connessione)

            Try
                DataReader = Comando.ExecuteReader()
            Catch ex As Exception
                DescrizioneErrore = ex.Message
                ErroreProcedura = True
            End Try

            If Not ErroreProcedura Then
                'Il comando  SQL è andato bene
                With DataReader
                    ' If the GUID_SISTEMA row exists but the function returns false for it, the
                    ' predefined entry is simply not offered. The flag is read by position from
                    ' the third column.
                    If .HasRows Then
                        .Read()

                        'TIPO HARDWARE
                        IndiceCampoCorrente = 0
                        SIDTipoHardwareTemp = .GetGuid(IndiceCampoCorrente)
                        IndiceCampoCorrente += 1
                        DescrizioneTipoHardwareTemp = Trim(.GetString(IndiceCampoCorrente))
                        IndiceCampoCorrente += 1
                        'Verifico se l'elemento è abilitato
                        If .GetBoolean(IndiceCampoCorrente) Then
                            OggettoTipoHardware1 = New LanleRix.StoredProcedures.OggettoTipoHardware _
                             (GUID_SISTEMA, GUID_SISTEMA, GUID_SISTEMA, My.Resources.Tipo_di_oggetto_predefinito, "", "")
                            'Creo un nuovo ImageControlItem
                            ImageControlItem = New LanleRix.ImageControls.ImageControlItem

                            'Lo valorizzo
                            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images _
                             (Icone_internal.IMMAGINE_ICONA_IGNOTO)
                            ImageControlItem.Text = OggettoTipoHardware1.DescrizioneTipoHardware
                            ImageControlItem.Tag = OggettoTipoHardware1
                            'Lo aggiungo alla combo
                            ImageComboTipiHardware.AddItem(ImageControlItem)
                        End If
                    End If
                    .Close()
                End With

                ' The same check applied to every non-GUID_SISTEMA type. A type can therefore
                ' exist in TipiHardware and still be absent from this combo.
                Messaggio = "select SIDTipoHardware, DescrizioneTipoHardware,"
                Messaggio = Messaggio + "   dbo.FNTipoProblemaTipoHardwareAutorizzato('" + SIDOrganizzazione_internal.ToString + "',"
                Messaggio = Messaggio + "         '" + SIDTipoProblema1_internal.ToString + "',"
                Messaggio = Messaggio + "         '" + GUID_NULLO.ToString + "',"
                Messaggio = Messaggio + "         '" + GUID_NULLO.ToString + "',"
                Messaggio = Messaggio + "         SIDTipoHardware,"
                Messaggio = Messaggio + "         '" + GUID_NULLO.ToString + "',"
                Messaggio = Messaggio + "         '" + GUID_NULLO.ToString + "')"
                Messaggio = Messaggio + "  from TipiHardware"
                Messaggio = Messaggio + "  where SIDOrganizzazione = '" + SIDOrganizzazione_internal.ToString + "'"
                Messaggio = Messaggio + "    and SIDTipoHardware <> '" + GUID_SISTEMA.ToString + "'"
                Messaggio = Messaggio + "  order by DescrizioneTipoHardware"

                Comando = New SqlCommand(Messaggio, Connessione)

                Try
                    DataReader = Comando.ExecuteReader()
                Catch ex As Exception
                    DescrizioneErrore = ex.Message
                    ErroreProcedura = True
                End Try

                If Not ErroreProcedura Then
                    'Il comando  SQL è andato bene
                    With DataReader
                        If .HasRows Then
                            While .Read
                                'TIPO HARDWARE
                                IndiceCampoCorrente = 0
                                SIDTipoHardwareTemp = .GetGuid(IndiceCampoCorrente)
                                IndiceCampoCorrente += 1
                                DescrizioneTipoHardwareTemp = Trim(.GetString(IndiceCampoCorrente))
                                IndiceCampoCorrente += 1
                                'Verifico se l'elemento è abilitato
                                If .GetBoolean(IndiceCampoCorrente) Then
                                    ' Only types that pass the check get an entry. With none
                                    ' authorized, the combo holds only the all-GUID_NULLO entry
                                    ' and the load still counts as success.
                                    OggettoTipoHardware1 = New LanleRix.StoredProcedures.OggettoTipoHardware _
                                     (SIDTipoHardwareTemp, GUID_NULLO, GUID_NULLO, DescrizioneTipoHardwareTemp, "", "")
                                    'Creo un nuovo ImageControlItem
                                    ImageControlItem = New LanleRix.ImageControls.ImageControlItem

                                    'Graze al metodo della Libreria delle icone dinamizzate
                                    'riesco ad avere l'indice della, eventuale, icona associata
                                    'all'oggetto che sto stampando.

                                    'L'attuale gestione è trasparente per l'utente ma richiede
                                    'la scelta della Icona piu idonea al tipo da rappresentare.

                                    'Lo valorizzo
                                    ImageControlItem.Image = Icone_internal.ImageListDinamica.Images _
                                     (Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware _
                                      (NomeServer_internal, _
                                       NomeDatabase_internal, _
                                       SIDOrganizzazione_internal, _
                                       SIDTipoHardwareTemp))

                                    ImageControlItem.Text = OggettoTipoHardware1.DescrizioneTipoHardware
                                    ImageControlItem.Tag = OggettoTipoHardware1
                                    'Lo aggiungo alla combo
                                    ImageComboTipiHardware.AddItem(ImageControlItem)
                                End If
                            End While
                        End If
                        .Close()
                    End With

                End If
            End If
            ' Closed on the query-failure paths as well. It is skipped only when Open failed.
            Connessione.Close()
        End If

        ' Same reporting as at level 1: the exception text in a critical box and all three combos
        ' disabled.
        If ErroreProcedura Then
            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            ImageComboTipiHardware.Enabled = False
            ImageComboProduttoriHardware.Enabled = False
            ImageComboModelliHardware.Enabled = False
        Else
            'La query è stata eseguita correttamente
            'Seleziono il primo elemento della Combo
            'Verra generato l'evento di SelectedIendex_Changed
            ImageComboTipiHardware.SelectedIndex = 0
        End If

        ' ShowDialogConDati shows the dialog only when this result is True.
        CaricaTipiHardwarePerTipoProblema2 = Not ErroreProcedura

    End Function

    ''' <summary>
    ''' Level-2 producer loader, with the same three cases as the level-1 one. For a real type, the
    ''' query also asks dbo.FNTipoProblemaTipoHardwareAutorizzato about each row, using the level-1
    ''' problem-type id and the row's type and producer ids, and skips the producers it rejects.
    ''' </summary>
    Public Function CaricaProduttoriHardwarePerTipiProblema2(ByVal SIDTipoHardware As Guid) As Boolean

        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim DataReader As SqlDataReader = Nothing
        Dim ErroreProcedura As Boolean = False
        Dim DescrizioneErrore As String = ""
        Dim Messaggio As String = ""
        Dim SP As LanleRix.StoredProcedures.SP = _
         New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        Dim ModuloComune As New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        Dim SIDProduttoreHardware As Guid
        Dim DescrizioneProduttore As String = ""
        Dim IndiceCampoCorrente As Integer
        Dim OggettoTipoHardware2 As LanleRix.StoredProcedures.OggettoTipoHardware
        Dim ImageControlItem As LanleRix.ImageControls.ImageControlItem

        'Pulisco la combo dei produttori e modelli di hardware
        ImageComboProduttoriHardware.Items.Clear()
        ImageComboModelliHardware.Items.Clear()

        ' Example: the all-GUID_NULLO type entry leads here and yields one producer tag of three
        ' GUID_NULLO ids. There is no authorization query in this branch, so this entry is offered
        ' regardless of the function.
        If SIDTipoHardware = GUID_NULLO Then

            SIDProduttoreHardware = GUID_NULLO

            OggettoTipoHardware2 = New LanleRix.StoredProcedures.OggettoTipoHardware _
            (SIDTipoHardware, GUID_NULLO, _
            GUID_NULLO, "", My.Resources.TUTTI_I_PRODUTTORI_DI_HARDWARE, "")
            'Creo un nuovo ImageControlItem
            ImageControlItem = New LanleRix.ImageControls.ImageControlItem

            'Lo valorizzo
            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images _
             (Icone_internal.IMMAGINE_ICONA_IGNOTO)
            ImageControlItem.Text = OggettoTipoHardware2.DescrizioneProduttore
            ImageControlItem.Tag = OggettoTipoHardware2
            'Lo aggiungo alla combo
            ImageComboProduttoriHardware.AddItem(ImageControlItem)

        ElseIf SIDTipoHardware = GUID_SISTEMA Then
            'Si tratta del caso che modella gli errori generici o la
            'possibilita di inserire solo il modello generico

            SIDProduttoreHardware = GUID_SISTEMA

            ' The predefined producer is added without consulting the function. Whether it is
            ' reachable at this level depends only on whether the type loader offered the
            ' GUID_SISTEMA type.
            OggettoTipoHardware2 = New LanleRix.StoredProcedures.OggettoTipoHardware _
            (SIDTipoHardware, GUID_SISTEMA, _
            GUID_SISTEMA, "", My.Resources.Produttore_predefinito, "")
            'Creo un nuovo ImageControlItem
            ImageControlItem = New LanleRix.ImageControls.ImageControlItem

            'Lo valorizzo
            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images _
             (Icone_internal.IMMAGINE_ICONA_IGNOTO)
            ImageControlItem.Text = OggettoTipoHardware2.DescrizioneProduttore
            ImageControlItem.Tag = OggettoTipoHardware2
            'Lo aggiungo alla combo
            ImageComboProduttoriHardware.AddItem(ImageControlItem)

        Else
            'SIDTipoHardware <> GUID_NULLO and SIDTipoHardware <> GUID_SISTEMA
            OggettoTipoHardware2 = New LanleRix.StoredProcedures.OggettoTipoHardware _
            (SIDTipoHardware, GUID_NULLO, _
            GUID_NULLO, "", My.Resources.TUTTI_I_PRODUTTORI_PER_QUESTO_TIPO_DI_HARDWARE, "")
            'Creo un nuovo ImageControlItem
            ImageControlItem = New LanleRix.ImageControls.ImageControlItem

            'Lo valorizzo
            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images _
             (Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware _
               (NomeServer_internal, _
                NomeDatabase_internal, _
                    SIDOrganizzazione_internal, _
                    SIDTipoHardware))
            ImageControlItem.Text = OggettoTipoHardware2.DescrizioneProduttore
            ImageControlItem.Tag = OggettoTipoHardware2
            'Lo aggiungo alla combo
            ImageComboProduttoriHardware.AddItem(ImageControlItem)

            Connessione = New SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
            Try
                Connessione.Open()
            Catch ex As Exception
                ErroreProcedura = True
                DescrizioneErrore = ex.Message
            End Try

            If Not ErroreProcedura Then
                ' The last argument, the model, is GUID_NULLO, so each producer is checked as a
                ' type-and-producer pair without a model.
                Messaggio = "select SIDProduttoreHardware, DescrizioneProduttore,"
                Messaggio = Messaggio + "  dbo.FNTipoProblemaTipoHardwareAutorizzato('" + SIDOrganizzazione_internal.ToString + "',"
                Messaggio = Messaggio + "        '" + SIDTipoProblema1_internal.ToString + "',"
                Messaggio = Messaggio + "        '" + GUID_NULLO.ToString + "',"
                Messaggio = Messaggio + "        '" + GUID_NULLO.ToString + "',"
                Messaggio = Messaggio + "        SIDTipoHardware,"
                Messaggio = Messaggio + "        SIDProduttoreHardware,"
                Messaggio = Messaggio + "'" + GUID_NULLO.ToString + "')"
                Messaggio = Messaggio + "  from ProduttoriHardware"
                Messaggio = Messaggio + "  where SIDOrganizzazione = '" + SIDOrganizzazione_internal.ToString + "'"
                Messaggio = Messaggio + "    and SIDTipoHardware = '" + SIDTipoHardware.ToString + "'"
                Messaggio = Messaggio + "  order by DescrizioneProduttore"

                Comando = New SqlCommand(Messaggio, Connessione)

                Try
                    DataReader = Comando.ExecuteReader()
                Catch ex As Exception
                    DescrizioneErrore = ex.Message
                    ErroreProcedura = True
                End Try

                If Not ErroreProcedura Then
                    'Il comando  SQL è andato bene
                    With DataReader
                        ' HasRows counts rows before the authorization check. If a type has
                        ' producer rows that all fail the check, that is not an error: only the
                        ' "all producers for this type" entry remains and the controls stay
                        ' enabled. A type with no producer rows at all disables them.
                        If .HasRows Then
                            While .Read
                                'PRODUTTORE HARDWARE
                                IndiceCampoCorrente = 0
                                SIDProduttoreHardware = .GetGuid(IndiceCampoCorrente)
                                IndiceCampoCorrente += 1
                                DescrizioneProduttore = Trim(.GetString(IndiceCampoCorrente))
                                IndiceCampoCorrente += 1
                                'Verifico se l'elemento è abilitato
                                If .GetBoolean(IndiceCampoCorrente) Then
                                    ' The tag keeps the incoming type id with the row's producer
                                    ' id and a GUID_NULLO model, the same shape as at level 1.
                                    OggettoTipoHardware2 = New LanleRix.StoredProcedures.OggettoTipoHardware _
                                     (SIDTipoHardware, SIDProduttoreHardware, _
                                      GUID_NULLO, "", DescrizioneProduttore, "")
                                    'Creo un nuovo ImageControlItem
                                    ImageControlItem = New LanleRix.ImageControls.ImageControlItem

                                    'Lo valorizzo
                                    ImageControlItem.Image = Icone_internal.ImageListDinamica.Images _
                                     (Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware _
                                       (NomeServer_internal, _
                                        NomeDatabase_internal, _
                                        SIDOrganizzazione_internal, _
                                        SIDTipoHardware))
                                    ImageControlItem.Text = OggettoTipoHardware2.DescrizioneProduttore
                                    ImageControlItem.Tag = OggettoTipoHardware2
                                    'Lo aggiungo alla combo
                                    ImageComboProduttoriHardware.AddItem(ImageControlItem)
                                End If
                            End While
                        Else
                            'Ho già inserito il tipo di hardware generico
                            'con l'apposito codice e quindi sarò attivo
                            ErroreProcedura = True
                        End If
                        .Close()
                    End With
                End If
                Connessione.Close()
            End If
        End If

        ' As at level 1, failures are silent. The dependent combos and ButtonOK are disabled, and
        ' the model combo was already cleared above.
        If ErroreProcedura Then
            ImageComboProduttoriHardware.Enabled = False
            ImageComboModelliHardware.Enabled = False
            ButtonOK.Enabled = False
        Else
            ' The first entry is selected, which raises the producer handler and runs the level-2
            ' model loader. The Enabled assignments follow that reload.
            ImageComboProduttoriHardware.SelectedIndex = 0
            ImageComboProduttoriHardware.Enabled = True
            ImageComboModelliHardware.Enabled = True
            ButtonOK.Enabled = True
        End If

        CaricaProduttoriHardwarePerTipiProblema2 = Not ErroreProcedura

    End Function

    ''' <summary>
    ''' Level-2 model loader with the same branches as the level-1 one. The predefined branch uses
    ''' the IGNOTO icon, and in the query branch each model row is kept only if the authorization
    ''' function accepts it under the level-1 problem-type id.
    ''' </summary>
    Public Function CaricaModelliHardwarePerTipiProblema2 _
     (ByVal SIDTipoHardware As Guid, ByVal SIDProduttoreHardware As Guid) As Boolean

        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim DataReader As SqlDataReader = Nothing
        Dim ErroreProcedura As Boolean = False
        Dim DescrizioneErrore As String = ""
        Dim Messaggio As String = ""
        Dim SP As LanleRix.StoredProcedures.SP = _
         New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        Dim ModuloComune As New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        Dim SIDModelloHardware As Guid
        Dim DescrizioneModelloHardware As String = ""
        Dim IndiceCampoCorrente As Integer
        Dim OggettoTipoHardware3 As LanleRix.StoredProcedures.OggettoTipoHardware
        Dim ImageControlItem As LanleRix.ImageControls.ImageControlItem

        'Pulisco la combo dei modelli di hardware
        ImageComboModelliHardware.Items.Clear()

        ' Example: (T, GUID_NULLO) arrives when the "all producers for this type" entry is chosen.
        ' It yields one entry with tag (T, GUID_NULLO, GUID_NULLO), added without any
        ' authorization query.
        If SIDProduttoreHardware = GUID_NULLO Then

            SIDModelloHardware = GUID_NULLO

            If SIDTipoHardware = GUID_NULLO Then
                OggettoTipoHardware3 = New LanleRix.StoredProcedures.OggettoTipoHardware _
                (SIDTipoHardware, SIDProduttoreHardware, _
                GUID_NULLO, "", "", My.Resources.TUTTI_I_MODELLI_HARDWARE)
            Else
                OggettoTipoHardware3 = New LanleRix.StoredProcedures.OggettoTipoHardware _
                (SIDTipoHardware, SIDProduttoreHardware, _
                GUID_NULLO, "", "", My.Resources.TUTTI_I_MODELLI_PER_QUESTO_PRODUTTORE_HARDWARE)
            End If

            'Creo un nuovo ImageControlItem
            ImageControlItem = New LanleRix.ImageControls.ImageControlItem

            'Lo valorizzo

            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images _
             (Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware _
              (NomeServer_internal, _
               NomeDatabase_internal, _
                   SIDOrganizzazione_internal, _
                   SIDTipoHardware))
            ImageControlItem.Text = OggettoTipoHardware3.DescrizioneModello
            ImageControlItem.Tag = OggettoTipoHardware3
            'Lo aggiungo alla combo
            ImageComboModelliHardware.AddItem(ImageControlItem)

        ElseIf SIDProduttoreHardware = GUID_SISTEMA Then
            'Si tratta del caso che modella gli errori generici o la
            'possibilita di inserire solo il modello generico

            SIDModelloHardware = GUID_SISTEMA

            ' The predefined model keeps GUID_SISTEMA as model id. The icon here is the fixed
            ' IGNOTO image instead of a lookup by type id.
            OggettoTipoHardware3 = New LanleRix.StoredProcedures.OggettoTipoHardware _
            (SIDTipoHardware, SIDProduttoreHardware, _
            GUID_SISTEMA, "", "", My.Resources.Modello_predefinito)
            'Creo un nuovo ImageControlItem
            ImageControlItem = New LanleRix.ImageControls.ImageControlItem

            'Lo valorizzo
            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images _
             (Icone_internal.IMMAGINE_ICONA_IGNOTO)
            ImageControlItem.Text = OggettoTipoHardware3.DescrizioneModello
            ImageControlItem.Tag = OggettoTipoHardware3
            'Lo aggiungo alla combo
            ImageComboModelliHardware.AddItem(ImageControlItem)

        Else
            'SIDProduttoreHardware <> GUID_NULLO and SIDProduttoreHardware <> GUID_SISTEMA
            OggettoTipoHardware3 = New LanleRix.StoredProcedures.OggettoTipoHardware _
            (SIDTipoHardware, SIDProduttoreHardware, _
            GUID_NULLO, "", "", _
            My.Resources.TUTTI_I_MODELLI_PER_QUESTO_PRODUTTORE_HARDWARE)
            'Creo un nuovo ImageControlItem
            ImageControlItem = New LanleRix.ImageControls.ImageControlItem

            'Lo valorizzo
            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images _
             (Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware _
              (NomeServer_internal, _
               NomeDatabase_internal, _
                   SIDOrganizzazione_internal, _
                   SIDTipoHardware))
            ImageControlItem.Text = OggettoTipoHardware3.DescrizioneModello
            ImageControlItem.Tag = OggettoTipoHardware3
            'Lo aggiungo alla combo
            ImageComboModelliHardware.AddItem(ImageControlItem)

            Connessione = New SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
            Try
                Connessione.Open()
            Catch ex As Exception
                ErroreProcedura = True
                DescrizioneErrore = ex.Message
            End Try

            If Not ErroreProcedura Then
                ' All three hardware slots come from the row's columns, so each model is checked
                ' as a complete type, producer and model triple under the level-1 problem type.
                Messaggio = "select SIDModelloHardware, DescrizioneModello,"
                Messaggio = Messaggio + "  dbo.FNTipoProblemaTipoHardwareAutorizzato('" + SIDOrganizzazione_internal.ToString + "',"
                Messaggio = Messaggio + "        '" + SIDTipoProblema1_internal.ToString + "',"
                Messaggio = Messaggio + "        '" + GUID_NULLO.ToString + "',"
                Messaggio = Messaggio + "        '" + GUID_NULLO.ToString + "',"
                Messaggio = Messaggio + "        SIDTipoHardware,"
                Messaggio = Messaggio + "        SIDProduttoreHardware,"
                Messaggio = Messaggio + "        SIDModelloHardware)"
                Messaggio = Messaggio + "  from ModelliHardware"
                Messaggio = Messaggio + "  where SIDOrganizzazione = '" + SIDOrganizzazione_internal.ToString + "'"
                Messaggio = Messaggio + "    and SIDTipoHardware = '" + SIDTipoHardware.ToString + "'"
                Messaggio = Messaggio + "    and SIDProduttoreHardware = '" + SIDProduttoreHardware.ToString + "'"
                Messaggio = Messaggio + "  order by DescrizioneModello"

                Comando = New SqlCommand(Messaggio, Connessione)

                Try
                    DataReader = Comando.ExecuteReader()
                Catch ex As Exception
                    DescrizioneErrore = ex.Message
                    ErroreProcedura = True
                End Try

                If Not ErroreProcedura Then
                    'Il comando  SQL è andato bene
                    With DataReader
                        ' As with producers, no rows is a silent failure that disables the model
                        ' combo and ButtonOK. Rows that all fail the check instead leave only the
                        ' "all models for this producer" entry, with ButtonOK enabled.
                        If .HasRows Then
                            While .Read
                                'MODELLO HARDWARE
                                IndiceCampoCorrente = 0
                                SIDModelloHardware = .GetGuid(IndiceCampoCorrente)
                                IndiceCampoCorrente += 1
                                DescrizioneModelloHardware = Trim(.GetString(IndiceCampoCorrente))
                                IndiceCampoCorrente += 1
                                'Verifico se l'elemento è abilitato
                                If .GetBoolean(IndiceCampoCorrente) Then
                                    ' Only authorized models get an entry. Their tags carry the
                                    ' full triple that ButtonOK_Click will save.
                                    OggettoTipoHardware3 = New LanleRix.StoredProcedures.OggettoTipoHardware _
                                     (SIDTipoHardware, SIDProduttoreHardware, _
                                      SIDModelloHardware, "", "", DescrizioneModelloHardware)
                                    'Creo un nuovo ImageControlItem
                                    ImageControlItem = New LanleRix.ImageControls.ImageControlItem

                                    'Lo valorizzo
                                    ImageControlItem.Image = Icone_internal.ImageListDinamica.Images _
                                     (Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware _
                                       (NomeServer_internal, _
                                        NomeDatabase_internal, _
                                            SIDOrganizzazione_internal, _
                                            SIDTipoHardware))
                                    ImageControlItem.Text = OggettoTipoHardware3.DescrizioneModello
                                    ImageControlItem.Tag = OggettoTipoHardware3
                                    'Lo aggiungo alla combo
                                    ImageComboModelliHardware.AddItem(ImageControlItem)
                                End If
                            End While
                        Else
                            'Ho già gestito lo scenario di inserimento di solo
                            'produttore, quindi qui sono in una condizione non valida
                            ErroreProcedura = True
                        End If
                        .Close()
                    End With
                End If
                Connessione.Close()
            End If
        End If

        ' Failure leaves whatever entries were added before the query, but the model combo and
        ' ButtonOK are disabled, so none of them can be saved from this state.
        If ErroreProcedura Then
            ImageComboModelliHardware.Enabled = False
            ButtonOK.Enabled = False
        Else
            ImageComboModelliHardware.SelectedIndex = 0
            ImageComboModelliHardware.Enabled = True
            ButtonOK.Enabled = True
        End If

        ' The producer handler ignores this result. The enabled state set above is the only effect
        ' of a failure.
        CaricaModelliHardwarePerTipiProblema2 = Not ErroreProcedura

    End Function


    ''' <summary>
    ''' Saves the current selection. The selected model item's Tag holds the type, producer and
    ''' model ids accumulated through the cascade, and the add procedure for the form's level
    ''' receives them. Example: type T, producer P and model "all models for this producer" save (T,
    ''' P, GUID_NULLO). The untouched initial selection saves three GUID_NULLO ids.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        'Inserisco nel campo di uscita del form i dati
        'relativi alla selezione effettuata

        Dim SP As LanleRix.StoredProcedures.SP = _
         New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        ' Tag is typed Object and is converted on assignment. That works only while every model
        ' item's Tag is an OggettoTipoHardware, which is how all the model loaders here build
        ' them.
        Dim OTemp As StoredProcedures.OggettoTipoHardware
        OTemp = ImageComboModelliHardware.SelectedItem.Tag

        ' Same level test as ShowDialogConDati. Each deeper level passes one more problem-type id
        ' before the three hardware ids, in the order organization, problem types, then type,
        ' producer, model.
        If SIDTipoProblema2_internal = GUID_NULLO Then

            'Siamo al livello 1
            SP.SPTipoProblema1AggiungiTipoHardwareAutorizzato _
             (NomeServer_internal, _
              NomeDatabase_internal, _
               False, _
               SIDOrganizzazione_internal, _
               SIDTipoProblema1_internal, _
               OTemp.SIDTipoHardware, _
               OTemp.SIDProduttoreHardware, _
               OTemp.SIDModelloHardware)
        ElseIf SIDTipoProblema3_internal = GUID_NULLO Then

            'Siamo al livello 2
            SP.SPTipoProblema2AggiungiTipoHardwareAutorizzato _
             (NomeServer_internal, _
              NomeDatabase_internal, _
               False, _
               SIDOrganizzazione_internal, _
               SIDTipoProblema1_internal, _
               SIDTipoProblema2_internal, _
               OTemp.SIDTipoHardware, _
               OTemp.SIDProduttoreHardware, _
               OTemp.SIDModelloHardware)
        Else

            'Siamo al livello 3
            SP.SPTipoProblema3AggiungiTipoHardwareAutorizzato _
             (NomeServer_internal, _
              NomeDatabase_internal, _
               False, _
               SIDOrganizzazione_internal, _
               SIDTipoProblema1_internal, _
               SIDTipoProblema2_internal, _
               SIDTipoProblema3_internal, _
               OTemp.SIDTipoHardware, _
               OTemp.SIDProduttoreHardware, _
               OTemp.SIDModelloHardware)
        End If

        'Verifico il risultato della procedura
        If SP.ErroreProcedura Then
            ' On failure the form stays open with its selection intact, so the user can try again
            ' or cancel. The text shown comes from the same instance that ran the procedure.
            MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        Else
            MsgBox(My.Resources.L_oggetto_è_stato_aggiunto_correttamente, _
                   MsgBoxStyle.Information, My.Resources.Attenzione)
            ' DialogResult is set before closing, so the entry point can report the save.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If

    End Sub

    'Funzione del modulo utilizzata per valorizzare le combo del form
    Public Function CaricaTipiHardwarePerTipoProblema3() As Boolean

        ' Level-3 type loader, identical to the level-2 one except for the authorization call. The
        ' function also receives SIDTipoProblema2_internal, so only the third problem-type slot is
        ' GUID_NULLO. SIDTipoProblema3_internal itself is never passed to the function by any
        ' loader.
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim DataReader As SqlDataReader = Nothing
        Dim ErroreProcedura As Boolean = False
        Dim DescrizioneErrore As String = ""
        Dim Messaggio As String = ""
        Dim SP As LanleRix.StoredProcedures.SP = _
         New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        Dim ModuloComune As New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        Dim SIDTipoHardwareTemp As Guid
        Dim DescrizioneTipoHardwareTemp As String = ""
        Dim IndiceCampoCorrente As Integer
        Dim OggettoTipoHardware1 As LanleRix.StoredProcedures.OggettoTipoHardware
        Dim ImageControlItem As LanleRix.ImageControls.ImageControlItem
        Connessione = New SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreProcedura = True
            DescrizioneErrore = ex.Message
        End Try

        If Not ErroreProcedura Then

            ' All-GUID_NULLO entry with the same resource text as level 2. It needs no
            ' authorization row, so the first entry is present whenever the connection opens.
            OggettoTipoHardware1 = New LanleRix.StoredProcedures.OggettoTipoHardware _
            (GUID_NULLO, GUID_NULLO, GUID_NULLO, My.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE, "", "")
            'Creo un nuovo ImageControlItem
            ImageControlItem = New LanleRix.ImageControls.ImageControlItem

            'Lo valorizzo
            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images _
             (Icone_internal.IMMAGINE_ICONA_IGNOTO)
            ImageControlItem.Text = OggettoTipoHardware1.DescrizioneTipoHardware
            ImageControlItem.Tag = OggettoTipoHardware1
            'Lo aggiungo alla combo
            ImageComboTipiHardware.AddItem(ImageControlItem)

            ' Compared with level 2, the only change is the level-2 problem-type id in the third
            ' position. Each type is still checked row by row with producer and model GUID_NULLO.
            Messaggio = "select SIDTipoHardware, DescrizioneTipoHardware,"
            Messaggio = Messaggio + "   dbo.FNTipoProblemaTipoHardwareAutorizzato('" + SIDOrganizzazione_internal.ToString + "',"
            Messaggio = Messaggio + "         '" + SIDTipoProblema1_internal.ToString + "',"
            Messaggio = Messaggio + "         '" + SIDTipoProblema2_internal.ToString + "',"
            Messaggio = Messaggio + "         '" + GUID_NULLO.ToString + "',"
            Messaggio = Messaggio + "         SIDTipoHardware,"
            Messaggio = Messaggio + "         '" + GUID_NULLO.ToString + "',"
            Messaggio = Messaggio + "         '" + GUID_NULLO.ToString + "')"
            Messaggio = Messaggio + "  from TipiHardware"
            Messaggio = Messaggio + "  where SIDOrganizzazione = '" + SIDOrganizzazione_internal.ToString + "'"
            Messaggio = Messaggio + "    and SIDTipoHardware = '" + GUID_SISTEMA.ToString + "'"

            Comando = New SqlCommand(Messaggio, Connessione)

            Try
                DataReader = Comando.ExecuteReader()
            Catch ex As Exception
                DescrizioneErrore = ex.Message
                ErroreProcedura = True
            End Try

            If Not ErroreProcedura Then
                'Il comando  SQL è andato bene
                With DataReader
                    ' The predefined type is offered only if the GUID_SISTEMA row exists and the
                    ' function accepts it for this problem-type pair.
                    If .HasRows Then
                        .Read()

                        'TIPO HARDWARE
                        IndiceCampoCorrente = 0
                        SIDTipoHardwareTemp = .GetGuid(IndiceCampoCorrente)
                        IndiceCampoCorrente += 1
                        DescrizioneTipoHardwareTemp = Trim(.GetString(IndiceCampoCorrente))
                        IndiceCampoCorrente += 1
                        'Verifico se l'elemento è abilitato
                        If .GetBoolean(IndiceCampoCorrente) Then
                            OggettoTipoHardware1 = New LanleRix.StoredProcedures.OggettoTipoHardware _
                             (GUID_SISTEMA, GUID_SISTEMA, GUID_SISTEMA, My.Resources.Tipo_di_oggetto_predefinito, "", "")
                            'Creo un nuovo ImageControlItem
                            ImageControlItem = New LanleRix.ImageControls.ImageControlItem

                            'Lo valorizzo
                            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images _
                             (Icone_internal.IMMAGINE_ICONA_IGNOTO)
                            ImageControlItem.Text = OggettoTipoHardware1.DescrizioneTipoHardware
                            ImageControlItem.Tag = OggettoTipoHardware1
                            'Lo aggiungo alla combo
                            ImageComboTipiHardware.AddItem(ImageControlItem)
                        End If
                    End If
                    .Close()
                End With

                ' The same check on every other type, sorted by description. Rejected types are
                ' skipped without any error.
                Messaggio = "select SIDTipoHardware, DescrizioneTipoHardware,"
                Messaggio = Messaggio + "   dbo.FNTipoProblemaTipoHardwareAutorizzato('" + SIDOrganizzazione_internal.ToString + "',"
                Messaggio = Messaggio + "         '" + SIDTipoProblema1_internal.ToString + "',"
                Messaggio = Messaggio + "         '" + SIDTipoProblema2_internal.ToString + "',"
                Messaggio = Messaggio + "         '" + GUID_NULLO.ToString + "',"
                Messaggio = Messaggio + "         SIDTipoHardware,"
                Messaggio = Messaggio + "         '" + GUID_NULLO.ToString + "',"
                Messaggio = Messaggio + "         '" + GUID_NULLO.ToString + "')"
                Messaggio = Messaggio + "  from TipiHardware"
                Messaggio = Messaggio + "  where SIDOrganizzazione = '" + SIDOrganizzazione_internal.ToString + "'"
                Messaggio = Messaggio + "    and SIDTipoHardware <> '" + GUID_SISTEMA.ToString + "'"
                Messaggio = Messaggio + "  order by DescrizioneTipoHardware"

                Comando = New SqlCommand(Messaggio, Connessione)

                Try
                    DataReader = Comando.ExecuteReader()
                Catch ex As Exception
                    DescrizioneErrore = ex.Message
                    ErroreProcedura = True
                End Try

                If Not ErroreProcedura Then
                    'Il comando  SQL è andato bene
                    With DataReader
                        If .HasRows Then
                            While .Read
                                'TIPO HARDWARE
                                IndiceCampoCorrente = 0
                                SIDTipoHardwareTemp = .GetGuid(IndiceCampoCorrente)
                                IndiceCampoCorrente += 1
                                DescrizioneTipoHardwareTemp = Trim(.GetString(IndiceCampoCorrente))
                                IndiceCampoCorrente += 1
                                'Verifico se l'elemento è abilitato
                                If .GetBoolean(IndiceCampoCorrente) Then
                                    ' Only accepted types get an entry. Producer and model
                                    ' GUID_NULLO send the producer loader into its query branch
                                    ' when the user selects one.
                                    OggettoTipoHardware1 = New LanleRix.StoredProcedures.OggettoTipoHardware _
                                     (SIDTipoHardwareTemp, GUID_NULLO, GUID_NULLO, DescrizioneTipoHardwareTemp, "", "")
                                    'Creo un nuovo ImageControlItem
                                    ImageControlItem = New LanleRix.ImageControls.ImageControlItem

                                    'Graze al metodo della Libreria delle icone dinamizzate
                                    'riesco ad avere l'indice della, eventuale, icona associata
                                    'all'oggetto che sto stampando.

                                    'L'attuale gestione è trasparente per l'utente ma richiede
                                    'la scelta della Icona piu idonea al tipo da rappresentare.

                                    'Lo valorizzo
                                    ImageControlItem.Image = Icone_internal.ImageListDinamica.Images _
                                     (Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware _
                                       (NomeServer_internal, _
                                        NomeDatabase_internal, _
                                        SIDOrganizzazione_internal, _
                                        SIDTipoHardwareTemp))

                                    ImageControlItem.Text = OggettoTipoHardware1.DescrizioneTipoHardware
                                    ImageControlItem.Tag = OggettoTipoHardware1
                                    'Lo aggiungo alla combo
                                    ImageComboTipiHardware.AddItem(ImageControlItem)
                                End If
                            End While
                        End If
                        .Close()
                    End With

                End If
            End If
            ' Reached after query failures too; skipped only when Open failed.
            Connessione.Close()
        End If

        ' A message box and disabled combos, as in the other type loaders. ShowDialogConDati then
        ' returns False without showing the dialog.
        If ErroreProcedura Then
            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            ImageComboTipiHardware.Enabled = False
            ImageComboProduttoriHardware.Enabled = False
            ImageComboModelliHardware.Enabled = False
        Else
            'La query è stata eseguita correttamente
            'Seleziono il primo elemento della Combo
            'Verra generato l'evento di SelectedIendex_Changed
            ImageComboTipiHardware.SelectedIndex = 0
        End If

        ' The result gates ShowDialog in ShowDialogConDati.
        CaricaTipiHardwarePerTipoProblema3 = Not ErroreProcedura

    End Function

    ''' <summary>
    ''' Level-3 producer loader. It has the same three cases, clearing and enabling rules as levels
    ''' 1 and 2, and differs only in passing both the level-1 and level-2 problem-type ids to the
    ''' authorization function.
    ''' </summary>
    Public Function CaricaProduttoriHardwarePerTipiProblema3(ByVal SIDTipoHardware As Guid) As Boolean

        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim DataReader As SqlDataReader = Nothing
        Dim ErroreProcedura As Boolean = False
        Dim DescrizioneErrore As String = ""
        Dim Messaggio As String = ""
        Dim SP As LanleRix.StoredProcedures.SP = _
         New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        Dim ModuloComune As New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        Dim SIDProduttoreHardware As Guid
        Dim DescrizioneProduttore As String = ""
        Dim IndiceCampoCorrente As Integer
        Dim OggettoTipoHardware2 As LanleRix.StoredProcedures.OggettoTipoHardware
        Dim ImageControlItem As LanleRix.ImageControls.ImageControlItem

        'Pulisco la combo dei produttori e modelli di hardware
        ImageComboProduttoriHardware.Items.Clear()
        ImageComboModelliHardware.Items.Clear()

        ' Example: the all-GUID_NULLO type entry yields a single producer tag of three GUID_NULLO
        ' ids, added without any query or authorization check.
        If SIDTipoHardware = GUID_NULLO Then

            SIDProduttoreHardware = GUID_NULLO

            OggettoTipoHardware2 = New LanleRix.StoredProcedures.OggettoTipoHardware _
            (SIDTipoHardware, GUID_NULLO, _
            GUID_NULLO, "", My.Resources.TUTTI_I_PRODUTTORI_DI_HARDWARE, "")
            'Creo un nuovo ImageControlItem
            ImageControlItem = New LanleRix.ImageControls.ImageControlItem

            'Lo valorizzo
            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images _
             (Icone_internal.IMMAGINE_ICONA_IGNOTO)
            ImageControlItem.Text = OggettoTipoHardware2.DescrizioneProduttore
            ImageControlItem.Tag = OggettoTipoHardware2
            'Lo aggiungo alla combo
            ImageComboProduttoriHardware.AddItem(ImageControlItem)

        ElseIf SIDTipoHardware = GUID_SISTEMA Then
            'Si tratta del caso che modella gli errori generici o la
            'possibilita di inserire solo il modello generico

            SIDProduttoreHardware = GUID_SISTEMA

            ' The predefined producer and model ids are set to GUID_SISTEMA here, without
            ' consulting the function.
            OggettoTipoHardware2 = New LanleRix.StoredProcedures.OggettoTipoHardware _
            (SIDTipoHardware, GUID_SISTEMA, _
            GUID_SISTEMA, "", My.Resources.Produttore_predefinito, "")
            'Creo un nuovo ImageControlItem
            ImageControlItem = New LanleRix.ImageControls.ImageControlItem

            'Lo valorizzo
            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images _
             (Icone_internal.IMMAGINE_ICONA_IGNOTO)
            ImageControlItem.Text = OggettoTipoHardware2.DescrizioneProduttore
            ImageControlItem.Tag = OggettoTipoHardware2
            'Lo aggiungo alla combo
            ImageComboProduttoriHardware.AddItem(ImageControlItem)

        Else
            'SIDTipoHardware <> GUID_NULLO and SIDTipoHardware <> GUID_SISTEMA
            OggettoTipoHardware2 = New LanleRix.StoredProcedures.OggettoTipoHardware _
            (SIDTipoHardware, GUID_NULLO, _
            GUID_NULLO, "", My.Resources.TUTTI_I_PRODUTTORI_PER_QUESTO_TIPO_DI_HARDWARE, "")
            'Creo un nuovo ImageControlItem
            ImageControlItem = New LanleRix.ImageControls.ImageControlItem

            'Lo valorizzo
            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images _
             (Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware _
               (NomeServer_internal, _
                NomeDatabase_internal, _
                    SIDOrganizzazione_internal, _
                    SIDTipoHardware))
            ImageControlItem.Text = OggettoTipoHardware2.DescrizioneProduttore
            ImageControlItem.Tag = OggettoTipoHardware2
            'Lo aggiungo alla combo
            ImageComboProduttoriHardware.AddItem(ImageControlItem)

            Connessione = New SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
            Try
                Connessione.Open()
            Catch ex As Exception
                ErroreProcedura = True
                DescrizioneErrore = ex.Message
            End Try

            If Not ErroreProcedura Then
                ' Each producer row is checked against the level-1 and level-2 ids together, with
                ' the row's type and producer ids and a GUID_NULLO model.
                Messaggio = "select SIDProduttoreHardware, DescrizioneProduttore,"
                Messaggio = Messaggio + "   dbo.FNTipoProblemaTipoHardwareAutorizzato('" + SIDOrganizzazione_internal.ToString + "',"
                Messaggio = Messaggio + "         '" + SIDTipoProblema1_internal.ToString + "',"
                Messaggio = Messaggio + "         '" + SIDTipoProblema2_internal.ToString + "',"
                Messaggio = Messaggio + "         '" + GUID_NULLO.ToString + "',"
                Messaggio = Messaggio + "         SIDTipoHardware,"
                Messaggio = Messaggio + "         SIDProduttoreHardware,"
                Messaggio = Messaggio + "         '" + GUID_NULLO.ToString + "')"
                Messaggio = Messaggio + "  from ProduttoriHardware"
                Messaggio = Messaggio + "  where SIDOrganizzazione = '" + SIDOrganizzazione_internal.ToString + "'"
                Messaggio = Messaggio + "    and SIDTipoHardware = '" + SIDTipoHardware.ToString + "'"
                Messaggio = Messaggio + "  order by DescrizioneProduttore"

                Comando = New SqlCommand(Messaggio, Connessione)

                Try
                    DataReader = Comando.ExecuteReader()
                Catch ex As Exception
                    DescrizioneErrore = ex.Message
                    ErroreProcedura = True
                End Try

                If Not ErroreProcedura Then
                    'Il comando  SQL è andato bene
                    With DataReader
                        ' No producer rows means a silent failure. Rows that exist but are all
                        ' rejected leave only the "all producers for this type" entry, with the
                        ' controls enabled.
                        If .HasRows Then
                            While .Read
                                'PRODUTTORE HARDWARE
                                IndiceCampoCorrente = 0
                                SIDProduttoreHardware = .GetGuid(IndiceCampoCorrente)
                                IndiceCampoCorrente += 1
                                DescrizioneProduttore = Trim(.GetString(IndiceCampoCorrente))
                                IndiceCampoCorrente += 1
                                'Verifico se l'elemento è abilitato
                                If .GetBoolean(IndiceCampoCorrente) Then
                                    OggettoTipoHardware2 = New LanleRix.StoredProcedures.OggettoTipoHardware _
                                     (SIDTipoHardware, SIDProduttoreHardware, _
                                      GUID_NULLO, "", DescrizioneProduttore, "")
                                    'Creo un nuovo ImageControlItem
                                    ImageControlItem = New LanleRix.ImageControls.ImageControlItem

                                    'Lo valorizzo
                                    ImageControlItem.Image = Icone_internal.ImageListDinamica.Images _
                                     (Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware _
                                       (NomeServer_internal, _
                                        NomeDatabase_internal, _
                                        SIDOrganizzazione_internal, _
                                        SIDTipoHardware))
                                    ImageControlItem.Text = OggettoTipoHardware2.DescrizioneProduttore
                                    ImageControlItem.Tag = OggettoTipoHardware2
                                    'Lo aggiungo alla combo
                                    ImageComboProduttoriHardware.AddItem(ImageControlItem)
                                End If
                            End While
                        Else
                            'Ho già inserito il tipo di hardware generico
                            'con l'apposito codice e quindi sarò attivo
                            ErroreProcedura = True
                        End If
                        .Close()
                    End With
                End If
                Connessione.Close()
            End If
        End If

        ' Same outcome handling as the other producer loaders. On success, the selection of index
        ' 0 reloads the models before the Enabled assignments run.
        If ErroreProcedura Then
            ImageComboProduttoriHardware.Enabled = False
            ImageComboModelliHardware.Enabled = False
            ButtonOK.Enabled = False
        Else
            ImageComboProduttoriHardware.SelectedIndex = 0
            ImageComboProduttoriHardware.Enabled = True
            ImageComboModelliHardware.Enabled = True
            ButtonOK.Enabled = True
        End If

        ' The producer handler ignores this result.
        CaricaProduttoriHardwarePerTipiProblema3 = Not ErroreProcedura

    End Function

    ''' <summary>
    ''' Level-3 model loader. It follows the same branches as level 2, and its query checks each
    ''' model triple against the level-1 and level-2 problem-type ids.
    ''' </summary>
    Public Function CaricaModelliHardwarePerTipiProblema3 _
     (ByVal SIDTipoHardware As Guid, ByVal SIDProduttoreHardware As Guid) As Boolean

        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim DataReader As SqlDataReader = Nothing
        Dim ErroreProcedura As Boolean = False
        Dim DescrizioneErrore As String = ""
        Dim Messaggio As String = ""
        Dim SP As LanleRix.StoredProcedures.SP = _
         New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        Dim ModuloComune As New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        Dim SIDModelloHardware As Guid
        Dim DescrizioneModelloHardware As String = ""
        Dim IndiceCampoCorrente As Integer
        Dim OggettoTipoHardware3 As LanleRix.StoredProcedures.OggettoTipoHardware
        Dim ImageControlItem As LanleRix.ImageControls.ImageControlItem

        'Pulisco la combo dei modelli di hardware
        ImageComboModelliHardware.Items.Clear()

        ' Example: (T, GUID_NULLO) gives one tag (T, GUID_NULLO, GUID_NULLO). (GUID_NULLO,
        ' GUID_NULLO) gives the broader all-models text with the same null producer and model.
        If SIDProduttoreHardware = GUID_NULLO Then

            SIDModelloHardware = GUID_NULLO

            If SIDTipoHardware = GUID_NULLO Then
                OggettoTipoHardware3 = New LanleRix.StoredProcedures.OggettoTipoHardware _
                (SIDTipoHardware, SIDProduttoreHardware, _
                GUID_NULLO, "", "", My.Resources.TUTTI_I_MODELLI_HARDWARE)
            Else
                OggettoTipoHardware3 = New LanleRix.StoredProcedures.OggettoTipoHardware _
                (SIDTipoHardware, SIDProduttoreHardware, _
                GUID_NULLO, "", "", My.Resources.TUTTI_I_MODELLI_PER_QUESTO_PRODUTTORE_HARDWARE)
            End If

            'Creo un nuovo ImageControlItem
            ImageControlItem = New LanleRix.ImageControls.ImageControlItem

            'Lo valorizzo

            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images _
             (Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware _
              (NomeServer_internal, _
               NomeDatabase_internal, _
                   SIDOrganizzazione_internal, _
                   SIDTipoHardware))
            ImageControlItem.Text = OggettoTipoHardware3.DescrizioneModello
            ImageControlItem.Tag = OggettoTipoHardware3
            'Lo aggiungo alla combo
            ImageComboModelliHardware.AddItem(ImageControlItem)

        ElseIf SIDProduttoreHardware = GUID_SISTEMA Then
            'Si tratta del caso che modella gli errori generici o la
            'possibilita di inserire solo il modello generico

            SIDModelloHardware = GUID_SISTEMA

            ' The predefined model carries the GUID_SISTEMA model id and, as at level 2, uses the
            ' IGNOTO icon.
            OggettoTipoHardware3 = New LanleRix.StoredProcedures.OggettoTipoHardware _
            (SIDTipoHardware, SIDProduttoreHardware, _
            GUID_SISTEMA, "", "", My.Resources.Modello_predefinito)
            'Creo un nuovo ImageControlItem
            ImageControlItem = New LanleRix.ImageControls.ImageControlItem

            'Lo valorizzo
            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images _
             (Icone_internal.IMMAGINE_ICONA_IGNOTO)
            ImageControlItem.Text = OggettoTipoHardware3.DescrizioneModello
            ImageControlItem.Tag = OggettoTipoHardware3
            'Lo aggiungo alla combo
            ImageComboModelliHardware.AddItem(ImageControlItem)

        Else
            'SIDProduttoreHardware <> GUID_NULLO and SIDProduttoreHardware <> GUID_SISTEMA
            OggettoTipoHardware3 = New LanleRix.StoredProcedures.OggettoTipoHardware _
            (SIDTipoHardware, SIDProduttoreHardware, _
            GUID_NULLO, "", "", _
            My.Resources.TUTTI_I_MODELLI_PER_QUESTO_PRODUTTORE_HARDWARE)
            'Creo un nuovo ImageControlItem
            ImageControlItem = New LanleRix.ImageControls.ImageControlItem

            'Lo valorizzo
            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images _
             (Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware _
              (NomeServer_internal, _
               NomeDatabase_internal, _
                   SIDOrganizzazione_internal, _
                   SIDTipoHardware))
            ImageControlItem.Text = OggettoTipoHardware3.DescrizioneModello
            ImageControlItem.Tag = OggettoTipoHardware3
            'Lo aggiungo alla combo
            ImageComboModelliHardware.AddItem(ImageControlItem)

            Connessione = New SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
            Try
                Connessione.Open()
            Catch ex As Exception
                ErroreProcedura = True
                DescrizioneErrore = ex.Message
            End Try

            If Not ErroreProcedura Then
                ' The model is checked as a complete triple under both parent problem-type ids,
                ' with the third problem-type slot GUID_NULLO.
                Messaggio = "select SIDModelloHardware, DescrizioneModello,"
                Messaggio = Messaggio + "  dbo.FNTipoProblemaTipoHardwareAutorizzato('" + SIDOrganizzazione_internal.ToString + "',"
                Messaggio = Messaggio + "        '" + SIDTipoProblema1_internal.ToString + "',"
                Messaggio = Messaggio + "        '" + SIDTipoProblema2_internal.ToString + "',"
                Messaggio = Messaggio + "        '" + GUID_NULLO.ToString + "',"
                Messaggio = Messaggio + "        SIDTipoHardware,"
                Messaggio = Messaggio + "        SIDProduttoreHardware,"
                Messaggio = Messaggio + "        SIDModelloHardware)"
                Messaggio = Messaggio + "  from ModelliHardware"
                Messaggio = Messaggio + "  where SIDOrganizzazione = '" + SIDOrganizzazione_internal.ToString + "'"
                Messaggio = Messaggio + "    and SIDTipoHardware = '" + SIDTipoHardware.ToString + "'"
                Messaggio = Messaggio + "    and SIDProduttoreHardware = '" + SIDProduttoreHardware.ToString + "'"
                Messaggio = Messaggio + "  order by DescrizioneModello"

                Comando = New SqlCommand(Messaggio, Connessione)

                Try
                    DataReader = Comando.ExecuteReader()
                Catch ex As Exception
                    DescrizioneErrore = ex.Message
                    ErroreProcedura = True
                End Try

                If Not ErroreProcedura Then
                    'Il comando  SQL è andato bene
                    With DataReader
                        ' An empty result disables the model combo and ButtonOK without a message.
                        If .HasRows Then
                            While .Read
                                'MODELLO HARDWARE
                                IndiceCampoCorrente = 0
                                SIDModelloHardware = .GetGuid(IndiceCampoCorrente)
                                IndiceCampoCorrente += 1
                                DescrizioneModelloHardware = Trim(.GetString(IndiceCampoCorrente))
                                IndiceCampoCorrente += 1
                                'Verifico se l'elemento è abilitato
                                If .GetBoolean(IndiceCampoCorrente) Then
                                    OggettoTipoHardware3 = New LanleRix.StoredProcedures.OggettoTipoHardware _
                                     (SIDTipoHardware, SIDProduttoreHardware, _
                                      SIDModelloHardware, "", "", DescrizioneModelloHardware)
                                    'Creo un nuovo ImageControlItem
                                    ImageControlItem = New LanleRix.ImageControls.ImageControlItem

                                    'Lo valorizzo
                                    ImageControlItem.Image = Icone_internal.ImageListDinamica.Images _
                                     (Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware _
                                       (NomeServer_internal, _
                                        NomeDatabase_internal, _
                                            SIDOrganizzazione_internal, _
                                            SIDTipoHardware))
                                    ImageControlItem.Text = OggettoTipoHardware3.DescrizioneModello
                                    ImageControlItem.Tag = OggettoTipoHardware3
                                    'Lo aggiungo alla combo
                                    ImageComboModelliHardware.AddItem(ImageControlItem)
                                End If
                            End While
                        Else
                            'Ho già gestito lo scenario di inserimento di solo
                            'produttore, quindi qui sono in una condizione non valida
                            ErroreProcedura = True
                        End If
                        .Close()
                    End With

                End If
                Connessione.Close()
            End If
        End If

        ' This is the end of the cascade for level 3. ButtonOK can save only when this block or
        ' the producer loader leaves it enabled.
        If ErroreProcedura Then
            ImageComboModelliHardware.Enabled = False
            ButtonOK.Enabled = False
        Else
            ImageComboModelliHardware.SelectedIndex = 0
            ImageComboModelliHardware.Enabled = True
            ButtonOK.Enabled = True
        End If

        ' The producer handler ignores this result.
        CaricaModelliHardwarePerTipiProblema3 = Not ErroreProcedura

    End Function

    ''' <summary>
    ''' Handles the Load event of ImageComboTipiHardware despite its name. The body is empty, so the
    ''' combo's content comes only from the type loaders.
    ''' </summary>
    Private Sub ImageComboTipiGruppoSupporto1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiHardware.Load

    End Sub

    ''' <summary>
    ''' First link of the cascade at every level. It fires when the type selection changes,
    ''' including the SelectedIndex = 0 set by the type loaders, so the producer and model combos
    ''' are filled before the dialog appears. The producer loader's False result is ignored because
    ''' that loader has already set the dependent controls.
    ''' </summary>
    Private Sub ImageComboTipiHardware_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiHardware.SelectedIndexChanged
        'Dobbiamo caricare l'elenco dei produttori di Oggetti in base ai dati selezionati

        Dim OTemp As StoredProcedures.OggettoTipoHardware

        ' Every type entry, including the all-GUID_NULLO and predefined ones, stores an
        ' OggettoTipoHardware in Tag, so this conversion holds for any item the loaders add.
        OTemp = ImageComboTipiHardware.SelectedItem.Tag

        If SIDTipoProblema2_internal = GUID_NULLO Then

            'Siamo al livello 1
            If Not CaricaProduttoriHardwarePerTipiProblema1(OTemp.SIDTipoHardware) Then
                'La procedura ha fallito, oppure non ci sono produttori definiti

            End If
        ElseIf SIDTipoProblema3_internal = GUID_NULLO Then

            'Siamo al livello 2
            If Not CaricaProduttoriHardwarePerTipiProblema2(OTemp.SIDTipoHardware) Then
                'La procedura ha fallito, oppure non ci sono produttori definiti

            End If

        Else

            'Siamo al livello 3
            If Not CaricaProduttoriHardwarePerTipiProblema3(OTemp.SIDTipoHardware) Then
                'La procedura ha fallito, oppure non ci sono produttori definiti

            End If
        End If

    End Sub

    ''' <summary>
    ''' Handles the Load event of ImageComboProduttoriHardware despite its name. The body is empty,
    ''' so the producer list comes only from the producer loaders.
    ''' </summary>
    Private Sub ImageComboTipiGruppoSupporto2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboProduttoriHardware.Load

    End Sub

    ''' <summary>
    ''' Second link of the cascade. The selected producer's tag passes both its type id and its
    ''' producer id, so the model loader never has to read the type combo.
    ''' </summary>
    Private Sub ImageComboTipiGruppoSupporto2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboProduttoriHardware.SelectedIndexChanged
        'Dobbiamo caricare l'elenco dei modelli di hardware in base ai dati selezionati

        Dim OTemp As StoredProcedures.OggettoTipoHardware

        ' Producer tags always carry the incoming type id, so the pair passed on is consistent
        ' with the type that produced this list.
        OTemp = ImageComboProduttoriHardware.SelectedItem.Tag

        If SIDTipoProblema2_internal = GUID_NULLO Then

            'Siamo al livello 1
            If Not CaricaModelliHardwarePerTipiProblema1(OTemp.SIDTipoHardware, OTemp.SIDProduttoreHardware) Then
                'La procedura ha fallito, oppure non ci sono modelli definiti

            End If
        ElseIf SIDTipoProblema3_internal = GUID_NULLO Then

            'Siamo al livello 2
            If Not CaricaModelliHardwarePerTipiProblema2(OTemp.SIDTipoHardware, OTemp.SIDProduttoreHardware) Then
                'La procedura ha fallito, oppure non ci sono modelli definiti

            End If

        Else

            'Siamo al livello 3
            If Not CaricaModelliHardwarePerTipiProblema3(OTemp.SIDTipoHardware, OTemp.SIDProduttoreHardware) Then
                'La procedura ha fallito, oppure non ci sono modelli definiti

            End If

        End If

    End Sub

    ''' <summary>
    ''' Handles the Load event of ImageComboModelliHardware despite its name. The body is empty, and
    ''' the model list comes only from the model loaders.
    ''' </summary>
    Private Sub ImageComboGruppiSupporto_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboModelliHardware.Load

    End Sub

End Class
