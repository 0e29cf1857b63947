' Edits three enterprise-service flags for one organization. Each flag is a choice from a combo
' box, filled from its own database table, plus a free-text note. CaricaDati stores the three
' chosen identifiers and notes, then renders at once if the base class has asked for it.
' RenderizzaControllo fills the three combos once per CaricaDati call, and each fill preselects
' the stored identifier. The inherited SwControlloInCaricamento_inherited flag is held True while
' data is loaded or rendered, so the change handlers neither overwrite the stored identifiers nor
' raise the modified-values event. After that, user changes update the fields and are reported
' through EseguiEventoClasseBase_ValoriModificati.
Imports LanleRix.ImageControls

Imports System.Data.SqlClient

Public Class ControlloServizioEnterpriseEreditatoFlag350
    '
    ' Gestione del controllo
    '
    ' Implementa i comandi per la gestione dell'oggetto
    '
    Dim SIDFlag1ServizioEnterpriseSelezionato_internal As Guid
    ''' <summary>
    ''' With the Flag1 field above, these hold the identifier chosen for each flag. CaricaDati sets
    ''' them, the combo fills use them to preselect an item, the SelectedIndexChanged handlers
    ''' update them and the read-only properties return them.
    ''' </summary>
    Dim SIDFlag2ServizioEnterpriseSelezionato_internal As Guid
    Dim SIDFlag3ServizioEnterpriseSelezionato_internal As Guid
    ''' <summary>
    ''' The base initialization must run first, since the combo fills later read the server,
    ''' database and organization values kept in the base class. After this call the control has
    ''' data but is not rendered.
    ''' </summary>
    Public Sub CaricaDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, _
                          ByVal SIDOrganizzazione As Guid, ByVal SIDFlag1ServizioEnterprise As Guid, ByVal NoteFlag1ServizioEnterprise As String, _
                          ByVal SIDFlag2ServizioEnterprise As Guid, ByVal NoteFlag2ServizioEnterprise As String, _
                          ByVal SIDFlag3ServizioEnterprise As Guid, ByVal NoteFlag3ServizioEnterprise As String)

        'Inizializza il controllo e carica i dati
        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)

        ' Set before the notes are assigned, so the TextChanged handlers see a load in progress
        ' and do not report the new text as a user change.
        SwControlloInCaricamento_inherited = True
        SwDatiCaricati_inherited = True
        ' Resetting to False makes the next RenderizzaControllo refill all three combos for the
        ' new organization and selections, even if the control was rendered before.
        SwControlloRenderizzato_inherited = False

        SIDOrganizzazione_inherited = SIDOrganizzazione

        SIDFlag1ServizioEnterpriseSelezionato_internal = SIDFlag1ServizioEnterprise
        SIDFlag2ServizioEnterpriseSelezionato_internal = SIDFlag2ServizioEnterprise
        SIDFlag3ServizioEnterpriseSelezionato_internal = SIDFlag3ServizioEnterprise

        TextBoxNoteFlag1.Text = NoteFlag1ServizioEnterprise
        TextBoxNoteFlag2.Text = NoteFlag2ServizioEnterprise
        TextBoxNoteFlag3.Text = NoteFlag3ServizioEnterprise

        ' Cleared only after all values are in place, so later edits by the user do raise the
        ' modified-values event.
        SwControlloInCaricamento_inherited = False

        'Verifica se occorre renderizzare subito il controllo
        If (SwControlloDaRenderizzare_inherited = True) Then
            ' When the base flag is False, rendering waits until RenderizzaControllo is called
            ' from outside.
            RenderizzaControllo()
        End If
    End Sub
    ''' <summary>
    ''' Shows the "not initialized" label until CaricaDati has run. Otherwise it fills the combos,
    ''' but only on the first render after each CaricaDati, so repeated calls do not query the
    ''' database again.
    ''' </summary>
    Public Overrides Sub RenderizzaControllo()

        MyBase.RenderizzaControllo()

        ' The combo fills assign SelectedIndex, which raises SelectedIndexChanged. With this flag
        ' True, those handlers skip their work, so the stored identifiers stay as CaricaDati set
        ' them and no change is reported.
        SwControlloInCaricamento_inherited = True

        If (SwDatiCaricati_inherited = False) Then
            LabelControlloNonInizializzato.Visible = True
        Else
            LabelControlloNonInizializzato.Visible = False

            ' The flag is set before the fills, so a render call that arrives during the fill does
            ' not start a second fill.
            If (SwControlloRenderizzato_inherited = False) Then
                SwControlloRenderizzato_inherited = True

                If (SwDebug = True) Then
                    MsgBox("Render! " & Me.Name)
                End If

                ' Each fill opens and closes its own connection, so the three queries run one
                ' after another on separate connections.
                CaricaComboBoxFlag1ServizioEnterprise()
                CaricaComboBoxFlag2ServizioEnterprise()
                CaricaComboBoxFlag3ServizioEnterprise()

            End If
        End If

        SwControlloInCaricamento_inherited = False
    End Sub
    ''' <summary>
    ''' Runs the base focus logic and then moves focus to the first flag's combo, the first stop in
    ''' the tab order set on Load.
    ''' </summary>
    Public Overrides Sub SetFocusIniziale()
        MyBase.SetFocusIniziale()

        ImageComboBoxFlag1ServizioEnterprise.Focus()
    End Sub
    ''' <summary>
    ''' On load it sets the localized label texts, gives the labels a transparent background and
    ''' sets the keyboard order of the six input controls.
    ''' </summary>
    Private Sub ControlloServizioEnterpriseEreditatoFlag350_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()

        LabelDescrizioneFlag1.BackColor = Color.Transparent
        LabelDescrizioneFlag2.BackColor = Color.Transparent
        LabelFlag3.BackColor = Color.Transparent

        Dim TabIndex As Integer

        ' The tab order pairs each combo with its note: Flag1 combo 0, note 1, Flag2 combo 2, note
        ' 3, Flag3 combo 4, note 5.
        TabIndex = 0
        ImageComboBoxFlag1ServizioEnterprise.TabIndex = TabIndex
        TabIndex = TabIndex + 1
        TextBoxNoteFlag1.TabIndex = TabIndex

        TabIndex = TabIndex + 1
        ImageComboBoxFlag2ServizioEnterprise.TabIndex = TabIndex
        TabIndex = TabIndex + 1
        TextBoxNoteFlag2.TabIndex = TabIndex

        TabIndex = TabIndex + 1
        ImageComboBoxFlag3ServizioEnterprise.TabIndex = TabIndex
        TabIndex = TabIndex + 1
        TextBoxNoteFlag3.TabIndex = TabIndex
    End Sub
    ''' <summary>
    ''' Label captions come from the resource file, so they follow the resources in use rather than
    ''' fixed text.
    ''' </summary>
    Private Sub GlobalizzaControlli()
        LabelDescrizioneFlag1.Text = My.Resources.Resources.Flag1
        LabelDescrizioneFlag2.Text = My.Resources.Resources.Flag2
        LabelFlag3.Text = My.Resources.Resources.Flag3
    End Sub
    ''' <summary>
    ''' Rebuilds the Flag1 list. The "undefined" item goes at index 0, then the organization's flag
    ''' types in description order. The item whose identifier matches the stored selection is
    ''' selected. If the connection or query fails, an access-denied item holding the stored
    ''' identifier is selected and the combo is disabled.
    ''' </summary>
    Public Sub CaricaComboBoxFlag1ServizioEnterprise()
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader = Nothing

        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SQL As String = ""

        Dim SIDFlag1ServizioEnterprise As Guid
        Dim DescrizioneFlag1ServizioEnterprise As String = ""

        Dim Item As ImageControlItem
        Dim NumeroElemento As Integer = 0

        ImageComboBoxFlag1ServizioEnterprise.Clear()
        ImageComboBoxFlag1ServizioEnterprise.Enabled = True

        'Inserisce il tipo Flag1ServizioEnterprise "Indefinito"
        Item = New ImageControlItem
        ' The icon is found by key in the shared dynamic image list, and the same icon is used for
        ' every real entry.
        Item.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_FLAG_SERVIZIO_ENTERPRISE))
        Item.Text = My.Resources.Resources.Flag_non_definito
        ' The Tag carries the identifier. Picking this item makes the change handler store
        ' GUID_SISTEMA as the selection.
        Item.Tag = GUID_SISTEMA
        ImageComboBoxFlag1ServizioEnterprise.AddItem(Item)

        ' NumeroElemento is still 0 here, so a stored GUID_SISTEMA selects the "undefined" item.
        If (SIDFlag1ServizioEnterpriseSelezionato_internal = GUID_SISTEMA) Then
            ImageComboBoxFlag1ServizioEnterprise.SelectedIndex = NumeroElemento
        End If

        'Crea la connessione
        Dim Connessione As New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))

        ' A failed open is recorded in SwErrore and MessaggioErrore, but it does not stop the
        ' method. The failure branch below still gives the combo a state.
        Try
            'Apre la connessione
            Connessione.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try

        If (SwErrore = False) Then
            ' Moved to 1 so each row's index matches its position after the "undefined" item. With
            ' rows A and B, A is at index 1 and B at index 2.
            NumeroElemento = NumeroElemento + 1

            'Imposta il comando SQL
            SQL = "Select SIDFlag1ServizioEnterprise, DescrizioneFlag1ServizioEnterprise"
            SQL = SQL & " from TipiFlag1ServizioEnterprise"
            SQL = SQL & " where SIDOrganizzazione = @SIDOrganizzazione"
            ' Leaves out the row carrying the system identifier, so "undefined" does not appear
            ' twice.
            SQL = SQL & "   and SIDFlag1ServizioEnterprise <> @SIDSistema"
            ' The sort order fixes the combo positions that NumeroElemento counts.
            SQL = SQL & " order by DescrizioneFlag1ServizioEnterprise"

            SwErrore = False
            'Crea il comando
            Comando = New SqlCommand(SQL, Connessione)
            ' The organization and system identifiers are passed as parameters rather than placed
            ' into the SQL text.
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
            Comando.Parameters.AddWithValue("@SIDSistema", GUID_SISTEMA)

            Try
                'Esegue il comando
                Reader = Comando.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try

            If (SwErrore = False) Then
                'Carica i dati nella combo
                With Reader
                    ' If the organization has no rows, the combo keeps only the "undefined" item.
                    If (.HasRows = True) Then
                        While (.Read() = True)

                            SIDFlag1ServizioEnterprise = .GetGuid(0)
                            ' Descriptions are trimmed, so trailing padding from the column does
                            ' not show in the list.
                            DescrizioneFlag1ServizioEnterprise = Trim(.GetString(1))

                            Item = New ImageControlItem
                            Item.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_FLAG_SERVIZIO_ENTERPRISE))
                            Item.Text = DescrizioneFlag1ServizioEnterprise
                            Item.Tag = SIDFlag1ServizioEnterprise
                            ImageComboBoxFlag1ServizioEnterprise.AddItem(Item)

                            ' If the stored identifier matches no row and is not GUID_SISTEMA,
                            ' this method selects nothing, yet the stored field keeps that
                            ' identifier.
                            If (SIDFlag1ServizioEnterprise = SIDFlag1ServizioEnterpriseSelezionato_internal) Then
                                ImageComboBoxFlag1ServizioEnterprise.SelectedIndex = NumeroElemento
                            End If

                            NumeroElemento = NumeroElemento + 1
                        End While
                    End If

                    .Close()
                End With
            Else
                ' Query failure: the item is tagged with the stored identifier, so the value
                ' CaricaDati gave stays in place while the list cannot be shown.
                Item = New ImageControlItem
                Item.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_FLAG_SERVIZIO_ENTERPRISE_VIETATO)
                Item.Text = My.Resources.Resources.ACCESSO_NEGATO
                Item.Tag = SIDFlag1ServizioEnterpriseSelezionato_internal
                ImageComboBoxFlag1ServizioEnterprise.AddItem(Item)
                ' Index 1 is the access-denied item, because the "undefined" item added earlier
                ' sits at index 0.
                ImageComboBoxFlag1ServizioEnterprise.SelectedIndex = 1
                ' Disabling the combo stops the user from choosing among entries that could not be
                ' read.
                ImageComboBoxFlag1ServizioEnterprise.Enabled = False
            End If

            'Chiude la connessione
            Connessione.Close()
        Else
            ' Connection failure is handled the same way as a query failure. The connection was
            ' never opened, so no Close is reached on this branch.
            Item = New ImageControlItem
            Item.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_FLAG_SERVIZIO_ENTERPRISE_VIETATO)
            Item.Text = My.Resources.Resources.ACCESSO_NEGATO
            Item.Tag = SIDFlag1ServizioEnterpriseSelezionato_internal
            ImageComboBoxFlag1ServizioEnterprise.AddItem(Item)
            ImageComboBoxFlag1ServizioEnterprise.SelectedIndex = 1
            ImageComboBoxFlag1ServizioEnterprise.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Same steps as the Flag1 fill, against the Flag2 table, combo and stored field.
    ''' </summary>
    Public Sub CaricaComboBoxFlag2ServizioEnterprise()
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader = Nothing

        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SQL As String = ""

        Dim SIDFlag2ServizioEnterprise As Guid
        Dim DescrizioneFlag2ServizioEnterprise As String = ""

        Dim Item As ImageControlItem
        Dim NumeroElemento As Integer = 0

        ImageComboBoxFlag2ServizioEnterprise.Clear()
        ImageComboBoxFlag2ServizioEnterprise.Enabled = True

        'Inserisce il tipo Flag2ServizioEnterprise "Indefinito"
        Item = New ImageControlItem
        Item.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_FLAG_SERVIZIO_ENTERPRISE))
        Item.Text = My.Resources.Resources.Flag_non_definito
        Item.Tag = GUID_SISTEMA
        ImageComboBoxFlag2ServizioEnterprise.AddItem(Item)

        If (SIDFlag2ServizioEnterpriseSelezionato_internal = GUID_SISTEMA) Then
            ImageComboBoxFlag2ServizioEnterprise.SelectedIndex = NumeroElemento
        End If

        'Crea la connessione
        Dim Connessione As New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))

        Try
            'Apre la connessione
            Connessione.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try

        If (SwErrore = False) Then
            ' Shifts the row count past the "undefined" item at index 0, as in the Flag1 fill.
            NumeroElemento = NumeroElemento + 1

            'Imposta il comando SQL
            SQL = "Select SIDFlag2ServizioEnterprise, DescrizioneFlag2ServizioEnterprise"
            SQL = SQL & " from TipiFlag2ServizioEnterprise"
            SQL = SQL & " where SIDOrganizzazione = @SIDOrganizzazione"
            ' Excludes the system identifier row, whose meaning the "undefined" item already
            ' covers.
            SQL = SQL & "   and SIDFlag2ServizioEnterprise <> @SIDSistema"
            SQL = SQL & " order by DescrizioneFlag2ServizioEnterprise"

            SwErrore = False
            'Crea il comando
            Comando = New SqlCommand(SQL, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
            Comando.Parameters.AddWithValue("@SIDSistema", GUID_SISTEMA)

            Try
                'Esegue il comando
                Reader = Comando.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try

            If (SwErrore = False) Then
                'Carica i dati nella combo
                With Reader
                    If (.HasRows = True) Then
                        While (.Read() = True)

                            SIDFlag2ServizioEnterprise = .GetGuid(0)
                            DescrizioneFlag2ServizioEnterprise = Trim(.GetString(1))

                            Item = New ImageControlItem
                            Item.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_FLAG_SERVIZIO_ENTERPRISE))
                            Item.Text = DescrizioneFlag2ServizioEnterprise
                            Item.Tag = SIDFlag2ServizioEnterprise
                            ImageComboBoxFlag2ServizioEnterprise.AddItem(Item)

                            ' A stored identifier that is missing from the returned rows leaves no
                            ' item selected by this loop.
                            If (SIDFlag2ServizioEnterprise = SIDFlag2ServizioEnterpriseSelezionato_internal) Then
                                ImageComboBoxFlag2ServizioEnterprise.SelectedIndex = NumeroElemento
                            End If

                            NumeroElemento = NumeroElemento + 1
                        End While
                    End If

                    .Close()
                End With
            Else
                ' On a failed query, the stored Flag2 identifier stays in the item's Tag and the
                ' combo is locked.
                Item = New ImageControlItem
                Item.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_FLAG_SERVIZIO_ENTERPRISE_VIETATO)
                Item.Text = My.Resources.Resources.ACCESSO_NEGATO
                Item.Tag = SIDFlag2ServizioEnterpriseSelezionato_internal
                ImageComboBoxFlag2ServizioEnterprise.AddItem(Item)
                ImageComboBoxFlag2ServizioEnterprise.SelectedIndex = 1
                ImageComboBoxFlag2ServizioEnterprise.Enabled = False
            End If

            'Chiude la connessione
            Connessione.Close()
        Else
            ' Connection failure gives the same locked access-denied state as a failed query.
            Item = New ImageControlItem
            Item.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_FLAG_SERVIZIO_ENTERPRISE_VIETATO)
            Item.Text = My.Resources.Resources.ACCESSO_NEGATO
            Item.Tag = SIDFlag2ServizioEnterpriseSelezionato_internal
            ImageComboBoxFlag2ServizioEnterprise.AddItem(Item)
            ImageComboBoxFlag2ServizioEnterprise.SelectedIndex = 1
            ImageComboBoxFlag2ServizioEnterprise.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Same steps as the Flag1 fill, against the Flag3 table, combo and stored field.
    ''' </summary>
    Public Sub CaricaComboBoxFlag3ServizioEnterprise()
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader = Nothing

        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SQL As String = ""

        Dim SIDFlag3ServizioEnterprise As Guid
        Dim DescrizioneFlag3ServizioEnterprise As String = ""

        Dim Item As ImageControlItem
        Dim NumeroElemento As Integer = 0

        ImageComboBoxFlag3ServizioEnterprise.Clear()
        ImageComboBoxFlag3ServizioEnterprise.Enabled = True

        'Inserisce il tipo Flag3ServizioEnterprise "Indefinito"
        Item = New ImageControlItem
        Item.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_FLAG_SERVIZIO_ENTERPRISE))
        Item.Text = My.Resources.Resources.Flag_non_definito
        Item.Tag = GUID_SISTEMA
        ImageComboBoxFlag3ServizioEnterprise.AddItem(Item)

        If (SIDFlag3ServizioEnterpriseSelezionato_internal = GUID_SISTEMA) Then
            ImageComboBoxFlag3ServizioEnterprise.SelectedIndex = NumeroElemento
        End If

        'Crea la connessione
        Dim Connessione As New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))

        Try
            'Apre la connessione
            Connessione.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try

        If (SwErrore = False) Then
            ' Row indices start at 1, after the "undefined" item.
            NumeroElemento = NumeroElemento + 1

            'Imposta il comando SQL
            SQL = "Select SIDFlag3ServizioEnterprise, DescrizioneFlag3ServizioEnterprise"
            SQL = SQL & " from TipiFlag3ServizioEnterprise"
            SQL = SQL & " where SIDOrganizzazione = @SIDOrganizzazione"
            SQL = SQL & "   and SIDFlag3ServizioEnterprise <> @SIDSistema"
            SQL = SQL & " order by DescrizioneFlag3ServizioEnterprise"

            SwErrore = False
            'Crea il comando
            Comando = New SqlCommand(SQL, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
            Comando.Parameters.AddWithValue("@SIDSistema", GUID_SISTEMA)

            Try
                'Esegue il comando
                Reader = Comando.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try

            If (SwErrore = False) Then
                'Carica i dati nella combo
                With Reader
                    If (.HasRows = True) Then
                        While (.Read() = True)

                            SIDFlag3ServizioEnterprise = .GetGuid(0)
                            DescrizioneFlag3ServizioEnterprise = Trim(.GetString(1))

                            Item = New ImageControlItem
                            Item.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_FLAG_SERVIZIO_ENTERPRISE))
                            Item.Text = DescrizioneFlag3ServizioEnterprise
                            Item.Tag = SIDFlag3ServizioEnterprise
                            ImageComboBoxFlag3ServizioEnterprise.AddItem(Item)

                            ' Preselects the row whose identifier matches the value saved by
                            ' CaricaDati.
                            If (SIDFlag3ServizioEnterprise = SIDFlag3ServizioEnterpriseSelezionato_internal) Then
                                ImageComboBoxFlag3ServizioEnterprise.SelectedIndex = NumeroElemento
                            End If

                            NumeroElemento = NumeroElemento + 1
                        End While
                    End If

                    .Close()
                End With
            Else
                ' Failure item: it keeps the stored Flag3 identifier, is selected at index 1, and
                ' the combo is disabled.
                Item = New ImageControlItem
                Item.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_FLAG_SERVIZIO_ENTERPRISE_VIETATO)
                Item.Text = My.Resources.Resources.ACCESSO_NEGATO
                Item.Tag = SIDFlag3ServizioEnterpriseSelezionato_internal
                ImageComboBoxFlag3ServizioEnterprise.AddItem(Item)
                ImageComboBoxFlag3ServizioEnterprise.SelectedIndex = 1
                ImageComboBoxFlag3ServizioEnterprise.Enabled = False
            End If

            'Chiude la connessione
            Connessione.Close()
        Else
            ' Same locked access-denied state when the connection cannot be opened.
            Item = New ImageControlItem
            Item.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_FLAG_SERVIZIO_ENTERPRISE_VIETATO)
            Item.Text = My.Resources.Resources.ACCESSO_NEGATO
            Item.Tag = SIDFlag3ServizioEnterpriseSelezionato_internal
            ImageComboBoxFlag3ServizioEnterprise.AddItem(Item)
            ImageComboBoxFlag3ServizioEnterprise.SelectedIndex = 1
            ImageComboBoxFlag3ServizioEnterprise.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Handles the combo's Load event but does no work.
    ''' </summary>
    Private Sub ImageComboBoxFlag1Postazione_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxFlag1ServizioEnterprise.Load

    End Sub
    ''' <summary>
    ''' Runs only for changes made outside a load or render. It copies the selected item's Tag into
    ''' the stored identifier and then tells the base class that values changed.
    ''' </summary>
    Private Sub ImageComboBoxFlag1ServizioEnterprise_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxFlag1ServizioEnterprise.SelectedIndexChanged
        If (SwControlloInCaricamento_inherited = False) Then
            Try
                ' The Tag is an Object holding the Guid set by the fill, and the assignment
                ' converts it to Guid.
                SIDFlag1ServizioEnterpriseSelezionato_internal = ImageComboBoxFlag1ServizioEnterprise.SelectedItem.Tag
            Catch ex As Exception
                ' With no item selected, SelectedItem is Nothing and reading Tag throws. The
                ' stored value then becomes GUID_NULLO, which differs from GUID_SISTEMA, the value
                ' stored when "undefined" is chosen.
                SIDFlag1ServizioEnterpriseSelezionato_internal = GUID_NULLO
            End Try

            EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub
    ''' <summary>
    ''' Note text is not kept in a field. The property reads the text box directly, so this handler
    ''' only reports the change.
    ''' </summary>
    Private Sub TextBoxNoteFlag1ServizioEnterprise_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNoteFlag1.TextChanged
        If (SwControlloInCaricamento_inherited = False) Then
            EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub
    Private Sub ImageComboBoxFlag2Postazione_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxFlag2ServizioEnterprise.Load

    End Sub
    ''' <summary>
    ''' Same as the Flag1 handler, for the Flag2 combo and field.
    ''' </summary>
    Private Sub ImageComboBoxFlag2ServizioEnterprise_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxFlag2ServizioEnterprise.SelectedIndexChanged
        If (SwControlloInCaricamento_inherited = False) Then
            Try
                SIDFlag2ServizioEnterpriseSelezionato_internal = ImageComboBoxFlag2ServizioEnterprise.SelectedItem.Tag
            Catch ex As Exception
                ' No selection gives GUID_NULLO rather than the "undefined" identifier.
                SIDFlag2ServizioEnterpriseSelezionato_internal = GUID_NULLO
            End Try

            EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub
    ''' <summary>
    ''' Reports Flag2 note edits made after loading.
    ''' </summary>
    Private Sub TextBoxNoteFlag2ServizioEnterprise_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNoteFlag2.TextChanged
        If (SwControlloInCaricamento_inherited = False) Then
            EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub
    Private Sub ImageComboBoxFlag3Postazione_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxFlag3ServizioEnterprise.Load

    End Sub
    ''' <summary>
    ''' Same as the Flag1 handler, for the Flag3 combo and field.
    ''' </summary>
    Private Sub ImageComboBoxFlag3ServizioEnterprise_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxFlag3ServizioEnterprise.SelectedIndexChanged
        If (SwControlloInCaricamento_inherited = False) Then
            Try
                SIDFlag3ServizioEnterpriseSelezionato_internal = ImageComboBoxFlag3ServizioEnterprise.SelectedItem.Tag
            Catch ex As Exception
                ' Falls back to GUID_NULLO when there is no selected item.
                SIDFlag3ServizioEnterpriseSelezionato_internal = GUID_NULLO
            End Try

            EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub
    ''' <summary>
    ''' Reports Flag3 note edits made after loading.
    ''' </summary>
    Private Sub TextBoxNoteFlag3ServizioEnterprise_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNoteFlag3.TextChanged
        If (SwControlloInCaricamento_inherited = False) Then
            EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub
    ''' <summary>
    ''' Returns the stored identifier, not the combo's current item. Until the user picks something,
    ''' this is the value given to CaricaDati, even if the list did not contain it.
    ''' </summary>
    Public ReadOnly Property SIDFlag1ServizioEnterpriseSelezionato() As Guid
        Get
            Return SIDFlag1ServizioEnterpriseSelezionato_internal
        End Get
    End Property
    ''' <summary>
    ''' Read live from the text box, so it includes edits the user has not yet saved elsewhere.
    ''' </summary>
    Public ReadOnly Property NoteFlag1ServizioEnterprise() As String
        Get
            Return TextBoxNoteFlag1.Text
        End Get
    End Property
    ''' <summary>
    ''' Stored Flag2 identifier, with the same rules as the Flag1 property.
    ''' </summary>
    Public ReadOnly Property SIDFlag2ServizioEnterpriseSelezionato() As Guid
        Get
            Return SIDFlag2ServizioEnterpriseSelezionato_internal
        End Get
    End Property
    Public ReadOnly Property NoteFlag2ServizioEnterprise() As String
        Get
            Return TextBoxNoteFlag2.Text
        End Get
    End Property
    ''' <summary>
    ''' Stored Flag3 identifier, or GUID_NULLO after a change that left the combo with no selection.
    ''' </summary>
    Public ReadOnly Property SIDFlag3ServizioEnterpriseSelezionato() As Guid
        Get
            Return SIDFlag3ServizioEnterpriseSelezionato_internal
        End Get
    End Property
    ''' <summary>
    ''' Current Flag3 note text as shown in its text box.
    ''' </summary>
    Public ReadOnly Property NoteFlag3ServizioEnterprise() As String
        Get
            Return TextBoxNoteFlag3.Text
        End Get
    End Property
End Class
