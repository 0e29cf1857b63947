' Lets the user pick three hardware flags, each from a combo box, with a free-text note beside
' each one. Every combo starts with a fixed "not defined" entry tagged GUID_SISTEMA, followed by
' the organization's rows from its own Tipi…Hardware table. CaricaDati must run first: it stores
' the connection data, the three selected SIDs and the notes, and it can trigger
' RenderizzaControllo, which fills the combos once per load. The shared
' SwControlloInCaricamento_inherited flag stays True while code writes into the controls, so the
' change handlers only record selections and call EseguiEventoClasseBase_ValoriModificati for user
' edits. Callers read the results back through the read-only properties at the end.
#Region " Option "

Option Explicit On

#End Region

#Region " Imports "

Imports LanleRix.StoredProcedures
Imports LanleRix.ImageControls
Imports LanleRix.Strutture
Imports LanleRix.Registry
Imports LanleRix.ModuliComuni


#End Region

Public Class ControlloOggettoHardwareEreditatoFlag350


#Region " Controlli generati dal sistema "

#Region " Metodi Pubblici generati dal sistema "


    ''' <summary>
    ''' Entry point that feeds the control its data. Until it runs, RenderizzaControllo only shows
    ''' the "not initialized" label. Calling it again with new values works, because it clears
    ''' SwControlloRenderizzato_inherited and so lets the next render refill all three combos.
    ''' </summary>
    Public Sub CaricaDati(ByVal NomeServer As String, _
                          ByVal NomeDatabase As String, _
                          ByVal ConnectionTimeOut As Int16, _
                          ByVal SIDOrganizzazione As System.Guid, _
                          ByVal SIDFlag1Hardware As System.Guid, _
                          ByVal NoteFlag1Hardware As String, _
                          ByVal SIDFlag2Hardware As System.Guid, _
                          ByVal NoteFlag2Hardware As String, _
                          ByVal SIDFlag3Hardware As System.Guid, _
                          ByVal NoteFlag3Hardware As String)


        'Imposta i parametri di connessione al server.
        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)

        'Imposta lo stato del controllo.
        SwControlloInCaricamento_inherited = True
        ' Marks the data as present. Without this, RenderizzaControllo would keep showing
        ' LabelControlloNonInizializzato and never load the combos.
        SwDatiCaricati_inherited = True
        ' Reset so that the next RenderizzaControllo rebuilds the combos and preselects the SIDs
        ' passed in this call, not the ones from an earlier load.
        SwControlloRenderizzato_inherited = False

        'Imposta le variabili interne con le informazioni fornite.
        SIDOrganizzazione_inherited = SIDOrganizzazione
        ' The SIDs must be stored before any render, because each CaricaComboBox method compares
        ' every row against these fields to choose the selected index.
        SIDFlag1HardwareSelezionato_internal = SIDFlag1Hardware
        SIDFlag2HardwareSelezionato_internal = SIDFlag2Hardware
        SIDFlag3HardwareSelezionato_internal = SIDFlag3Hardware

        ' The text boxes are written while the loading flag is True, so their TextChanged handlers
        ' skip EseguiEventoClasseBase_ValoriModificati and loading is not reported as a user edit.
        TextBoxNoteFlag1Hardware.Text = NoteFlag1Hardware
        TextBoxNoteFlag2Hardware.Text = NoteFlag2Hardware
        TextBoxNoteFlag3Hardware.Text = NoteFlag3Hardware


        'Imposta lo stato del controllo.
        SwControlloInCaricamento_inherited = False

        'Renderizza il controllo solo se richiesto.
        If SwControlloDaRenderizzare_inherited = True Then RenderizzaControllo()


    End Sub

    ''' <summary>
    ''' Runs the base render first, then fills the three combos only if CaricaDati has supplied data
    ''' and they have not yet been filled for that data. Repeated calls without a new CaricaDati
    ''' leave the combos and the current selections as they are.
    ''' </summary>
    Public Overrides Sub RenderizzaControllo()


        ' Called before this control's own work, so the base class finishes its rendering steps
        ' first.
        MyBase.RenderizzaControllo()


        'Attiva il flag di caricamento dati in corso.
        SwControlloInCaricamento_inherited = True

        ' Covers the case where rendering is requested before CaricaDati: the control shows only
        ' the warning label and makes no database access.
        If SwDatiCaricati_inherited = False Then

            'Visualizza il messaggio di controllo non inizializzato.
            LabelControlloNonInizializzato.Visible = True

        Else

            'Nasconde il messaggio di controllo non inizializzato.
            LabelControlloNonInizializzato.Visible = False

            ' One-shot guard that stops repeated renders from re-querying the database and
            ' resetting what the user has already chosen.
            If SwControlloRenderizzato_inherited = False Then

                'Imposta la variabile interna.
                SwControlloRenderizzato_inherited = True

                ' Diagnostic popup that appears only when SwDebug is True.
                If SwDebug = True Then MsgBox("Render! " & Me.Name)

                'Carica i dati del controllo Postazione IT
                CaricaComboBoxFlag1Hardware()
                ' Each combo opens its own connection and runs its own query, so a failure in one
                ' leaves the other two loading normally. The loading flag is True during these
                ' calls, so the SelectedIndex changes made while filling do not overwrite the
                ' stored SIDs.
                CaricaComboBoxFlag2Hardware()
                CaricaComboBoxFlag3Hardware()

            End If

        End If


        'Disattiva il flag di caricamento dati in corso
        'solo alla fine del ciclo.
        SwControlloInCaricamento_inherited = False

    End Sub

    ''' <summary>
    ''' Runs the base behaviour and then moves the focus to the first flag combo, which is also
    ''' first in the tab order set at Load.
    ''' </summary>
    Public Overrides Sub SetFocusIniziale()


        MyBase.SetFocusIniziale()

        'Imposta il focus sul primo controllo
        ImageComboBoxFlag1Hardware.Focus()

    End Sub
#End Region


    ''' <summary>
    ''' Runs once when the control loads: it sets the label texts from resources, makes the labels
    ''' transparent so the background shows through, and sets the keyboard order.
    ''' </summary>
    Private Sub ControlloEreditatoHardwareDatiRentador350_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        GlobalizzaControlli()

        LabelDescrizioneFlag1.BackColor = Color.Transparent
        LabelDescrizioneFlag2.BackColor = Color.Transparent
        LabelDescrizioneFlag3.BackColor = Color.Transparent

        'Imposta il tabindex dei controlli grafici
        Dim TabIndex As Int32 = 0
        ' The tab order pairs each combo with its note. The indices come out as combo1=0, note1=1,
        ' combo2=2, note2=3, combo3=4, note3=5, and the last one does not increment the counter.
        ImageComboBoxFlag1Hardware.TabIndex = TabIndex : TabIndex += 1
        TextBoxNoteFlag1Hardware.TabIndex = TabIndex : TabIndex += 1

        ImageComboBoxFlag2Hardware.TabIndex = TabIndex : TabIndex += 1
        TextBoxNoteFlag2Hardware.TabIndex = TabIndex : TabIndex += 1

        ImageComboBoxFlag3Hardware.TabIndex = TabIndex : TabIndex += 1
        TextBoxNoteFlag3Hardware.TabIndex = TabIndex

    End Sub


    ''' <summary>
    ''' Takes the three flag captions from My.Resources, so the displayed names come from the
    ''' resource file and not from the designer.
    ''' </summary>
    Private Sub GlobalizzaControlli()

        LabelDescrizioneFlag1.Text = My.Resources.Flag1
        LabelDescrizioneFlag2.Text = My.Resources.Flag2
        LabelDescrizioneFlag3.Text = My.Resources.Flag3

    End Sub

    ''' <summary>
    ''' Rebuilds combo 1. Index 0 is always the system "not defined" entry, and the database rows
    ''' follow from index 1 in description order. The entry whose Tag equals
    ''' SIDFlag1HardwareSelezionato_internal becomes selected. If the connection or the query fails,
    ''' the combo gets an "access denied" entry and is disabled.
    ''' </summary>
    Public Sub CaricaComboBoxFlag1Hardware()


        'Definisce la connessione.
        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim Reader As SqlClient.SqlDataReader = Nothing
        Dim swErrore As Boolean = False

        'Definisce la strina SQL
        Dim SQL As String = ""
        Dim SIDFlag1Hardware As System.Guid
        Dim DescrizioneFlag1Hardware As String = ""

        Dim ControlloImmagine As ImageControls.ImageControlItem
        Dim IndexItem As Int32 = 0

        'Inizializza la combobox Flag1Hardware.
        ImageComboBoxFlag1Hardware.Clear()
        ImageComboBoxFlag1Hardware.Enabled = True

        'Inserisce la voce standard di sistema.
        ControlloImmagine = New ImageControls.ImageControlItem
        ' The image is found by key in the shared dynamic image list. The same icon is used for
        ' the system entry and for every database row.
        ControlloImmagine.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_FLAG_HARDWARE))
        ControlloImmagine.Text = My.Resources.Flag_non_definito
        ' The Tag holds the SID that the SelectedIndexChanged handler later casts back to Guid.
        ' For this entry that value is GUID_SISTEMA.
        ControlloImmagine.Tag = GUID_SISTEMA
        ImageComboBoxFlag1Hardware.AddItem(ControlloImmagine)

        ' Preselects the system entry, at IndexItem 0, when the stored SID is GUID_SISTEMA. Any
        ' other SID is matched later against the database rows.
        If SIDFlag1HardwareSelezionato_internal = GUID_SISTEMA Then ImageComboBoxFlag1Hardware.SelectedIndex = IndexItem

        'Setta la stringa di connessione al database.
        Connessione = New SqlClient.SqlConnection(LogiXSP_inherited.StringaConnessione(Me.NomeServer_inherited, Me.NomeDatabase_inherited))
        ' An exception from Open is caught and only recorded in swErrore. Control then goes to the
        ' Else branch at the end, which disables the combo.
        Try

            'Apre la connessione al database.
            Connessione.Open()

        Catch ex As Exception

            'Imposta il flag di errore.
            swErrore = True

            Dim Errore As String = ex.Message

        End Try

        'Continua solo in caso non ci siano stati errori.
        If swErrore = False Then

            'Carica tutte le voci presenti nella tabella TipiFlag1Hardware.
            IndexItem += 1
            ' IndexItem was moved to 1 just before this point, because slot 0 already holds the
            ' system entry. The first database row therefore lands at index 1.
            SQL = "Select SIDFlag1Hardware, DescrizioneFlag1Hardware"
            SQL &= " from TipiFlag1Hardware"
            SQL &= " where SIDOrganizzazione = @SIDOrganizzazione"

            'Escude la voce "Non definito"
            SQL &= "   and SIDFlag1Hardware <> @GUIDSistema"

            ' The query has the system GUID excluded, so the "not defined" entry added above does
            ' not appear twice. Sorting by description gives the list its display order.
            SQL &= " order by DescrizioneFlag1Hardware"

            'Imposta il flag di errore.
            swErrore = False

            'Definisce il comando
            Comando = New SqlClient.SqlCommand(SQL, Connessione)
            ' The organization and the system GUID are passed as parameters and not concatenated
            ' into the SQL text.
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
            Comando.Parameters.AddWithValue("@GUIDSistema", GUID_SISTEMA)

            ' A query failure is handled like a failed Open. The combo shows "access denied" and
            ' is disabled, but the connection, which is open, is still closed further down.
            Try

                'Definisce il reader.
                Reader = Comando.ExecuteReader

            Catch ex As Exception

                'Imposta il flag di errore.
                swErrore = True

                Dim Errore As String = ex.Message

            End Try


            If swErrore = False Then

                With Reader

                    If .HasRows Then

                        While .Read

                            ' Column 0 is read as a Guid and column 1 as a string, trimmed of
                            ' surrounding spaces. The column order must match the SELECT list
                            ' above.
                            SIDFlag1Hardware = .GetGuid(0) 'SIDFlag1Hardware
                            DescrizioneFlag1Hardware = Trim(.GetString(1)) 'DescrizioneFlag1Hardware


                            'Crea il controllo immagine.
                            ControlloImmagine = New ImageControls.ImageControlItem
                            ControlloImmagine.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_FLAG_HARDWARE))
                            ControlloImmagine.Text = DescrizioneFlag1Hardware
                            ControlloImmagine.Tag = SIDFlag1Hardware
                            ImageComboBoxFlag1Hardware.AddItem(ControlloImmagine)

                            ' IndexItem tracks the position of the item just added. For example,
                            ' if the stored SID is the third row returned, the item sits at index
                            ' 3 (system entry at 0, rows at 1, 2, 3) and that index is selected.
                            ' If no row matches, no row is selected here.
                            If SIDFlag1Hardware = SIDFlag1HardwareSelezionato_internal Then ImageComboBoxFlag1Hardware.SelectedIndex = IndexItem
                            IndexItem += 1

                        End While

                    End If

                    ' The reader is closed before Connessione.Close below. Without this the
                    ' connection would be closed under an open reader.
                    .Close()

                End With
                Reader = Nothing

            Else


                'si è verificato un errore non gestito:
                'probabilmente l'utente non è abilitato
                'a nessun gruppo.

                ControlloImmagine = New ImageControls.ImageControlItem
                ' The image comes from the list by a direct index, not by IndexOfKey. The Tag
                ' keeps the SID already stored, so that value is not replaced by this entry's own
                ' data.
                ControlloImmagine.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_FLAG_HARDWARE_VIETATO)
                ControlloImmagine.Text = My.Resources.ACCESSO_NEGATO
                ControlloImmagine.Tag = SIDFlag1HardwareSelezionato_internal
                ImageComboBoxFlag1Hardware.AddItem(ControlloImmagine)
                ' Selects index 0, which is the system entry added before the connection attempt,
                ' and then disables the combo so the user cannot change it.
                ImageComboBoxFlag1Hardware.SelectedIndex = 0
                ImageComboBoxFlag1Hardware.Enabled = False

            End If

            'Chiude la connessione con il database.
            Connessione.Close()

        Else


            'si è verificato un errore non gestito:
            'probabilmente l'utente non è abilitato
            'a nessun gruppo.

            ControlloImmagine = New ImageControls.ImageControlItem
            ControlloImmagine.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_FLAG_HARDWARE_VIETATO)
            ControlloImmagine.Text = My.Resources.ACCESSO_NEGATO
            ControlloImmagine.Tag = SIDFlag1HardwareSelezionato_internal
            ImageComboBoxFlag1Hardware.AddItem(ControlloImmagine)
            ImageComboBoxFlag1Hardware.SelectedIndex = 0
            ' Same disabled state as the query-failure branch, reached when the connection could
            ' not be opened. No Close is called on this path.
            ImageComboBoxFlag1Hardware.Enabled = False

        End If


    End Sub

    ''' <summary>
    ''' Same steps as CaricaComboBoxFlag1Hardware, applied to TipiFlag2Hardware,
    ''' ImageComboBoxFlag2Hardware and SIDFlag2HardwareSelezionato_internal. The system entry is at
    ''' index 0 and the database rows start at 1.
    ''' </summary>
    Public Sub CaricaComboBoxFlag2Hardware()


        'Definisce la connessione.
        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim Reader As SqlClient.SqlDataReader = Nothing
        Dim swErrore As Boolean = False

        'Definisce la strina SQL
        Dim SQL As String = ""
        Dim SIDFlag2Hardware As System.Guid
        Dim DescrizioneFlag2Hardware As String = ""

        Dim ControlloImmagine As ImageControls.ImageControlItem
        Dim IndexItem As Int32 = 0

        'Inizializza la combobox Flag2Hardware.
        ImageComboBoxFlag2Hardware.Clear()
        ImageComboBoxFlag2Hardware.Enabled = True

        'Inserisce la voce standard di sistema.
        ControlloImmagine = New ImageControls.ImageControlItem
        ControlloImmagine.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_FLAG_HARDWARE))
        ControlloImmagine.Text = My.Resources.Flag_non_definito
        ControlloImmagine.Tag = GUID_SISTEMA
        ImageComboBoxFlag2Hardware.AddItem(ControlloImmagine)

        ' Preselects the "not defined" entry when the stored flag-2 SID is GUID_SISTEMA.
        If SIDFlag2HardwareSelezionato_internal = GUID_SISTEMA Then ImageComboBoxFlag2Hardware.SelectedIndex = IndexItem

        'Setta la stringa di connessione al database.
        Connessione = New SqlClient.SqlConnection(LogiXSP_inherited.StringaConnessione(Me.NomeServer_inherited, Me.NomeDatabase_inherited))
        ' A connection failure is only recorded in swErrore and leads to the disabled "access
        ' denied" state at the end.
        Try

            'Apre la connessione al database.
            Connessione.Open()

        Catch ex As Exception

            'Imposta il flag di errore.
            swErrore = True

            Dim Errore As String = ex.Message

        End Try

        'Continua solo in caso non ci siano stati errori.
        If swErrore = False Then

            'Carica tutte le voci presenti nella tabella TipiFlag2Hardware.
            IndexItem += 1
            SQL = "Select SIDFlag2Hardware, DescrizioneFlag2Hardware"
            SQL &= " from TipiFlag2Hardware"
            SQL &= " where SIDOrganizzazione = @SIDOrganizzazione"

            'Escude la voce "Non definito"
            SQL &= "   and SIDFlag2Hardware <> @GUIDSistema"

            ' The flag-2 rows exclude the system GUID and are ordered by description, as for flag
            ' 1.
            SQL &= " order by DescrizioneFlag2Hardware"

            'Imposta il flag di errore.
            swErrore = False

            'Definisce il comando
            Comando = New SqlClient.SqlCommand(SQL, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
            Comando.Parameters.AddWithValue("@GUIDSistema", GUID_SISTEMA)

            Try

                'Definisce il reader.
                Reader = Comando.ExecuteReader

            Catch ex As Exception

                'Imposta il flag di errore.
                swErrore = True

                Dim Errore As String = ex.Message

            End Try


            If swErrore = False Then

                With Reader

                    If .HasRows Then

                        While .Read

                            ' Column positions must follow the SELECT order: the SID first, then
                            ' the description, which is trimmed.
                            SIDFlag2Hardware = .GetGuid(0) 'SIDFlag2Hardware
                            DescrizioneFlag2Hardware = Trim(.GetString(1)) 'DescrizioneFlag2Hardware


                            'Crea il controllo immagine.
                            ControlloImmagine = New ImageControls.ImageControlItem
                            ControlloImmagine.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_FLAG_HARDWARE))
                            ControlloImmagine.Text = DescrizioneFlag2Hardware
                            ControlloImmagine.Tag = SIDFlag2Hardware
                            ImageComboBoxFlag2Hardware.AddItem(ControlloImmagine)

                            ' Index matching works as for flag 1: a match on the third row
                            ' returned selects index 3.
                            If SIDFlag2Hardware = SIDFlag2HardwareSelezionato_internal Then ImageComboBoxFlag2Hardware.SelectedIndex = IndexItem
                            IndexItem += 1

                        End While

                    End If

                    ' The reader is closed before the connection is closed.
                    .Close()

                End With
                Reader = Nothing

            Else


                'si è verificato un errore non gestito:
                'probabilmente l'utente non è abilitato
                'a nessun gruppo.

                ControlloImmagine = New ImageControls.ImageControlItem
                ControlloImmagine.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_FLAG_HARDWARE_VIETATO)
                ControlloImmagine.Text = My.Resources.ACCESSO_NEGATO
                ControlloImmagine.Tag = SIDFlag2HardwareSelezionato_internal
                ImageComboBoxFlag2Hardware.AddItem(ControlloImmagine)
                ' Selects the system entry at index 0 and disables the combo after a query
                ' failure.
                ImageComboBoxFlag2Hardware.SelectedIndex = 0
                ImageComboBoxFlag2Hardware.Enabled = False

            End If

            'Chiude la connessione con il database.
            Connessione.Close()

        Else


            'si è verificato un errore non gestito:
            'probabilmente l'utente non è abilitato
            'a nessun gruppo.

            ControlloImmagine = New ImageControls.ImageControlItem
            ControlloImmagine.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_FLAG_HARDWARE_VIETATO)
            ControlloImmagine.Text = My.Resources.ACCESSO_NEGATO
            ControlloImmagine.Tag = SIDFlag2HardwareSelezionato_internal
            ImageComboBoxFlag2Hardware.AddItem(ControlloImmagine)
            ImageComboBoxFlag2Hardware.SelectedIndex = 0
            ' The connection-failure path ends in the same disabled state, without calling Close.
            ImageComboBoxFlag2Hardware.Enabled = False

        End If


    End Sub
    ''' <summary>
    ''' Same steps as the flag-1 and flag-2 loaders, applied to TipiFlag3Hardware,
    ''' ImageComboBoxFlag3Hardware and SIDFlag3HardwareSelezionato_internal.
    ''' </summary>
    Public Sub CaricaComboBoxFlag3Hardware()


        'Definisce la connessione.
        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim Reader As SqlClient.SqlDataReader = Nothing
        Dim swErrore As Boolean = False

        'Definisce la strina SQL
        Dim SQL As String = ""
        Dim SIDFlag3Hardware As System.Guid
        Dim DescrizioneFlag3Hardware As String = ""

        Dim ControlloImmagine As ImageControls.ImageControlItem
        Dim IndexItem As Int32 = 0

        'Inizializza la combobox Flag3Hardware.
        ImageComboBoxFlag3Hardware.Clear()
        ImageComboBoxFlag3Hardware.Enabled = True

        'Inserisce la voce standard di sistema.
        ControlloImmagine = New ImageControls.ImageControlItem
        ControlloImmagine.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_FLAG_HARDWARE))
        ControlloImmagine.Text = My.Resources.Flag_non_definito
        ControlloImmagine.Tag = GUID_SISTEMA
        ImageComboBoxFlag3Hardware.AddItem(ControlloImmagine)

        ' Preselects index 0 when the stored flag-3 SID is GUID_SISTEMA.
        If SIDFlag3HardwareSelezionato_internal = GUID_SISTEMA Then ImageComboBoxFlag3Hardware.SelectedIndex = IndexItem

        'Setta la stringa di connessione al database.
        Connessione = New SqlClient.SqlConnection(LogiXSP_inherited.StringaConnessione(Me.NomeServer_inherited, Me.NomeDatabase_inherited))
        ' An Open failure skips the query and the Close call, and goes to the disabled branch
        ' below.
        Try

            'Apre la connessione al database.
            Connessione.Open()

        Catch ex As Exception

            'Imposta il flag di errore.
            swErrore = True

            Dim Errore As String = ex.Message

        End Try

        'Continua solo in caso non ci siano stati errori.
        If swErrore = False Then

            'Carica tutte le voci presenti nella tabella TipiFlag3Hardware.
            IndexItem += 1
            SQL = "Select SIDFlag3Hardware, DescrizioneFlag3Hardware"
            SQL &= " from TipiFlag3Hardware"
            SQL &= " where SIDOrganizzazione = @SIDOrganizzazione"

            'Escude la voce "Non definito"
            SQL &= "   and SIDFlag3Hardware <> @GUIDSistema"

            ' Rows exclude the system GUID and are sorted by description.
            SQL &= " order by DescrizioneFlag3Hardware"

            'Imposta il flag di errore.
            swErrore = False

            'Definisce il comando
            Comando = New SqlClient.SqlCommand(SQL, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
            Comando.Parameters.AddWithValue("@GUIDSistema", GUID_SISTEMA)

            Try

                'Definisce il reader.
                Reader = Comando.ExecuteReader

            Catch ex As Exception

                'Imposta il flag di errore.
                swErrore = True

                Dim Errore As String = ex.Message

            End Try


            If swErrore = False Then

                With Reader

                    If .HasRows Then

                        While .Read

                            ' The SID is read from column 0 and the description from column 1,
                            ' with surrounding spaces trimmed.
                            SIDFlag3Hardware = .GetGuid(0) 'SIDFlag3Hardware
                            DescrizioneFlag3Hardware = Trim(.GetString(1)) 'DescrizioneFlag3Hardware


                            'Crea il controllo immagine.
                            ControlloImmagine = New ImageControls.ImageControlItem
                            ControlloImmagine.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_FLAG_HARDWARE))
                            ControlloImmagine.Text = DescrizioneFlag3Hardware
                            ControlloImmagine.Tag = SIDFlag3Hardware
                            ImageComboBoxFlag3Hardware.AddItem(ControlloImmagine)

                            ' Selects the row whose SID matches the stored flag-3 SID. IndexItem
                            ' advances after every row, so the indices line up with the order of
                            ' insertion.
                            If SIDFlag3Hardware = SIDFlag3HardwareSelezionato_internal Then ImageComboBoxFlag3Hardware.SelectedIndex = IndexItem
                            IndexItem += 1

                        End While

                    End If

                    ' The reader must be closed before Connessione.Close is called.
                    .Close()

                End With
                Reader = Nothing

            Else


                'si è verificato un errore non gestito:
                'probabilmente l'utente non è abilitato
                'a nessun gruppo.

                ControlloImmagine = New ImageControls.ImageControlItem
                ControlloImmagine.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_FLAG_HARDWARE_VIETATO)
                ControlloImmagine.Text = My.Resources.ACCESSO_NEGATO
                ControlloImmagine.Tag = SIDFlag3HardwareSelezionato_internal
                ImageComboBoxFlag3Hardware.AddItem(ControlloImmagine)
                ' After a query failure the system entry is selected and the combo is disabled.
                ImageComboBoxFlag3Hardware.SelectedIndex = 0
                ImageComboBoxFlag3Hardware.Enabled = False

            End If

            'Chiude la connessione con il database.
            Connessione.Close()

        Else


            'si è verificato un errore non gestito:
            'probabilmente l'utente non è abilitato
            'a nessun gruppo.

            ControlloImmagine = New ImageControls.ImageControlItem
            ControlloImmagine.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_FLAG_HARDWARE_VIETATO)
            ControlloImmagine.Text = My.Resources.ACCESSO_NEGATO
            ControlloImmagine.Tag = SIDFlag3HardwareSelezionato_internal
            ImageComboBoxFlag3Hardware.AddItem(ControlloImmagine)
            ImageComboBoxFlag3Hardware.SelectedIndex = 0
            ' Same disabled state when the connection could not be opened.
            ImageComboBoxFlag3Hardware.Enabled = False

        End If


    End Sub


    Private Sub ImageComboBoxFlag1Hardware_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboBoxFlag1Hardware.Load

    End Sub

    ''' <summary>
    ''' Copies the user's choice into SIDFlag1HardwareSelezionato_internal and tells the base class
    ''' that values changed. Changes made while the loading flag is True are ignored.
    ''' </summary>
    Private Sub ImageComboBoxFlag1Hardware_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboBoxFlag1Hardware.SelectedIndexChanged


        ' Skips the SelectedIndex changes made by CaricaComboBoxFlag1Hardware during rendering, so
        ' the SID passed to CaricaDati is kept.
        If SwControlloInCaricamento_inherited = False Then

            Try
                ' The Tag of every item is a Guid, so the cast returns that item's SID. If there
                ' is no selected item, or the Tag cannot be cast, the Catch stores GUID_NULLO,
                ' which is different from GUID_SISTEMA, the value used by the "not defined" entry.
                Me.SIDFlag1HardwareSelezionato_internal = DirectCast(Me.ImageComboBoxFlag1Hardware.SelectedItem.Tag, System.Guid)

            Catch ex As Exception
                SIDFlag1HardwareSelezionato_internal = GUID_NULLO

            End Try

            ' Raised after the internal SID is updated, so a listener that reads
            ' SIDFlag1HardwareSelezionato sees the new value.
            EseguiEventoClasseBase_ValoriModificati()

        End If


    End Sub

    ''' <summary>
    ''' Notes need no backing field, because NoteFlag1Hardware reads the text box directly. This
    ''' handler only reports the change, and only outside loading.
    ''' </summary>
    Private Sub TextBoxNoteFlag1Hardware_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNoteFlag1Hardware.TextChanged

        If SwControlloInCaricamento_inherited = False Then

            EseguiEventoClasseBase_ValoriModificati()

        End If
    End Sub


    Private Sub ImageComboBoxFlag2Hardware_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboBoxFlag2Hardware.Load

    End Sub

    ''' <summary>
    ''' Same logic as the flag-1 handler, applied to the second combo and its SID field.
    ''' </summary>
    Private Sub ImageComboBoxFlag2Hardware_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboBoxFlag2Hardware.SelectedIndexChanged


        If SwControlloInCaricamento_inherited = False Then

            Try
                ' A failed cast or an empty selection falls to the Catch, which stores GUID_NULLO.
                Me.SIDFlag2HardwareSelezionato_internal = DirectCast(Me.ImageComboBoxFlag2Hardware.SelectedItem.Tag, System.Guid)

            Catch ex As Exception
                SIDFlag2HardwareSelezionato_internal = GUID_NULLO

            End Try

            ' Raised only for user changes, after the flag-2 SID is stored.
            EseguiEventoClasseBase_ValoriModificati()

        End If


    End Sub

    ''' <summary>
    ''' Reports edits to the flag-2 note, except while CaricaDati is writing the text.
    ''' </summary>
    Private Sub TextBoxNoteFlag2Hardware_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNoteFlag2Hardware.TextChanged

        If SwControlloInCaricamento_inherited = False Then

            EseguiEventoClasseBase_ValoriModificati()

        End If
    End Sub

    ''' <summary>
    ''' Reports edits to the flag-3 note. Text set during loading is ignored.
    ''' </summary>
    Private Sub TextBoxNoteFlag3Hardware_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNoteFlag3Hardware.TextChanged

        If SwControlloInCaricamento_inherited = False Then

            EseguiEventoClasseBase_ValoriModificati()

        End If
    End Sub

    Private Sub ImageComboBoxFlag3Hardware_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboBoxFlag3Hardware.Load

    End Sub

    ''' <summary>
    ''' Same logic as the flag-1 handler, applied to the third combo.
    ''' </summary>
    Private Sub ImageComboBoxFlag3Hardware_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboBoxFlag3Hardware.SelectedIndexChanged

        If SwControlloInCaricamento_inherited = False Then

            Try
                ' The Tag is cast back to Guid. On failure the Catch stores GUID_NULLO.
                Me.SIDFlag3HardwareSelezionato_internal = DirectCast(Me.ImageComboBoxFlag3Hardware.SelectedItem.Tag, System.Guid)

            Catch ex As Exception
                SIDFlag3HardwareSelezionato_internal = GUID_NULLO

            End Try

            ' Raised after the flag-3 SID field is updated.
            EseguiEventoClasseBase_ValoriModificati()

        End If


    End Sub
#End Region

#Region "Variabili di classe locali"


    ''' <summary>
    ''' The current selection for each flag. CaricaDati and the SelectedIndexChanged handlers write
    ''' these fields. The combo loaders read them to preselect an item, and the public properties
    ''' return them.
    ''' </summary>
    Private SIDFlag1HardwareSelezionato_internal As System.Guid
    Private SIDFlag2HardwareSelezionato_internal As System.Guid
    Private SIDFlag3HardwareSelezionato_internal As System.Guid

#End Region

#Region "Proprieta' di classe"

    'Flag Hardware 1
    Public ReadOnly Property SIDFlag1HardwareSelezionato() As System.Guid
        Get
            ' Returns the stored SID, not the combo's current item. Before CaricaDati this is the
            ' default Guid, and after a failed cast it is GUID_NULLO.
            Return SIDFlag1HardwareSelezionato_internal
        End Get
    End Property

    Public ReadOnly Property NoteFlag1Hardware() As String
        Get
            ' Reads the text box live, so the value always matches what is on screen, including
            ' text set by CaricaDati.
            Return TextBoxNoteFlag1Hardware.Text
        End Get
    End Property

    'Flag Hardware 2
    Public ReadOnly Property SIDFlag2HardwareSelezionato() As System.Guid
        Get
            ' Returns the stored flag-2 SID, which is updated only by CaricaDati or by user
            ' selections.
            Return SIDFlag2HardwareSelezionato_internal
        End Get
    End Property

    Public ReadOnly Property NoteFlag2Hardware() As String
        Get
            ' The live text of the flag-2 note box.
            Return TextBoxNoteFlag2Hardware.Text
        End Get
    End Property

    'Flag Hardware 3
    Public ReadOnly Property SIDFlag3HardwareSelezionato() As System.Guid
        Get
            ' The flag-3 SID as last stored by CaricaDati or by the selection handler.
            Return SIDFlag3HardwareSelezionato_internal
        End Get
    End Property

    Public ReadOnly Property NoteFlag3Hardware() As String
        Get
            ' The live text of the flag-3 note box.
            Return TextBoxNoteFlag3Hardware.Text
        End Get
    End Property

#End Region

End Class
