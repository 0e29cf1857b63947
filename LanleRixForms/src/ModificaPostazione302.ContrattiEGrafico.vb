' Handles the contract, priority and hourly-coverage combos of the ModificaPostazione302 control.
' Each handler opens its own SqlConnection and refreshes labels, combo items and a weekly coverage
' chart from the results. Choosing a contract reads its type, expiry and ticket counts, then fills
' the priority and coverage combos: the contract's GUID_SISTEMA row comes first and the other rows
' follow, ordered by description. It then draws the chart for the system coverage. Choosing a
' priority reloads its minutes, and choosing a coverage redraws the chart through DisegnaGrafico.
' All three handlers share the SIDContratto, SIDPriorità and SIDCopertura fields and skip their
' work while FinestraInCaricamento is True, which is set around programmatic selections.
Imports LanleRix.StoredProcedures
Imports System.Data.SqlClient

Partial Public Class ModificaPostazione302
    Inherits System.Windows.Forms.UserControl

    Private Sub ImageComboContratti_Load(sender As Object, e As EventArgs) Handles ImageComboContratti.Load
    End Sub
    ''' <summary>
    ''' Rebuilds everything that depends on the chosen contract, in a fixed order: contract status
    ''' label, system priority, other priorities, minutes labels, system coverage and chart, then
    ''' other coverages. A failed query sets MioErrore, which is never reset, so every later step
    ''' sees it and goes to its denied branch. A failed connection open skips all the queries but
    ''' still resets the two lower combos to index 0 and calls ModificaValori.
    ''' </summary>
    Private Sub ImageComboContratti_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboContratti.SelectedIndexChanged
        'Verifico inizialmente di non essere in caricamento di dati poichè in caso affermativo la finestra deve rimanere bloccata
        If Not FinestraInCaricamento Then

            Dim MioErrore As Boolean
            Dim Istruzione As String = ""
            Dim CommandSQL As SqlCommand
            Dim MyDataReader As SqlDataReader
            Dim MyControlItem As ImageControls.ImageControlItem
            ' Locals for the non-system rows, so the SIDPriorità and SIDCopertura fields keep the
            ' GUID of the system row read earlier.
            Dim MioSIDPriorità, MioSIDCopertura As Guid

            'Rileva SIDContratto dell'elemento selezionato
            SIDContratto = ImageComboContratti.SelectedItem.Tag

            'Verifica la tipologia del contratto e memorizza i campi per un successivo aggiornamento del grafico
            ImageComboTipiPriorità.Clear()
            ImageComboTipiCopertura.Clear()
            ' Re-enabled on every pass, because a previous denied pass leaves these combos
            ' disabled.
            ImageComboTipiPriorità.Enabled = True
            ImageComboTipiCopertura.Enabled = True

            ' A new connection per event, released in the Finally below, so none is held between
            ' selections.
            Dim MySqlConnection = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            ' The outer Try/Finally disposes the connection even if an exception escapes the inner
            ' handlers, for example from a Get call on a column of an unexpected type.
            Try
            Try
                MySqlConnection.Open()
            Catch ex As Exception
                MioErrore = True
                Dim MioMessaggioDiErrore As String = ex.Message
            End Try
            If Not MioErrore Then
                ' Reads only the first row. Organization plus contract is expected to identify one
                ' contract, and if no row matches, the label keeps its previous text.
                Istruzione = "Select TipoContratto, DataScadenzaContratto, NumeroTicketUsati, NumeroTicketMax"
                Istruzione += " from Contratti"
                Istruzione += " where SIDOrganizzazione = @SIDOrganizzazione"
                Istruzione += "   and SIDContratto = @SIDContratto"

                CommandSQL = New SqlCommand(Istruzione, MySqlConnection)
                CommandSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                CommandSQL.Parameters.AddWithValue("@SIDContratto", SIDContratto)

                Try
                    MyDataReader = CommandSQL.ExecuteReader
                Catch ex As Exception
                    MioErrore = True
                    Dim MioMessaggioDiErrore As String = ex.Message
                End Try
                If Not MioErrore Then
                    With MyDataReader
                        If .HasRows Then
                            .Read()
                            TipoContratto = .GetByte(0)
                            DataScadenzaContratto = .GetDateTime(1)
                            NumeroTicketUsati = .GetInt32(2)
                            NumeroTicketMax = .GetInt32(3)
                            ' The three TipoContratto values each pick a label, and any other
                            ' value leaves the label unchanged. Value 0 always shows black text.
                            If TipoContratto = 0 Then
                                LabelTipoContratto.Text = My.Resources.Contratto_senza_scadenza
                                LabelTipoContratto.ForeColor = Color.Black
                            End If
                            If TipoContratto = 1 Then
                                ' Compares dates only, so a contract whose DataScadenzaContratto
                                ' is today still counts as active. Only one whose date is before
                                ' today turns red.
                                If DataScadenzaContratto.Date < Date.Today Then
                                    LabelTipoContratto.Text = My.Resources.Contratto_scaduto_il + " " + Format(DataScadenzaContratto, FormatoDataLunga_internal)
                                    LabelTipoContratto.ForeColor = Color.Red
                                Else
                                    LabelTipoContratto.Text = My.Resources.Contratto_attivo_Scade_il + " " + Format(DataScadenzaContratto, FormatoDataLunga_internal)
                                    LabelTipoContratto.ForeColor = Color.Black
                                End If
                            End If
                            If TipoContratto = 2 Then
                                ' Uses >=, so 10 used of a maximum of 10 already counts as
                                ' exhausted and turns red. With 7 of 10, the label reads the
                                ' "usati" text followed by 7, the "su" text and 10.
                                If NumeroTicketUsati >= NumeroTicketMax Then
                                    LabelTipoContratto.Text = My.Resources.Contratto_a_consumo_scaduto_ticket_assistenza_terminati
                                    LabelTipoContratto.ForeColor = Color.Red
                                Else
                                    LabelTipoContratto.Text = My.Resources.Contratto_a_consumo_usati & " " & NumeroTicketUsati & " " & My.Resources.ticket_su & " " & NumeroTicketMax
                                    LabelTipoContratto.ForeColor = Color.Black
                                End If
                            End If
                        End If
                        .Close()
                    End With
                Else
                    'Sono qui per l'accesso negato
                    SIDContratto = SIDContrattoIniziale
                    ' The fields go back to the values saved when the control was loaded, so
                    ' nothing from the failed contract is kept for ModificaValori.
                    SIDPriorità = SIDPrioritàIniziale
                    SIDCopertura = SIDCoperturaIniziale

                    LabelTipoContratto.Text = My.Resources.ACCESSO_NEGATO
                    LabelTipoContratto.ForeColor = Color.Red

                    ' A placeholder item tagged with the initial contract GUID is appended and
                    ' selected, so the combo shows the denied state without losing its other
                    ' items.
                    MyControlItem = New LanleRix.ImageControls.ImageControlItem
                    MyControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
                    MyControlItem.Text = My.Resources.ACCESSO_NEGATO
                    MyControlItem.Tag = SIDContratto
                    ImageComboContratti.AddItem(MyControlItem)
                    ' The flag is raised while changing SelectedIndex so that this same handler
                    ' does not re-enter through its own event.
                    FinestraInCaricamento = True
                    ImageComboContratti.SelectedIndex = ImageComboContratti.Items.Count - 1
                    FinestraInCaricamento = False
                    ImageComboContratti.Enabled = False

                    ' The two lower combos each get one placeholder item, tagged with the restored
                    ' SIDs, and are locked. Their SelectedIndex is set without the flag, so any
                    ' event they raise reaches their handlers.
                    ImageComboTipiPriorità.Clear()
                    MyControlItem = New LanleRix.ImageControls.ImageControlItem
                    MyControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                    MyControlItem.Text = My.Resources.ACCESSO_NEGATO
                    MyControlItem.Tag = SIDPriorità
                    ImageComboTipiPriorità.AddItem(MyControlItem)
                    ImageComboTipiPriorità.SelectedIndex = 0
                    ImageComboTipiPriorità.Enabled = False

                    ImageComboTipiCopertura.Clear()
                    MyControlItem = New LanleRix.ImageControls.ImageControlItem
                    MyControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                    MyControlItem.Text = My.Resources.ACCESSO_NEGATO
                    MyControlItem.Tag = SIDCopertura
                    ImageComboTipiCopertura.AddItem(MyControlItem)
                    ImageComboTipiCopertura.SelectedIndex = 0
                    ImageComboTipiCopertura.Enabled = False
                End If
                'Imposta tutti i tipi di urgenza del contratto
                If Not MioErrore Then
                    ' Only the row whose SIDPriorità equals GUID_SISTEMA is read. Because it is
                    ' added before the others, it becomes index 0, and index 0 is selected at the
                    ' end of the handler.
                    Istruzione = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiFix"
                    Istruzione += " from ContrattiTipiPriorità"
                    Istruzione += " where SIDOrganizzazione = @SIDOrganizzazione"
                    Istruzione += "   and SIDContratto = @SIDContratto"
                    Istruzione += "   and SIDPriorità = @GuidSistema"

                    CommandSQL = New SqlCommand(Istruzione, MySqlConnection)
                    CommandSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    CommandSQL.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                    CommandSQL.Parameters.AddWithValue("@GuidSistema", ModuloFunzioni.GUID_SISTEMA)

                    Try
                        MyDataReader = CommandSQL.ExecuteReader
                    Catch ex As Exception
                        MioErrore = True
                        Dim MioMessaggioDiErrore As String = ex.Message
                    End Try
                    If Not MioErrore Then
                        With MyDataReader
                            If .HasRows Then
                                .Read()
                                ' Only this system row updates MinutiResponse and MinutiFix. If
                                ' the contract has no system priority, both keep the values they
                                ' held before.
                                SIDPriorità = .GetGuid(0)
                                DescrizionePriorità = Trim(.GetString(1))
                                MinutiResponse = .GetInt16(2)
                                MinutiFix = .GetInt16(3)

                                ' Tagging the item with its GUID is what lets
                                ' ImageComboTipiPriorità_SelectedIndexChanged recover SIDPriorità
                                ' later.
                                MyControlItem = New LanleRix.ImageControls.ImageControlItem
                                MyControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA)
                                MyControlItem.Text = DescrizionePriorità
                                MyControlItem.Tag = SIDPriorità
                                ImageComboTipiPriorità.AddItem(MyControlItem)
                            End If
                            .Close()
                        End With
                    Else
                        'Sono qui per l'accesso negato
                        SIDContratto = SIDContrattoIniziale
                        ' This denied path does not add a new contract item. It reselects the
                        ' existing item whose Tag matches the restored SIDContratto.
                        SIDPriorità = SIDPrioritàIniziale
                        SIDCopertura = SIDCoperturaIniziale

                        FinestraInCaricamento = True
                        ' Tags are compared as strings because Tag is an Object holding a Guid. If
                        ' no item matches, the current selection stays as it is.
                        For Indice As Integer = 0 To ImageComboContratti.Items.Count - 1
                            If ImageComboContratti.Items.Item(Indice).Tag.ToString = SIDContratto.ToString Then ImageComboContratti.SelectedIndex = Indice
                        Next
                        FinestraInCaricamento = False

                        ImageComboTipiPriorità.Clear()
                        MyControlItem = New LanleRix.ImageControls.ImageControlItem
                        MyControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                        MyControlItem.Text = My.Resources.ACCESSO_NEGATO
                        MyControlItem.Tag = SIDPriorità
                        ImageComboTipiPriorità.AddItem(MyControlItem)
                        ImageComboTipiPriorità.Enabled = False
                        ' The minutes are zeroed so that ModificaValori and any later label update
                        ' see no response or fix time for the denied contract.
                        MinutiResponse = 0
                        MinutiFix = 0

                        ImageComboTipiCopertura.Clear()
                        MyControlItem = New LanleRix.ImageControls.ImageControlItem
                        MyControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                        MyControlItem.Text = My.Resources.ACCESSO_NEGATO
                        MyControlItem.Tag = SIDCopertura
                        ImageComboTipiCopertura.AddItem(MyControlItem)
                        ImageComboTipiCopertura.Enabled = False

                        ImageComboContratti.Enabled = False
                    End If
                    'Imposta tutti gli altri tipi di urgenza del contratto
                    Istruzione = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiFix"
                    Istruzione += " from ContrattiTipiPriorità"
                    Istruzione += " where SIDOrganizzazione = @SIDOrganizzazione"
                    Istruzione += "   and SIDContratto = @SIDContratto"
                    Istruzione += "   and SIDPriorità <> @GuidSistema"
                    Istruzione += " order by DescrizionePriorità"

                    CommandSQL = New SqlCommand(Istruzione, MySqlConnection)
                    CommandSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    CommandSQL.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                    CommandSQL.Parameters.AddWithValue("@GuidSistema", ModuloFunzioni.GUID_SISTEMA)

                    Try
                        MyDataReader = CommandSQL.ExecuteReader
                    Catch ex As Exception
                        MioErrore = True
                        Dim MioMessaggioDiErrore As String = ex.Message
                    End Try
                    If Not MioErrore Then
                        With MyDataReader
                            If .HasRows Then
                                While .Read
                                    ' Only the item is built from each row, and the shared minute
                                    ' fields are left alone. DescrizionePriorità is overwritten,
                                    ' so it ends up holding the last description read.
                                    MioSIDPriorità = .GetGuid(0)
                                    DescrizionePriorità = Trim(.GetString(1))

                                    MyControlItem = New LanleRix.ImageControls.ImageControlItem
                                    MyControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA)
                                    MyControlItem.Text = DescrizionePriorità
                                    MyControlItem.Tag = MioSIDPriorità
                                    ImageComboTipiPriorità.AddItem(MyControlItem)
                                End While
                            End If
                            .Close()
                        End With
                    Else
                        'Sono qui per l'accesso negato
                        SIDContratto = SIDContrattoIniziale
                        ' This is the same denied handling as after the system-priority query, run
                        ' again because MioErrore also carries any earlier failure into this step.
                        SIDPriorità = SIDPrioritàIniziale
                        SIDCopertura = SIDCoperturaIniziale

                        FinestraInCaricamento = True
                        For Indice As Integer = 0 To ImageComboContratti.Items.Count - 1
                            If ImageComboContratti.Items.Item(Indice).Tag.ToString = SIDContratto.ToString Then ImageComboContratti.SelectedIndex = Indice
                        Next
                        FinestraInCaricamento = False

                        ImageComboTipiPriorità.Clear()
                        MyControlItem = New LanleRix.ImageControls.ImageControlItem
                        MyControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                        MyControlItem.Text = My.Resources.ACCESSO_NEGATO
                        MyControlItem.Tag = SIDPriorità
                        ImageComboTipiPriorità.AddItem(MyControlItem)
                        ImageComboTipiPriorità.Enabled = False
                        MinutiResponse = 0
                        MinutiFix = 0

                        ImageComboTipiCopertura.Clear()
                        MyControlItem = New LanleRix.ImageControls.ImageControlItem
                        MyControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                        MyControlItem.Text = My.Resources.ACCESSO_NEGATO
                        MyControlItem.Tag = SIDCopertura
                        ImageComboTipiCopertura.AddItem(MyControlItem)
                        ImageComboTipiCopertura.Enabled = False

                        ImageComboContratti.Enabled = False
                    End If
                    ' The minutes are shown only on success. In the denied branches they were
                    ' zeroed but not written to the labels here.
                    If Not MioErrore Then
                        LabelMinutiResponse1.Text = MinutiResponse
                        LabelMinutiFix1.Text = MinutiFix

                        'Imposta il tipo di copertura oraria del contratto
                        Istruzione = "Select SIDCopertura, DescrizioneCopertura"
                        ' The coverage queries mirror the priority ones: the GUID_SISTEMA row is
                        ' added first as index 0, then the others follow in order of description.
                        Istruzione += " from ContrattiTipiCopertura"
                        Istruzione += " where SIDOrganizzazione = @SIDOrganizzazione"
                        Istruzione += "   and SIDContratto = @SIDContratto"
                        Istruzione += "   and SIDCopertura = @GuidSistema"

                        CommandSQL = New SqlCommand(Istruzione, MySqlConnection)
                        CommandSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                        CommandSQL.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                        CommandSQL.Parameters.AddWithValue("@GuidSistema", ModuloFunzioni.GUID_SISTEMA)

                        Try
                            MyDataReader = CommandSQL.ExecuteReader
                        Catch ex As Exception
                            MioErrore = True
                            Dim MioMessaggioDiErrore As String = ex.Message
                        End Try
                        If Not MioErrore Then
                            With MyDataReader
                                If .HasRows Then
                                    .Read()
                                    ' SIDCopertura is set only here, so if there is no system
                                    ' coverage row, the field and the chart keep what the previous
                                    ' contract left.
                                    SIDCopertura = .GetGuid(0)
                                    DescrizioneCopertura = Trim(.GetString(1))

                                    MyControlItem = New LanleRix.ImageControls.ImageControlItem
                                    MyControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA)
                                    MyControlItem.Text = DescrizioneCopertura
                                    MyControlItem.Tag = SIDCopertura
                                    ' The chart is drawn only when the system coverage row exists.
                                    ' It is drawn while this reader is still open, but
                                    ' DisegnaGrafico uses its own connection.
                                    ImageComboTipiCopertura.AddItem(MyControlItem)

                                    'Disegna il grafico (con una copertura oraria)
                                    DisegnaGrafico(SIDOrganizzazione, SIDContratto, SIDCopertura)
                                End If
                                ' The reader is closed before the next command runs on the same
                                ' connection, which is needed because SqlConnection allows only
                                ' one open reader unless MARS is enabled.
                                .Close()
                            End With
                        Else
                            'Sono qui per l'accesso negato
                            SIDContratto = SIDContrattoIniziale
                            ' Denied handling for a failed system-coverage query. Any chart
                            ' already drawn stays in place unless DisegnaGrafico has shown its
                            ' denied image.
                            SIDPriorità = SIDPrioritàIniziale
                            SIDCopertura = SIDCoperturaIniziale

                            FinestraInCaricamento = True
                            For Indice As Integer = 0 To ImageComboContratti.Items.Count - 1
                                If ImageComboContratti.Items.Item(Indice).Tag.ToString = SIDContratto.ToString Then ImageComboContratti.SelectedIndex = Indice
                            Next
                            FinestraInCaricamento = False

                            ImageComboTipiPriorità.Clear()
                            MyControlItem = New LanleRix.ImageControls.ImageControlItem
                            MyControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                            MyControlItem.Text = My.Resources.ACCESSO_NEGATO
                            MyControlItem.Tag = SIDPriorità
                            ImageComboTipiPriorità.AddItem(MyControlItem)
                            ImageComboTipiPriorità.Enabled = False
                            MinutiResponse = 0
                            MinutiFix = 0

                            ImageComboTipiCopertura.Clear()
                            MyControlItem = New LanleRix.ImageControls.ImageControlItem
                            MyControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                            MyControlItem.Text = My.Resources.ACCESSO_NEGATO
                            MyControlItem.Tag = SIDCopertura
                            ImageComboTipiCopertura.AddItem(MyControlItem)
                            ImageComboTipiCopertura.Enabled = False

                            ImageComboContratti.Enabled = False
                        End If
                        'Imposta tutti gli altri tipi di copertura oraria del contratto
                        Istruzione = "Select SIDCopertura, DescrizioneCopertura"
                        ' This query excludes GUID_SISTEMA so the system coverage is not listed
                        ' twice. It runs even when the previous coverage query went to its denied
                        ' branch.
                        Istruzione += " from ContrattiTipiCopertura"
                        Istruzione += " where SIDOrganizzazione = @SIDOrganizzazione"
                        Istruzione += "   and SIDContratto = @SIDContratto"
                        Istruzione += "   and SIDCopertura <> @GuidSistema"
                        Istruzione += " order by DescrizioneCopertura"

                        CommandSQL = New SqlCommand(Istruzione, MySqlConnection)
                        CommandSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                        CommandSQL.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                        CommandSQL.Parameters.AddWithValue("@GuidSistema", ModuloFunzioni.GUID_SISTEMA)

                        Try
                            MyDataReader = CommandSQL.ExecuteReader
                        Catch ex As Exception
                            MioErrore = True
                            Dim MioMessaggioDiErrore As String = ex.Message
                        End Try
                        If Not MioErrore Then
                            With MyDataReader
                                If .HasRows Then
                                    While .Read
                                        ' A local GUID is used so the SIDCopertura field, which
                                        ' feeds the chart, keeps the system coverage.
                                        MioSIDCopertura = .GetGuid(0)
                                        DescrizioneCopertura = Trim(.GetString(1))

                                        MyControlItem = New ImageControls.ImageControlItem
                                        MyControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA)
                                        MyControlItem.Text = DescrizioneCopertura
                                        MyControlItem.Tag = MioSIDCopertura

                                        ImageComboTipiCopertura.AddItem(MyControlItem)
                                    End While
                                End If
                                .Close()
                            End With
                        Else
                            'Sono qui per l'accesso negato
                            SIDContratto = SIDContrattoIniziale
                            SIDPriorità = SIDPrioritàIniziale
                            SIDCopertura = SIDCoperturaIniziale

                            FinestraInCaricamento = True
                            For Indice As Integer = 0 To ImageComboContratti.Items.Count - 1
                                If ImageComboContratti.Items.Item(Indice).Tag.ToString = SIDContratto.ToString Then ImageComboContratti.SelectedIndex = Indice
                            Next
                            FinestraInCaricamento = False

                            ImageComboTipiPriorità.Clear()
                            MyControlItem = New LanleRix.ImageControls.ImageControlItem
                            MyControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                            MyControlItem.Text = My.Resources.ACCESSO_NEGATO
                            MyControlItem.Tag = SIDPriorità
                            ImageComboTipiPriorità.AddItem(MyControlItem)
                            ImageComboTipiPriorità.Enabled = False
                            MinutiResponse = 0
                            MinutiFix = 0

                            ImageComboTipiCopertura.Clear()
                            MyControlItem = New LanleRix.ImageControls.ImageControlItem
                            MyControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                            MyControlItem.Text = My.Resources.ACCESSO_NEGATO
                            MyControlItem.Tag = SIDCopertura
                            ImageComboTipiCopertura.AddItem(MyControlItem)
                            ImageComboTipiCopertura.Enabled = False

                            ImageComboContratti.Enabled = False
                        End If
                    End If
                End If

                ' The connection is closed only on the path where it opened. The Finally disposes
                ' it in all cases.
                MySqlConnection.Close()

            End If
            Finally
                ' Dispose runs after Close on success and alone when Open failed.
                MySqlConnection.Dispose()
            End Try

            ' Selects the first item: the system row, or the denied placeholder. This runs outside
            ' FinestraInCaricamento, so any SelectedIndexChanged it raises reaches the priority
            ' and coverage handlers.
            ImageComboTipiPriorità.SelectedIndex = 0
            ImageComboTipiCopertura.SelectedIndex = 0

            ' Called last, after all SIDs and minutes for the new contract are settled.
            ModificaValori()

        End If
    End Sub
    Private Sub ImageComboTipiPriorità_Load(sender As Object, e As EventArgs) Handles ImageComboTipiPriorità.Load
    End Sub
    ''' <summary>
    ''' Reloads the response and fix minutes of the chosen priority for the current contract.
    ''' SIDContratto is re-read from the contract combo rather than trusted from the field.
    ''' </summary>
    Private Sub ImageComboTipiPriorità_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboTipiPriorità.SelectedIndexChanged
        'Verifico inizialmente di non essere in caricamento di dati poichè in caso affermativo la finestra deve rimanere bloccata
        If Not FinestraInCaricamento Then

            Dim MioErrore As Boolean
            Dim Istruzione As String = ""
            Dim CommandSQL As SqlCommand
            Dim MyDataReader As SqlDataReader
            Dim MyControlItem As ImageControls.ImageControlItem

            'Rileva SIDContratto e SIDPriorità dell'elemento selezionato
            SIDContratto = ImageComboContratti.SelectedItem.Tag
            ' The Tag holds the Guid placed there when the item was built.
            SIDPriorità = ImageComboTipiPriorità.SelectedItem.Tag

            Dim MySqlConnection = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
            Try
                MySqlConnection.Open()
            Catch ex As Exception
                MioErrore = True
                Dim MioMessaggioDiErrore As String = ex.Message
            End Try
            If Not MioErrore Then
                ' Filters on all three keys, so at most the first matching row is used.
                Istruzione = "Select MinutiResponse, MinutiFix"
                Istruzione += " from ContrattiTipiPriorità"
                Istruzione += " where SIDOrganizzazione = @SIDOrganizzazione"
                Istruzione += "   and SIDContratto = @SIDContratto"
                Istruzione += "   and SIDPriorità = @SIDPriorita"

                CommandSQL = New SqlCommand(Istruzione, MySqlConnection)
                CommandSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                CommandSQL.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                CommandSQL.Parameters.AddWithValue("@SIDPriorita", SIDPriorità)

                Try
                    MyDataReader = CommandSQL.ExecuteReader
                Catch ex As Exception
                    MioErrore = True
                    Dim MioMessaggioDiErrore As String = ex.Message
                End Try
                If Not MioErrore Then
                    With MyDataReader
                        If .HasRows Then
                            .Read()
                            ' The columns are read as Int16, so the stored values must be
                            ' smallint-sized. For example, 30 and 240 would show 30 and 240 in the
                            ' two labels.
                            MinutiResponse = .GetInt16(0)
                            MinutiFix = .GetInt16(1)
                        Else
                            ' If there is no row for this priority, both labels show 0 instead of
                            ' the previous contract's values.
                            MinutiResponse = 0
                            MinutiFix = 0
                        End If
                        .Close()
                    End With
                Else
                    ' On a query failure the priority becomes GUID_NULLO, and a disabled item
                    ' showing that GUID as text is appended. The other combos are left as they
                    ' are.
                    MyControlItem = New LanleRix.ImageControls.ImageControlItem
                    MyControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                    ' The field is overwritten before the item uses it, so the item's Text and Tag
                    ' both carry GUID_NULLO.
                    SIDPriorità = ModuloFunzioni.GUID_NULLO
                    MyControlItem.Text = SIDPriorità.ToString
                    MyControlItem.Tag = SIDPriorità
                    ImageComboTipiPriorità.AddItem(MyControlItem)
                    ImageComboTipiPriorità.Enabled = False
                    MinutiResponse = 0
                    MinutiFix = 0
                End If
                ' Runs after both the success and failure paths, so the labels always match
                ' MinutiResponse and MinutiFix.
                LabelMinutiResponse1.Text = MinutiResponse
                LabelMinutiFix1.Text = MinutiFix

                MySqlConnection.Close()
            End If
            Finally
                MySqlConnection.Dispose()
            End Try

            ' Called after SIDPriorità and the minutes have been updated. It is also reached when
            ' the connection could not be opened, with the minutes unchanged.
            ModificaValori()

        End If
    End Sub

    Private Sub ImageComboTipiCopertura_Load(sender As Object, e As EventArgs) Handles ImageComboTipiCopertura.Load
    End Sub
    ''' <summary>
    ''' Redraws the chart for the chosen coverage, using the SIDContratto left by the contract
    ''' handler, with no database access of its own.
    ''' </summary>
    Private Sub ImageComboTipiCopertura_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboTipiCopertura.SelectedIndexChanged
        'Verifico inizialmente di non essere in caricamento di dati poichè in caso affermativo la finestra deve rimanere bloccata
        If Not FinestraInCaricamento Then

            ' The Tag holds the coverage GUID set when the combo was filled.
            SIDCopertura = ImageComboTipiCopertura.SelectedItem.Tag

            'Disegna il grafico
            DisegnaGrafico(SIDOrganizzazione, SIDContratto, SIDCopertura)

            ' Called after the chart, so the new SIDCopertura is already in place.
            ModificaValori()

        End If
    End Sub

    ''' <summary>
    ''' Draws one rectangle for each coverage period of the given organization, contract and
    ''' coverage onto a fresh copy of the hidden template image. If the query fails, it shows the
    ''' "vietato" template instead and locks the coverage combo.
    ''' </summary>
    Private Sub DisegnaGrafico(ByVal Organizzazione As Guid, ByVal Contratto As Guid, ByVal Copertura As Guid)
        'Disegna il grafico richiesto in PictureBoxGrafico in base all'Organizzazione, al Contratto e alla Copertura indicati
        Dim Istruzione As String = ""

        ' This is a separate connection from the caller's, so the caller's open reader does not
        ' block this query.
        Dim MySqlConnection = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Dim MioErrore As Boolean
        Try
        Try
            MySqlConnection.Open()
        Catch ex As Exception
            MioErrore = True
            Dim MioMessaggioDiErrore As String = ex.Message
        End Try
        If Not MioErrore Then
            ' Pixel layout of the chart: PoCaLinSta and PoCaLinSto are the Y values for minute 0
            ' and minute 1440. PoCaColSta is the X of the first day column, Largh is the step
            ' between columns and LarghCop is the rectangle width.
            Dim PoCaLinSta As Long = 15
            Dim PoCaLinSto As Long = 83
            Dim PoCaColSta As Integer = 43
            Dim Largh As Integer = 22
            Dim LarghCop As Integer = 11
            ' (83 − 15) / 1440 ≈ 0.0472 pixels per minute, so a full day spans 68 pixels
            ' vertically.
            Dim PxPerMin As Double = (PoCaLinSto - PoCaLinSta) / (24 * 60)

            Dim OraInizio, OraFine As Date
            Dim MinutiDelGiornoInizio, MinutiDelGiornoFine As Single

            Dim GiornoDellaSettimana As Byte
            Dim CommandSQL As SqlCommand
            Dim MyDataReader As SqlDataReader

            Dim X1, Y1, X2, Y2 As Long

            ' Sorting by day and start time draws the rectangles in a fixed order. Overlapping
            ' periods simply draw over each other.
            Istruzione = "Select GiornoDellaSettimana, OraInizio, OraFine"
            Istruzione += " from ContrattiTipiCoperturaPeriodi"
            Istruzione += " where SIDOrganizzazione = @SIDOrganizzazione"
            Istruzione += "   and SIDContratto = @SIDContratto"
            Istruzione += "   and SIDCopertura = @SIDCopertura"
            Istruzione += " order by GiornoDellaSettimana, OraInizio"

            CommandSQL = New SqlCommand(Istruzione, MySqlConnection)
            CommandSQL.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
            CommandSQL.Parameters.AddWithValue("@SIDContratto", Contratto)
            CommandSQL.Parameters.AddWithValue("@SIDCopertura", Copertura)

            Try
                MyDataReader = CommandSQL.ExecuteReader
            Catch ex As Exception
                MioErrore = True
                Dim MioMessaggioDiErrore As String = ex.Message
            End Try
            If Not MioErrore Then
                ' The old image reference is kept so it can be disposed only after the PictureBox
                ' holds the new clone, so the control never displays a disposed bitmap.
                Dim ImmaginePrecedente As Image = PictureBoxGrafico.Image
                ' It starts from a clone of the blank template, so rectangles from the previous
                ' coverage do not accumulate and the template itself is never drawn on.
                PictureBoxGrafico.Image = CType(PictureBoxGraficoNascosto.Image.Clone, Image)
                If ImmaginePrecedente IsNot Nothing Then ImmaginePrecedente.Dispose()
                With MyDataReader
                    If .HasRows Then
                        While .Read()
                            GiornoDellaSettimana = .GetByte(0)

                            OraInizio = .GetDateTime(1)
                            OraFine = .GetDateTime(2)
                            MinutiDelGiornoInizio = OraInizio.Hour * 60 + OraInizio.Minute
                            MinutiDelGiornoFine = OraFine.Hour * 60 + OraFine.Minute
                            ' An end of 00:00 on a non-empty period means midnight at the end of
                            ' the day, so 22:00–00:00 runs from minute 1320 to 1440. If start
                            ' equals end, the period stays zero-length.
                            If OraFine <> OraInizio And MinutiDelGiornoFine = 0 Then MinutiDelGiornoFine = 24 * 60

                            ' The minute variables are reused to hold pixel Y values. For example,
                            ' 12:00 is 720 minutes, giving 720 × 0.0472 + 15 = 49, and a 1440 end
                            ' gives 83.
                            MinutiDelGiornoInizio = MinutiDelGiornoInizio * PxPerMin + PoCaLinSta
                            MinutiDelGiornoFine = MinutiDelGiornoFine * PxPerMin + PoCaLinSta

                            ' The day value selects the column, with day 1 at X 43. For example,
                            ' day 3 gives X1 = 43 + 2 × 22 = 87 and X2 = 87 + 11 = 98.
                            X1 = PoCaColSta + (GiornoDellaSettimana - 1) * Largh
                            ' CLng rounds to the nearest integer, with halves going to even. For
                            ' example, 08:30 is 510 minutes, 510 × 0.0472 + 15 ≈ 39.08, which
                            ' gives Y 39.
                            Y1 = CLng(MinutiDelGiornoInizio)
                            X2 = PoCaColSta + (GiornoDellaSettimana - 1) * Largh + LarghCop
                            Y2 = CLng(MinutiDelGiornoFine)

                            ' Draws onto the PictureBox's current image, the fresh clone made
                            ' above. Magenta and Black are the two colors passed to
                            ' DisegnaRettangolo for every period.
                            DisegnaRettangolo(PictureBoxGrafico.Image, X1, Y1, X2, Y2, Color.Magenta, Color.Black)
                        End While
                    End If
                    .Close()
                End With
            Else
                ' On a query failure the coverage combo is locked and the denied template is shown
                ' instead of an empty chart.
                ImageComboTipiCopertura.Enabled = False
                PictureBoxGrafico.Image = CType(PictureBoxGraficoNascostoVietato.Image.Clone, Image)
            End If
            MySqlConnection.Close()
        End If
        Finally
            ' Disposes the connection on every path, including when Open failed or an exception
            ' left the body.
            MySqlConnection.Dispose()
        End Try
    End Sub

End Class
