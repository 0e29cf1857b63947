' Shows a modal dialog where the user names a second call by type, year and number, links it to
' the call the dialog was opened for, and picks a suspension type for the link. ShowDialogConDati
' is the entry point. It stores the current call's identity and the flag that decides which side
' of the link each call takes, fills both combos from the TipiChiamata and TipiSospensione tables,
' then opens the dialog. The Load handler reads that flag to choose the captions, so the fields
' must be set before ShowDialog runs. ButtonAggiungi_Click collects a description and an urgency
' flag from a second dialog, reads the Guids stored in the combos' Tag values and the typed year
' and number, and runs the linking procedure through the shared SP object. The dialog closes only
' when that procedure reports no error.
Imports System.Data.SqlClient

Public Class FormAggiungiChiamataDipendente

    ''' <summary>
    ''' Guards InizializzaControllo so the helper objects are built only on the first
    ''' ShowDialogConDati call; later calls on the same instance keep the first server, database and
    ''' timeout.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False
    ''' <summary>
    ''' Set to True by the year and number TextChanged handlers; ShowDialogConDati resets it after
    ''' filling the boxes, so only edits made by the user leave it True.
    ''' </summary>
    Private SwValoriModificati_internal As Boolean = False
    '
    Private NomeServer_internal As String
    Private NomeDatabase_internal As String
    Private ConnectionTimeOut_internal As Short
    ''' <summary>
    ''' Supplies the connection string for both combo queries and runs the linking procedure; its
    ''' ErroreProcedura and DescrizioneErrore are read right after that call.
    ''' </summary>
    Private LogiXSP_internal As LanleRix.StoredProcedures.SP
    ''' <summary>
    ''' Source of every image shown in both combos, taken from ImageListDinamica either by index or
    ''' by one of its key constants.
    ''' </summary>
    Private Icone_internal As LanleRix.IconeHardware.Icone
    Private ModuliComuni_internal As LanleRix.ModuliComuni.ModuliComuni
    '
    Private SIDOrganizzazione_internal As Guid
    ''' <summary>
    ''' With the organization, year and number, this identifies the call the dialog was opened for;
    ''' it forms one side of the link and, with the type code, the caption label.
    ''' </summary>
    Private SIDTipoChiamata_internal As Guid
    Private AnnoRiferimento_internal As Short
    Private NumeroChiamata_internal As Integer
    Private CodiceTipoChiamata_internal As String
    ''' <summary>
    ''' Problem types of the current call, used only to filter the suspension types; when the first
    ''' one equals GUID_NULLO, no filter is applied.
    ''' </summary>
    Private SIDTipoProblema1_internal As Guid
    Private SIDTipoProblema2_internal As Guid
    Private SIDTipoProblema3_internal As Guid
    '
    Private SwAggiungiChiamataDipendente_internal As Boolean = False

    ''' <summary>
    ''' Creates the helper objects once, all sharing the given timeout; the server and database
    ''' names are kept for the connections each combo opens.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)

        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True
            '
            NomeServer_internal = NomeServer
            NomeDatabase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut
            LogiXSP_internal = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
            Icone_internal = New LanleRix.IconeHardware.Icone
            ModuliComuni_internal = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut)
        End If
    End Sub

    ''' <summary>
    ''' Must be called instead of a plain ShowDialog, because the combos, captions and label all
    ''' depend on the values stored here before the dialog is shown.
    ''' </summary>
    Public Sub ShowDialogConDati(ByVal NomeServer As String, _
            ByVal NomeDatabase As String, _
            ByVal ConnectionTimeOut As Short, _
            ByVal SIDOrganizzazione As Guid, _
            ByVal SIDTipoChiamata As Guid, _
            ByVal AnnoRiferimento As Short, _
            ByVal NumeroChiamata As Integer, _
            ByVal SIDTipoProblema1 As Guid, _
            ByVal SIDTipoProblema2 As Guid, _
            ByVal SIDTipoProblema3 As Guid, _
            ByVal SwAggiungiChiamataDipendente As Boolean)
        Dim CodiceTipoChiamata As String
        '
        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)
        '
        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDTipoChiamata_internal = SIDTipoChiamata
        AnnoRiferimento_internal = AnnoRiferimento
        NumeroChiamata_internal = NumeroChiamata
        ' The type code is looked up from the parameters rather than the stored fields; both hold
        ' the same values at this point.
        CodiceTipoChiamata = ModuliComuni_internal.LeggiCodiceTipoChiamata(NomeServer, NomeDatabase, SIDOrganizzazione, SIDTipoChiamata)
        CodiceTipoChiamata_internal = CodiceTipoChiamata
        SIDTipoProblema1_internal = SIDTipoProblema1
        SIDTipoProblema2_internal = SIDTipoProblema2
        SIDTipoProblema3_internal = SIDTipoProblema3
        SwAggiungiChiamataDipendente_internal = SwAggiungiChiamataDipendente
        '
        CaricaComboBoxTipiChiamata()
        ' Builds code/year/number; for example, code "AB", year 3 and number 15 give "AB/3/15".
        LabelIdentificativoChiamataCorrente.Text = CodiceTipoChiamata_internal & "/" & AnnoRiferimento.ToString & "/" & NumeroChiamata
        ' Setting these Text values raises TextChanged, which sets SwValoriModificati_internal;
        ' the reset that follows undoes this. The year is prefilled from the current call, and the
        ' number starts empty.
        TextBoxAnnoRiferimento.Text = AnnoRiferimento.ToString
        TextBoxNumeroChiamata.Text = ""
        CaricaComboBoxTipiSospensione()
        '
        SwValoriModificati_internal = False
        '
        ShowDialog()
    End Sub

    ''' <summary>
    ''' Runs while ShowDialog is opening the form, after ShowDialogConDati has stored the flag that
    ''' GlobalizzaControlli reads.
    ''' </summary>
    Private Sub FormAggiungiChiamataDipendente_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Transparent backgrounds let these caption labels show whatever is behind them.
        LabelDescrizioneIdentificativoChiamataCorrente.BackColor = Color.Transparent
        LabelDescrizioneIdentificativoChiamataDaAggiungere.BackColor = Color.Transparent
        LabelDescrizioneSIDSospensione.BackColor = Color.Transparent
        '
        GlobalizzaControlli()
        '
        Dim TabIndex As Integer = 0
        ' The counter assigns 0 to 5 in visual order: type, year, number, suspension, then the Add
        ' and Cancel buttons.
        ImageComboBoxTipiChiamata.TabIndex = TabIndex : TabIndex += 1
        TextBoxAnnoRiferimento.TabIndex = TabIndex : TabIndex += 1
        TextBoxNumeroChiamata.TabIndex = TabIndex : TabIndex += 1
        ImageComboBoxTipiSospensione.TabIndex = TabIndex : TabIndex += 1
        ButtonAggiungi.TabIndex = TabIndex : TabIndex += 1
        ButtonAnnulla.TabIndex = TabIndex
    End Sub

    ''' <summary>
    ''' Picks the window title and two captions according to SwAggiungiChiamataDipendente_internal;
    ''' the other captions are the same in both modes.
    ''' </summary>
    Private Sub GlobalizzaControlli()
        LabelDescrizioneIdentificativoChiamataCorrente.Text = My.Resources.Ticket_corrente
        ' When the flag is set, the title and labels use the principal-call title and the
        ' dependent-call captions; the Else branch swaps these resource choices.
        If SwAggiungiChiamataDipendente_internal Then
            Me.Text = My.Resources.Aggiungi_un_ticket_principale
            LabelDescrizioneIdentificativoChiamataDaAggiungere.Text = My.Resources.Ticket_dipendente_da_aggiungere
            LabelDescrizioneSIDSospensione.Text = My.Resources.Tipo_di_sospensione_per_il_ticket_dipendente
        Else
            Me.Text = My.Resources.Aggiungi_un_ticket_dipendente
            LabelDescrizioneIdentificativoChiamataDaAggiungere.Text = My.Resources.Ticket_principale_da_aggiungere
            LabelDescrizioneSIDSospensione.Text = My.Resources.Tipo_di_sospensione_per_il_ticket_corrente
        End If
        ButtonAggiungi.Text = My.Resources.Aggiungi
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    ''' <summary>
    ''' Returns True only if the connection and both queries succeed. On failure it shows the
    ''' message once at the end, and a failed query leaves a disabled placeholder item.
    ''' </summary>
    Private Function CaricaComboBoxTipiChiamata() As Boolean
        Dim SelectSql As String = ""
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader = Nothing
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SIDTipoChiamata As Guid
        Dim CodiceIcona As Integer = 0
        Dim CodiceTipoChiamata As String = ""
        Dim DescrizioneTipoChiamata As String = ""
        '
        Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        ' If Open fails, the combo is neither cleared nor filled; the message appears at the end
        ' and the function returns False.
        Try
            Connessione.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try
        If Not SwErrore Then
            Dim ICI As ImageControls.ImageControlItem
            '
            ImageComboBoxTipiChiamata.Clear()
            ImageComboBoxTipiChiamata.Enabled = True
            '
            'PRIMO LOOP ON STATIC
            '====================
            SelectSql = "Select SIDTipoChiamata, CodiceTipoChiamata, DescrizioneTipoChiamata"
            SelectSql &= " from TipiChiamata"
            SelectSql &= " where SIDOrganizzazione = @SIDOrganizzazione"
            SelectSql &= "   and SIDTipoChiamata = @GUIDSistema"
            SwErrore = False
            ' The first query selects only the system type row, so when it exists it becomes item
            ' 0 and the default selection.
            Comando = New SqlCommand(SelectSql, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            Comando.Parameters.AddWithValue("@GUIDSistema", ModuloFunzioni.GUID_SISTEMA)
            Try
                Reader = Comando.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try
            If Not SwErrore Then
                With Reader
                    ' At most one row is read, since the filter matches a single SIDTipoChiamata.
                    If .HasRows Then
                        .Read()
                        SIDTipoChiamata = .GetGuid(0)
                        CodiceTipoChiamata = .GetString(1).Trim
                        DescrizioneTipoChiamata = .GetString(2).Trim
                        ' The icon index for each type is computed per row by the Icone helper and
                        ' then used to index ImageListDinamica.
                        CodiceIcona = Icone_internal.CodiceIconaDinamicaPerSIDTipoChiamata(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, SIDTipoChiamata)
                        ICI = New LanleRix.ImageControls.ImageControlItem
                        ICI.Image = Icone_internal.ImageListDinamica.Images(CodiceIcona)
                        ICI.Text = CodiceTipoChiamata & " - " & DescrizioneTipoChiamata
                        ' Tag holds the type Guid; ButtonAggiungi_Click reads it back as the type
                        ' of the call being added.
                        ICI.Tag = SIDTipoChiamata
                        ImageComboBoxTipiChiamata.AddItem(ICI)
                    End If
                    ' The reader is closed before the next ExecuteReader so the same open
                    ' connection can run the second command.
                    .Close()
                End With
                '
                'SECONDO LOOP ON STATIC
                '====================
                SelectSql = "Select SIDTipoChiamata, CodiceTipoChiamata, DescrizioneTipoChiamata"
                SelectSql &= " from TipiChiamata"
                SelectSql &= " where SIDOrganizzazione = @SIDOrganizzazione"
                SelectSql &= "   and SIDTipoChiamata <> @GUIDSistema"
                SelectSql &= " order by CodiceTipoChiamata, DescrizioneTipoChiamata"
                SwErrore = False
                ' The second query returns every other type, sorted by code then description, and
                ' appends them after the system row.
                Comando = New SqlCommand(SelectSql, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
                Comando.Parameters.AddWithValue("@GUIDSistema", ModuloFunzioni.GUID_SISTEMA)
                Try
                    Reader = Comando.ExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    MessaggioErrore = ex.Message
                End Try
                If Not SwErrore Then
                    With Reader
                        If .HasRows Then
                            Do While .Read()
                                SIDTipoChiamata = .GetGuid(0)
                                CodiceTipoChiamata = .GetString(1).Trim
                                DescrizioneTipoChiamata = .GetString(2).Trim
                                CodiceIcona = Icone_internal.CodiceIconaDinamicaPerSIDTipoChiamata(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, SIDTipoChiamata)
                                ICI = New LanleRix.ImageControls.ImageControlItem
                                ICI.Image = Icone_internal.ImageListDinamica.Images(CodiceIcona)
                                ICI.Text = CodiceTipoChiamata & " - " & DescrizioneTipoChiamata
                                ICI.Tag = SIDTipoChiamata
                                ImageComboBoxTipiChiamata.AddItem(ICI)
                            Loop
                        End If
                        .Close()
                    End With
                Else
                    ' On failure of the second query, the system row (if any) stays and a disabled
                    ' access-denied item with no Tag is added. Because SwErrore stays True, the
                    ' message box is also shown.
                    ICI = New LanleRix.ImageControls.ImageControlItem
                    ICI.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_CHIAMATA_VIETATO))
                    ICI.Text = My.Resources.ACCESSO_NEGATO
                    ImageComboBoxTipiChiamata.AddItem(ICI)
                    ImageComboBoxTipiChiamata.SelectedIndex = 0
                    ImageComboBoxTipiChiamata.Enabled = False
                End If
            Else
                ' If the first query fails, the second never runs; the combo holds only the
                ' disabled access-denied item.
                ICI = New LanleRix.ImageControls.ImageControlItem
                ICI.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_CHIAMATA_VIETATO))
                ICI.Text = My.Resources.ACCESSO_NEGATO
                ImageComboBoxTipiChiamata.AddItem(ICI)
                ImageComboBoxTipiChiamata.SelectedIndex = 0
                ImageComboBoxTipiChiamata.Enabled = False
            End If
            Connessione.Close()
        End If
        If Not SwErrore Then
            ' On success, item 0 is selected: the system type when it exists, otherwise the first
            ' type in code order.
            ImageComboBoxTipiChiamata.SelectedIndex = 0
        Else
            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        Return (Not SwErrore)
    End Function

    ''' <summary>
    ''' Fills the suspension combo with only the types authorized for the current problem types and
    ''' returns False on a connection or query failure. An empty result disables the combo and warns
    ''' the user.
    ''' </summary>
    Private Function CaricaComboBoxTipiSospensione() As Boolean
        Dim SwErrore As Boolean = False
        Dim SelectSql As String
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader = Nothing
        Dim SIDSospensione As Guid = ModuloFunzioni.GUID_NULLO
        Dim DescrizioneSospensione As String = ""
        Dim IntIndiceItemSelezionato As Integer = -1
        Dim NumeroItem As Integer = 0
        Dim IC As Integer
        '
        Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        ' This branch shows no message. The combo stays empty, so the count check below disables
        ' it and shows the no-authorized-types message.
        Try
            Connessione.Open()
        Catch ex As Exception
            SwErrore = True
            Dim MessaggioErrore As String
            MessaggioErrore = ex.Message
        End Try
        If Not SwErrore Then
            Dim ICI As ImageControls.ImageControlItem
            Dim SwAutorizzato As Boolean
            '
            'CARICO LA COMBO
            '==================
            SelectSql = "Select SIDSospensione, DescrizioneSospensione,"
            ' With a first problem type set, the database function decides per row whether the
            ' suspension is authorized for the three problem types.
            If SIDTipoProblema1_internal <> ModuloFunzioni.GUID_NULLO Then
                SelectSql &= "   dbo.FNTipoProblemaTipoSospensioneAutorizzato(@SIDOrganizzazione,"
                SelectSql &= "         @SIDTipoProblema1,"
                SelectSql &= "         @SIDTipoProblema2,"
                SelectSql &= "         @SIDTipoProblema3,"
                SelectSql &= "         SIDSospensione)"
            Else
                ' Without a first problem type, the third column is a constant true, so every
                ' remaining row is authorized.
                SelectSql &= "   cast(1 as bit)"
            End If
            SelectSql &= " from TipiSospensione"
            SelectSql &= " where SIDOrganizzazione = @SIDOrganizzazione"
            ' The administrative and reopening suspension kinds are never offered here.
            SelectSql &= "   and SIDSospensione <> @GUIDSospensioneAmministrativa"
            SelectSql &= "   and SIDSospensione <> @GUIDSospensionePerRiaperturaTicket"
            SelectSql &= " order by DescrizioneSospensione"

            Comando = New SqlCommand(SelectSql, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            ' All three problem parameters are added in both cases; when the SQL uses the constant
            ' column, they are simply unreferenced.
            Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1_internal)
            Comando.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2_internal)
            Comando.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3_internal)
            Comando.Parameters.AddWithValue("@GUIDSospensioneAmministrativa", ModuloFunzioni.GUID_SOSPENSIONE_AMMINISTRATIVA)
            Comando.Parameters.AddWithValue("@GUIDSospensionePerRiaperturaTicket", ModuloFunzioni.GUID_SOSPENSIONE_PER_RIAPERTURA_TICKET)
            Try
                Reader = Comando.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                Dim MessaggioErrore As String
                MessaggioErrore = ex.Message
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            If Not SwErrore Then
                With Reader
                    If .HasRows Then
                        Do While .Read()
                            ' IC walks the three columns in select order: Guid, description,
                            ' authorized flag.
                            IC = 0
                            SIDSospensione = .GetGuid(IC) : IC += 1
                            DescrizioneSospensione = .GetString(IC).Trim : IC += 1
                            SwAutorizzato = .GetBoolean(IC)
                            ' Unauthorized rows are skipped, so the combo can end up empty even
                            ' when the query returns rows.
                            If SwAutorizzato Then
                                ICI = New LanleRix.ImageControls.ImageControlItem
                                ICI.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SOSPENSIONE))
                                ICI.Text = DescrizioneSospensione
                                ICI.Tag = SIDSospensione
                                ImageComboBoxTipiSospensione.AddItem(ICI)
                                NumeroItem += 1
                            End If
                        Loop
                    End If
                    .Close()
                End With
            Else
                ' The placeholder makes the count 1, so the no-authorized message below is not
                ' shown. It gets selected, and its Tag is Nothing.
                ICI = New LanleRix.ImageControls.ImageControlItem
                ICI.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SOSPENSIONE_VIETATA)
                ICI.Text = ""
                ImageComboBoxTipiSospensione.AddItem(ICI)
                ImageComboBoxTipiSospensione.Enabled = False
            End If
            Connessione.Close()
        End If
        '
        If ImageComboBoxTipiSospensione.Items.Count = 0 Then
            ' An empty combo has no selected item, so reading the suspension in
            ' ButtonAggiungi_Click raises, shows that message and skips the save.
            ImageComboBoxTipiSospensione.Enabled = False
            MsgBox(My.Resources.Non_esistono_tipi_di_sospensione_autorizzati_per_il_tipo_di_problema_corrente, MsgBoxStyle.Critical, My.Resources.Attenzione)
        Else
            ' Falls back to the first item when no other index has been chosen.
            If IntIndiceItemSelezionato = -1 Then
                IntIndiceItemSelezionato = 0
            End If
            ImageComboBoxTipiSospensione.SelectedIndex = IntIndiceItemSelezionato
        End If

        Return (Not SwErrore)
    End Function

    ''' <summary>
    ''' Both text handlers only mark that the user has edited the call identifiers; no validation
    ''' happens here.
    ''' </summary>
    Private Sub TextBoxAnnoRiferimento_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxAnnoRiferimento.TextChanged
        SwValoriModificati_internal = True
    End Sub

    Private Sub TextBoxNumeroChiamata_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNumeroChiamata.TextChanged
        SwValoriModificati_internal = True
    End Sub

    ''' <summary>
    ''' Creates the link only after the description dialog is confirmed and a suspension Guid is
    ''' read. The form stays open on any failure, so the user can retry.
    ''' </summary>
    Private Sub ButtonAggiungi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAggiungi.Click
        Dim SIDTipoChiamataDaAggiungere As Guid
        Dim AnnoRiferimentoChiamataDaAggiungere As Short
        Dim NumeroChiamataDaAggiungere As Integer
        Dim SIDSOspensioneChiamataDipendente As Guid
        Dim SwErrore As Boolean = False
        '
        Dim FormInserimento As New LanleRix.Forms.FormInserimentoWorkinfo350
        Dim DescrizioneStringa As String = ""
        Dim SwUrgente As Boolean = False
        '
        If FormInserimento.ShowDialogConDati(DescrizioneStringa, SwUrgente, False) Then

            Try
                ' If reading the type's Tag raises, for example with no selected item, the system
                ' type Guid is used instead, and the save goes ahead.
                SIDTipoChiamataDaAggiungere = CType(ImageComboBoxTipiChiamata.SelectedItem.Tag, Guid)
            Catch ex As Exception
                SIDTipoChiamataDaAggiungere = ModuloFunzioni.GUID_SISTEMA
            End Try
            ' Val reads leading numeric characters and gives 0 for empty text: "15a" gives 15, and
            ' "" gives 0.
            AnnoRiferimentoChiamataDaAggiungere = CType(Val(TextBoxAnnoRiferimento.Text), Short)
            NumeroChiamataDaAggiungere = CType(Val(TextBoxNumeroChiamata.Text), Integer)
            ' Unlike the type, a failure to read the suspension shows the exception message and
            ' skips the save; so does the placeholder shown when the types could not be read, whose
            ' Tag is Nothing.
            Try
                SIDSOspensioneChiamataDipendente = DirectCast(ImageComboBoxTipiSospensione.SelectedItem.Tag, Guid)
            Catch ex As Exception
                SwErrore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            '
            If Not SwErrore Then
                ' With the flag set, the current call fills the first three call slots and the
                ' entered call the next three. The Else branch swaps them, while suspension,
                ' description and urgency keep their positions.
                If SwAggiungiChiamataDipendente_internal Then
                    LogiXSP_internal.EseguiProcessoAScalare_SPChiamataAggiungiChiamataDipendente_ASYNC(NomeServer_internal, _
                            NomeDatabase_internal, _
                            SIDOrganizzazione_internal, _
                            SIDTipoChiamata_internal, _
                            AnnoRiferimento_internal, _
                            NumeroChiamata_internal, _
                            SIDTipoChiamataDaAggiungere, _
                            AnnoRiferimentoChiamataDaAggiungere, _
                            NumeroChiamataDaAggiungere, _
                            SIDSOspensioneChiamataDipendente, _
                            DescrizioneStringa, _
                            SwUrgente)
                Else
                    LogiXSP_internal.EseguiProcessoAScalare_SPChiamataAggiungiChiamataDipendente_ASYNC(NomeServer_internal, _
                            NomeDatabase_internal, _
                            SIDOrganizzazione_internal, _
                            SIDTipoChiamataDaAggiungere, _
                            AnnoRiferimentoChiamataDaAggiungere, _
                            NumeroChiamataDaAggiungere, _
                            SIDTipoChiamata_internal, _
                            AnnoRiferimento_internal, _
                            NumeroChiamata_internal, _
                            SIDSOspensioneChiamataDipendente, _
                            DescrizioneStringa, _
                            SwUrgente)
                End If

                '
                If Not LogiXSP_internal.ErroreProcedura Then
                    ' Success closes the dialog; on failure the procedure's own description is
                    ' shown and the entered values remain for another attempt.
                    MsgBox(My.Resources.La_relazione_di_dipendenza_tra_ticket_è_stata_aggiunta_correttamente, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                    Me.Close()
                Else
                    MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
            End If
        End If
    End Sub
End Class
