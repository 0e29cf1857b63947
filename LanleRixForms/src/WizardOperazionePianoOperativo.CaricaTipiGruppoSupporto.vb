' Fills the wizard's two linked combo boxes of support-group types for the problem type chosen in
' the operation. It reads TipiGruppoSupporto1 and TipiGruppoSupporto2 from SQL Server and keeps a
' row only when the database function FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione returns
' true for it. CaricaDatiAutorizzatiPerTipoProblema_TipiGruppoSupporto1 loads level one, selects
' an entry, shows its notes through VisualizzaValoriTipoGruppoSupporto1, then calls
' CaricaDatiAutorizzatiPerTipoProblema_TipiGruppoSupporto2 for that entry, which does the same for
' level two and passes on to CaricaDatiAutorizzatiPerTipoProblema_GruppiSupporto. Every method
' opens and closes its own connection from NomeServer_internal and NomeDatabase_internal and
' filters on SIDOrganizzazione_internal. The problem-type SIDs are read from the
' SIDTipoProblema…OperazioneGoTo_internal fields, and the previously chosen SIDs decide which
' entry ends up selected after a reload.
Imports System.Data
Imports System.Data.SqlClient

Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports LanleRix.IconeHardware
Imports LanleRix.ImageControls

Partial Public Class WizardOperazionePianoOperativo
    Inherits System.Windows.Forms.UserControl

#Region "Valore delle proprietà € (finestre di gestione)"


#End Region

#Region "Gestione dati: Tipi gruppi di supporto 1"

    ''' <summary>
    ''' Rebuilds ImageComboTipiGruppoSupporto1 with two queries over one connection. It returns
    ''' False only when opening the connection or running either query throws; an empty or fully
    ''' unauthorized result still returns True but takes the "nothing usable" path. After loading it
    ''' either hides the data panel and warns, or selects an entry and cascades to level two, and it
    ''' calls ImpostaBottoni in both cases.
    ''' </summary>
    Public Function CaricaDatiAutorizzatiPerTipoProblema_TipiGruppoSupporto1() As Boolean

        Dim CnAdo As SqlConnection
        Dim CmdSql As SqlCommand
        Dim DrAdo As SqlDataReader = Nothing

        Dim Errore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim Campi As String = ""
        Dim Condizione As String = ""

        ' SIDTemporaneo, DescrizioneTemporanea and CampoLetto hold the current row; CampoLetto is
        ' the column ordinal and must follow the select list order: 0 is the SID, 1 the
        ' description, 2 the function result, so reordering the select means changing the reads
        ' too.
        Dim SIDTemporaneo As System.Guid
        Dim DescrizioneTemporanea As String = ""
        Dim CampoLetto As Integer

        ' IndiceElemento counts only the items actually added to the combo, so it always equals
        ' the position the next added item will take; IndiceElementoSelezionato records where the
        ' item matching SIDTipoGruppoSupporto1Selezionato_internal landed and stays 0 when nothing
        ' matches.
        Dim IndiceElemento As Integer = 0
        Dim IndiceElementoSelezionato As Integer = 0

        Dim GruppoSupportoSelezionato1 As ImageControlItem

        ' The connection string comes from SP.StringaConnessione with the control's server and
        ' database names; the connection timeout is passed to the SP constructor.
        Dim SP As New LanleRix.StoredProcedures.SP(Me.ConnectionTimeOut_internal)
        Dim ModuliComuni As New LanleRix.ModuliComuni.ModuliComuni(Me.ConnectionTimeOut_internal)

        ' Reset before loading so that a True left by an earlier call, for a different problem
        ' type, cannot mask an empty result; only adding an item sets it back to True.
        Me.SwAlmenoUnTipoGruppoSupporto1Autorizzato_internal = False

        ' Clearing first stops repeated calls from appending the same types again.
        Me.ImageComboTipiGruppoSupporto1.Items.Clear()
        Me.ImageComboTipiGruppoSupporto1.Enabled = True

        'Apro la connessione
        CnAdo = New SqlConnection(SP.StringaConnessione(Me.NomeServer_internal, Me.NomeDatabase_internal))
        ' A failed Open is not rethrown: the message is kept, every query is skipped, and the
        ' message box further down shows it.
        Try
            CnAdo.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message
        End Try

        ' Both queries share this one open connection, and CnAdo.Close runs only on this branch
        ' because after a failed Open there is nothing to close.
        If Not (Errore) Then

            '----------------
            'Tipo di problema
            '----------------

            '*** Inserisco i dati che mi interessano all'interno della griglia ***
            '--- tipi gruppi di supporto di primo livello inseriti automaticamente dal programma
            Campi = "select SIDTipoGruppoSupporto1, DescrizioneTipoGruppoSupporto1,"
            ' The function receives the organization, the three problem-type SIDs and the row's
            ' level-one SID, with the level-two and level-three slots filled by GUID_NULLO; its
            ' boolean result is read as column 2 and decides whether the row is offered.
            Campi += "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione(@SIDOrganizzazione,"
            Campi += "         @SIDTipoProblema1,"
            Campi += "         @SIDTipoProblema2,"
            Campi += "         @SIDTipoProblema3,"
            Campi += "         SIDTipoGruppoSupporto1,"
            Campi += "         '" + GUID_NULLO.ToString + "',"
            Campi += "         '" + GUID_NULLO.ToString + "')"
            Campi += "  from TipiGruppoSupporto1"
            Campi += "  where SIDOrganizzazione = @SIDOrganizzazione"
            ' This first query takes only the GUID_SISTEMA row, so that when it exists and is
            ' authorized it sits at the top of the combo, ahead of the sorted rows from the second
            ' query.
            Campi += "    and SIDTipoGruppoSupporto1 = '" + GUID_SISTEMA.ToString + "'"

            CmdSql = New SqlCommand(Campi, CnAdo)
            ' AddWithValue infers the SQL types from the Guid fields, while the GUID_NULLO and
            ' GUID_SISTEMA values are written into the statement text as quoted literals.
            CmdSql.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione_internal)
            CmdSql.Parameters.AddWithValue("@SIDTipoProblema1", Me.SIDTipoProblema1OperazioneGoTo_internal)
            CmdSql.Parameters.AddWithValue("@SIDTipoProblema2", Me.SIDTipoProblema2OperazioneGoTo_internal)
            CmdSql.Parameters.AddWithValue("@SIDTipoProblema3", Me.SIDTipoProblema3OperazioneGoTo_internal)
            Try
                ' A query failure sets Errore without a message box of its own; the method then
                ' takes the no-groups path below, which warns only if that warning has not yet
                ' appeared, and returns False.
                DrAdo = CmdSql.ExecuteReader
            Catch ex As Exception
                MessaggioErrore = ex.Message
                Errore = True
            End Try
            If Not (Errore) Then
                With DrAdo
                    If .HasRows Then

                        ' Only the first row is read, because the where clause pins the SID to
                        ' GUID_SISTEMA.
                        .Read()

                        CampoLetto = 0
                        SIDTemporaneo = .GetGuid(CampoLetto)
                        CampoLetto += 1
                        ' Example: a stored description " Rete " is shown as "Rete" followed by a
                        ' space and the Predefinito resource text in parentheses, marking the
                        ' system entry.
                        DescrizioneTemporanea = Trim(.GetString(CampoLetto)) + " (" + My.Resources.Predefinito + ")"
                        CampoLetto += 1
                        ' When the function returns False for the system row nothing is added, and
                        ' the combo then starts with the first authorized row from the second
                        ' query.
                        If (.GetBoolean(CampoLetto)) Then

                            Me.SwAlmenoUnTipoGruppoSupporto1Autorizzato_internal = True
                            ' The Tag object carries only the level-one SID, GUID_SISTEMA, which
                            ' equals SIDTemporaneo here because of the filter; the other SIDs are
                            ' GUID_NULLO and the strings are empty, and the cascade later reads
                            ' SIDTipoGruppoSupporto1 back from it.
                            Dim GruppoSupporto As New OggettoGruppoSupporto(GUID_SISTEMA, GUID_NULLO, GUID_NULLO, "", "", "", "", "", "")

                            GruppoSupportoSelezionato1 = New ImageControlItem
                            GruppoSupportoSelezionato1.Image = Me.Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                            GruppoSupportoSelezionato1.Text = DescrizioneTemporanea
                            GruppoSupportoSelezionato1.Tag = GruppoSupporto
                            Me.ImageComboTipiGruppoSupporto1.AddItem(GruppoSupportoSelezionato1)

                            ' Remembers where a previously chosen level-one type landed so that it
                            ' can be reselected after the reload.
                            If SIDTemporaneo = Me.SIDTipoGruppoSupporto1Selezionato_internal Then
                                IndiceElementoSelezionato = IndiceElemento
                            End If
                            ' Incremented only inside the authorized branch, so skipped rows leave
                            ' no gap: if the system row is skipped and the user rows are A (true),
                            ' B (false) and C (true, the stored selection), C ends up at index 1.
                            IndiceElemento += 1

                        End If

                    End If

                    ' The reader has to be closed before the second command is executed on the
                    ' same connection.
                    .Close()
                End With

                '--- tipi gruppi di supporto di primo livello inseriti manualmente dall'utente
                Campi = "select SIDTipoGruppoSupporto1, DescrizioneTipoGruppoSupporto1,"
                ' The second query uses the same function call and parameters as the first; only
                ' the where clause on the SID differs.
                Campi += "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione(@SIDOrganizzazione,"
                Campi += "         @SIDTipoProblema1,"
                Campi += "         @SIDTipoProblema2,"
                Campi += "         @SIDTipoProblema3,"
                Campi += "         SIDTipoGruppoSupporto1,"
                Campi += "         '" + GUID_NULLO.ToString + "',"
                Campi += "         '" + GUID_NULLO.ToString + "')"
                Campi += "  from TipiGruppoSupporto1"
                Campi += "  where SIDOrganizzazione = @SIDOrganizzazione"
                ' Takes every level-one type except the system one, sorted by description.
                Campi += "    and SIDTipoGruppoSupporto1 <> '" + GUID_SISTEMA.ToString + "'"
                Campi += "  order by DescrizioneTipoGruppoSupporto1"

                CmdSql = New SqlCommand(Campi, CnAdo)
                CmdSql.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione_internal)
                CmdSql.Parameters.AddWithValue("@SIDTipoProblema1", Me.SIDTipoProblema1OperazioneGoTo_internal)
                CmdSql.Parameters.AddWithValue("@SIDTipoProblema2", Me.SIDTipoProblema2OperazioneGoTo_internal)
                CmdSql.Parameters.AddWithValue("@SIDTipoProblema3", Me.SIDTipoProblema3OperazioneGoTo_internal)
                Try
                    DrAdo = CmdSql.ExecuteReader
                Catch ex As Exception
                    MessaggioErrore = ex.Message
                    Errore = True
                End Try
                If Not (Errore) Then
                    With DrAdo
                        If .HasRows Then

                            ' Unlike the first query, every row is walked here, and each
                            ' authorized one is appended after the system row.
                            Do While .Read() = True

                                CampoLetto = 0
                                SIDTemporaneo = .GetGuid(CampoLetto)
                                CampoLetto += 1
                                ' Rows from this query get no suffix; only the system row carries
                                ' the Predefinito text.
                                DescrizioneTemporanea = Trim(.GetString(CampoLetto))
                                CampoLetto += 1

                                If (.GetBoolean(CampoLetto)) Then

                                    Me.SwAlmenoUnTipoGruppoSupporto1Autorizzato_internal = True
                                    ' Here the Tag uses the row's own SID, so selecting this entry
                                    ' cascades to that type's level-two list.
                                    Dim GruppoSupporto As New OggettoGruppoSupporto(SIDTemporaneo, GUID_NULLO, GUID_NULLO, "", "", "", "", "", "")

                                    GruppoSupportoSelezionato1 = New ImageControlItem
                                    GruppoSupportoSelezionato1.Image = Me.Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                                    GruppoSupportoSelezionato1.Text = DescrizioneTemporanea
                                    GruppoSupportoSelezionato1.Tag = GruppoSupporto
                                    Me.ImageComboTipiGruppoSupporto1.AddItem(GruppoSupportoSelezionato1)

                                    If SIDTemporaneo = Me.SIDTipoGruppoSupporto1Selezionato_internal Then
                                        IndiceElementoSelezionato = IndiceElemento
                                    End If
                                    IndiceElemento += 1

                                End If

                            Loop

                        End If

                        .Close()
                    End With

                End If
            End If

            'Chiudo la connessione al database
            CnAdo.Close()

        Else
            ' Only a failed Open reaches this message box; a failed query shows just the no-groups
            ' warning below, and only if it has not appeared before.
            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        'Se non posso visulizzare gruppi di supporto allora lo segnalo nel riquadro corrispondente
        If Errore Or Not (Me.SwAlmenoUnTipoGruppoSupporto1Autorizzato_internal) Then

            'Avviso l'utente una sola volta che non ci sono gruppi di supporto utilizzabili
            If Not (Me.SwAvvisoNessunGruppoSupportoUtilizzabileGiàVisualizzato_internal) Then

                ' The flag is set before the box is shown, so the warning appears at most once
                ' while the flag stays True; this method only ever sets it and never clears it.
                Me.SwAvvisoNessunGruppoSupportoUtilizzabileGiàVisualizzato_internal = True
                MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_gruppi_di_supporto_utilizzabili, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End If

            'Nascondo i contenitori dei dati
            If (Me.RadioButtonSceltaGruppoSupportoSpecificaUnGruppoSupporto.Checked) Then

                ' With the specific-group radio button checked, the "not available" panel takes
                ' the place of the data panel; otherwise both panels are hidden.
                Me.PanelContenitoreGruppoSupportoSpecifico.Visible = False
                Me.PanelContenitoreGruppoSupportoSpecificoNonDisponibile.Visible = True

            Else

                Me.PanelContenitoreGruppoSupportoSpecifico.Visible = False
                Me.PanelContenitoreGruppoSupportoSpecificoNonDisponibile.Visible = False

            End If

            ' Button state is recomputed after the panels change, on both branches.
            Me.ImpostaBottoni()

        Else

            'Visualizzo i contenitori dei dati
            If (Me.RadioButtonSceltaGruppoSupportoSpecificaUnGruppoSupporto.Checked) Then

                ' Counterpart of the hidden branch: the data panel is shown only when the
                ' specific-group option is checked, and both panels stay hidden otherwise.
                Me.PanelContenitoreGruppoSupportoSpecifico.Visible = True
                Me.PanelContenitoreGruppoSupportoSpecificoNonDisponibile.Visible = False

            Else

                Me.PanelContenitoreGruppoSupportoSpecifico.Visible = False
                Me.PanelContenitoreGruppoSupportoSpecificoNonDisponibile.Visible = False

            End If

            'Seleziono l'elemento in selezionato
            If (IndiceElementoSelezionato > -1) Then
                ' IndiceElementoSelezionato starts at 0, so a stored SID that is not in the
                ' reloaded list falls back to the first item, which is the system row whenever it
                ' was authorized.
                Me.ImageComboTipiGruppoSupporto1.SelectedIndex = IndiceElementoSelezionato
            Else
                Me.ImageComboTipiGruppoSupporto1.SelectedIndex = 0
            End If

            'Carico i tipi di gruppi di supporto di secondo livello ad esso associati
            Dim GruppoSupportoSelezionato As OggettoGruppoSupporto = Me.ImageComboTipiGruppoSupporto1.SelectedItem.Tag
            ' SelectedItem is set here, since this branch runs only when at least one item was
            ' added in this call; the SID is taken from the Tag object rather than from the text.
            ' The notes are shown first, then level two is reloaded and filtered by this level-one
            ' SID.
            Me.VisualizzaValoriTipoGruppoSupporto1(GruppoSupportoSelezionato.SIDTipoGruppoSupporto1)
            Me.CaricaDatiAutorizzatiPerTipoProblema_TipiGruppoSupporto2(GruppoSupportoSelezionato.SIDTipoGruppoSupporto1)
            Me.ImpostaBottoni()

        End If
        ' True means no connection or query error, even when no row was authorized.
        Return Not (Errore)

    End Function

    ''' <summary>
    ''' Shows the notes of one level-one type in TextBoxNoteTipoGruppoSupporto1. The box is cleared
    ''' first, so a failed Open, a failed query or a SID with no row leaves it empty, and this
    ''' method shows no message in any of these cases.
    ''' </summary>
    Public Sub VisualizzaValoriTipoGruppoSupporto1(ByVal SIDTipoGruppoSupporto1 As System.Guid)

        Dim CnAdo As SqlConnection
        Dim CmdSql As SqlCommand
        Dim DrAdo As SqlDataReader = Nothing

        Dim Errore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim Campi As String = ""
        Dim Condizione As String = ""
        Dim CampoLetto As Integer
        Dim NoteTemporanee As String = ""

        Dim SP As New LanleRix.StoredProcedures.SP(Me.ConnectionTimeOut_internal)

        'Pulisco tutti i campi che contengono i dati descrittivi
        Me.TextBoxNoteTipoGruppoSupporto1.Text = ""

        'Apro la connessione
        CnAdo = New SqlConnection(SP.StringaConnessione(Me.NomeServer_internal, Me.NomeDatabase_internal))
        Try
            CnAdo.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message
        End Try
        If Not (Errore) Then

            Campi = "select NoteTipoGruppoSupporto1"
            Campi += "  from TipiGruppoSupporto1"
            Campi += "  where SIDOrganizzazione = @SIDOrganizzazione"
            Campi += "    and SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"

            CmdSql = New SqlCommand(Campi, CnAdo)
            CmdSql.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione_internal)
            ' The SID comes from the caller, which passes the item just selected in the combo, not
            ' the stored selection.
            CmdSql.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1)
            Try
                DrAdo = CmdSql.ExecuteReader
            Catch ex As Exception
                MessaggioErrore = ex.Message
                Errore = True
            End Try

            If Not (Errore) Then

                With DrAdo
                    If .HasRows Then

                        ' Each row overwrites NoteTemporanee, so when several rows match, the note
                        ' of the last one read is shown.
                        Do While .Read() = True

                            CampoLetto = 0
                            ' Column 0 is the only column selected; the note is trimmed before
                            ' display.
                            NoteTemporanee = Trim(.GetString(CampoLetto))

                        Loop

                        ' Written only when at least one row came back; otherwise the box keeps
                        ' the empty text set at the start.
                        Me.TextBoxNoteTipoGruppoSupporto1.Text = NoteTemporanee

                    End If

                    .Close()
                End With

            End If

            'Chiudo la connessione al database
            CnAdo.Close()

        End If

    End Sub

    ''' <summary>
    ''' Level-two counterpart of the level-one loader. It fills ImageComboTipiGruppoSupporto2 with
    ''' the authorized level-two types under the given level-one SID, system row first, and tracks
    ''' success in the local AlmenoUnElemento instead of a field. On success it selects an entry and
    ''' cascades to VisualizzaValoriTipoGruppoSupporto2 and
    ''' CaricaDatiAutorizzatiPerTipoProblema_GruppiSupporto; it returns False only on a connection
    ''' or query error.
    ''' </summary>
    Public Function CaricaDatiAutorizzatiPerTipoProblema_TipiGruppoSupporto2(ByVal SIDTipoGruppoSupporto1 As System.Guid) As Boolean

        Dim CnAdo As SqlClient.SqlConnection
        Dim CmdSql As SqlClient.SqlCommand
        Dim DrAdo As SqlClient.SqlDataReader = Nothing

        Dim Errore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim Campi As String = ""
        Dim Condizione As String = ""
        Dim AlmenoUnElemento As Boolean = False
        Dim SIDTemporaneo As Guid = GUID_NULLO
        Dim DescrizioneTemporanea As String = ""

        Dim CampoLetto As Integer
        Dim IndiceElemento As Integer = 0
        ' Index bookkeeping works as in the level-one loader, matched against
        ' SIDTipoGruppoSupporto2Selezionato_internal.
        Dim IndiceElementoSelezionato As Integer = 0
        Dim GruppoSupportoSelezionato1 As ImageControlItem

        Dim SP As New LanleRix.StoredProcedures.SP(Me.ConnectionTimeOut_internal)
        Dim ModuliComuni As New LanleRix.ModuliComuni.ModuliComuni(Me.ConnectionTimeOut_internal)

        ' Re-enabling is needed because the empty or error branch at the end of an earlier call
        ' disables this combo.
        Me.ImageComboTipiGruppoSupporto2.Items.Clear()
        Me.ImageComboTipiGruppoSupporto2.Enabled = True

        'Apro la connessione
        CnAdo = New SqlClient.SqlConnection(SP.StringaConnessione(Me.NomeServer_internal, Me.NomeDatabase_internal))
        Try
            CnAdo.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message
        End Try

        If Not (Errore) Then

            '*** Inserisco i dati che mi interessano all'interno della griglia ***
            'Tipi gruppo di supporto di secondo livello fissi del sistema  
            Campi = "select SIDTipoGruppoSupporto2, DescrizioneTipoGruppoSupporto2,"
            ' The same function as at level one, but the row's level-two SID now fills the second
            ' slot and only the third stays GUID_NULLO.
            Campi += "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione(@SIDOrganizzazione,"
            Campi += "         @SIDTipoProblema1,"
            Campi += "         @SIDTipoProblema2,"
            Campi += "         @SIDTipoProblema3,"
            Campi += "         SIDTipoGruppoSupporto1,"
            Campi += "         SIDTipoGruppoSupporto2,"
            Campi += "         '" + GUID_NULLO.ToString + "')"
            Campi += "  from TipiGruppoSupporto2"
            Campi += "  where SIDOrganizzazione = @SIDOrganizzazione"
            ' Rows are limited to the organization and to the level-one type passed in, and this
            ' first query also pins the level-two SID to GUID_SISTEMA.
            Campi += "    and SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
            Campi += "    and SIDTipoGruppoSupporto2 = '" + GUID_SISTEMA.ToString + "'"

            CmdSql = New SqlClient.SqlCommand(Campi, CnAdo)
            CmdSql.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione_internal)
            CmdSql.Parameters.AddWithValue("@SIDTipoProblema1", Me.SIDTipoProblema1OperazioneGoTo_internal)
            CmdSql.Parameters.AddWithValue("@SIDTipoProblema2", Me.SIDTipoProblema2OperazioneGoTo_internal)
            CmdSql.Parameters.AddWithValue("@SIDTipoProblema3", Me.SIDTipoProblema3OperazioneGoTo_internal)
            ' The level-one SID is the method argument, so the list follows whatever entry the
            ' caller picked.
            CmdSql.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1)
            Try
                DrAdo = CmdSql.ExecuteReader
            Catch ex As Exception
                MessaggioErrore = ex.Message
                Errore = True
            End Try
            If Not (Errore) Then
                With DrAdo
                    If .HasRows Then

                        ' Only the first row is read, since the level-two SID is pinned to a
                        ' single value.
                        .Read()

                        CampoLetto = 0
                        SIDTemporaneo = .GetGuid(CampoLetto)
                        CampoLetto += 1
                        DescrizioneTemporanea = Trim(.GetString(CampoLetto)) + " (" + My.Resources.Predefinito + ")"
                        CampoLetto += 1
                        If (.GetBoolean(CampoLetto)) Then

                            AlmenoUnElemento = True
                            ' The Tag keeps both the caller's level-one SID and this row's
                            ' level-two SID, which the cascade below passes on together.
                            Dim GruppoSupporto As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1, SIDTemporaneo, GUID_NULLO, "", "", "", "", "", "")

                            GruppoSupportoSelezionato1 = New ImageControlItem
                            GruppoSupportoSelezionato1.Image = Me.Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                            GruppoSupportoSelezionato1.Text = DescrizioneTemporanea
                            GruppoSupportoSelezionato1.Tag = GruppoSupporto
                            Me.ImageComboTipiGruppoSupporto2.AddItem(GruppoSupportoSelezionato1)

                            If SIDTemporaneo = Me.SIDTipoGruppoSupporto2Selezionato_internal Then
                                IndiceElementoSelezionato = IndiceElemento
                            End If
                            IndiceElemento += 1

                        End If

                    End If

                    ' Closed before the second command is executed on the same connection.
                    .Close()
                End With

                '-------------------------------------------------------------------------------------------
                'Tipi gruppo di supporto di secondo livello inseriti manualmente dall'utente per questo tipo di problema
                '-------------------------------------------------------------------------------------------
                Campi = "select SIDTipoGruppoSupporto2, DescrizioneTipoGruppoSupporto2,"
                Campi += "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione(@SIDOrganizzazione,"
                Campi += "         @SIDTipoProblema1,"
                Campi += "         @SIDTipoProblema2,"
                Campi += "         @SIDTipoProblema3,"
                Campi += "         SIDTipoGruppoSupporto1,"
                Campi += "         SIDTipoGruppoSupporto2,"
                Campi += "         '" + GUID_NULLO.ToString + "')"
                Campi += "  from TipiGruppoSupporto2"
                Campi += "  where SIDOrganizzazione = @SIDOrganizzazione"
                Campi += "    and SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
                ' Excludes the system row handled by the first query and sorts the rest by
                ' description.
                Campi += "    and SIDTipoGruppoSupporto2 <> '" + GUID_SISTEMA.ToString + "'"
                Campi += "  order by DescrizioneTipoGruppoSupporto2"

                CmdSql = New SqlClient.SqlCommand(Campi, CnAdo)
                CmdSql.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione_internal)
                CmdSql.Parameters.AddWithValue("@SIDTipoProblema1", Me.SIDTipoProblema1OperazioneGoTo_internal)
                CmdSql.Parameters.AddWithValue("@SIDTipoProblema2", Me.SIDTipoProblema2OperazioneGoTo_internal)
                CmdSql.Parameters.AddWithValue("@SIDTipoProblema3", Me.SIDTipoProblema3OperazioneGoTo_internal)
                CmdSql.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1)
                Try
                    DrAdo = CmdSql.ExecuteReader
                Catch ex As Exception
                    MessaggioErrore = ex.Message
                    Errore = True
                End Try
                If Not (Errore) Then
                    With DrAdo

                        If .HasRows Then

                            Do While .Read() = True

                                CampoLetto = 0
                                SIDTemporaneo = .GetGuid(CampoLetto)
                                CampoLetto += 1
                                DescrizioneTemporanea = Trim(.GetString(CampoLetto))
                                CampoLetto += 1
                                ' The column-2 flag held in AvvisoAggiornamento decides, as at
                                ' level one, whether the row is added.
                                Dim AvvisoAggiornamento As Boolean = .GetBoolean(CampoLetto)

                                If SIDTemporaneo = GUID_SISTEMA Then
                                    DescrizioneTemporanea = DescrizioneTemporanea + " (" + My.Resources.Predefinito + ")"
                                End If

                                If (AvvisoAggiornamento) Then

                                    AlmenoUnElemento = True
                                    Dim GruppoSupporto As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1, SIDTemporaneo, GUID_NULLO, "", "", "", "", "", "")

                                    GruppoSupportoSelezionato1 = New ImageControlItem
                                    GruppoSupportoSelezionato1.Image = Me.Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                    GruppoSupportoSelezionato1.Text = DescrizioneTemporanea
                                    GruppoSupportoSelezionato1.Tag = GruppoSupporto
                                    ' The item is added only when the flag is True, so
                                    ' AlmenoUnElemento and IndiceElemento move in step with the
                                    ' combo's contents.
                                    Me.ImageComboTipiGruppoSupporto2.AddItem(GruppoSupportoSelezionato1)

                                    If SIDTemporaneo = Me.SIDTipoGruppoSupporto2Selezionato_internal Then
                                        IndiceElementoSelezionato = IndiceElemento
                                    End If
                                    IndiceElemento += 1

                                End If

                            Loop

                        End If

                        .Close()
                    End With

                End If
            End If

            'Chiudo la connessione al database
            CnAdo.Close()

        Else
            ' Only a failed Open shows this message; a query failure goes straight to the
            ' disabled-combo branch below without a message.
            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        If Errore Or Not (AlmenoUnElemento) Then

            ' A failure or an empty list disables this combo and ImageComboGruppiSupporto and
            ' clears both note boxes, so nothing from an earlier level-two selection stays
            ' visible.
            Me.ImageComboTipiGruppoSupporto2.Enabled = False
            Me.ImageComboGruppiSupporto.Enabled = False

            Me.TextBoxNoteTipoGruppoSupporto2.Text = ""
            Me.TextBoxNoteGruppoSupporto.Text = ""

            Me.ImpostaBottoni()

        Else

            'Seleziono l'elemento in selezionato
            If (IndiceElementoSelezionato > -1) Then
                ' As at level one, a stored level-two SID missing from the new list falls back to
                ' index 0.
                Me.ImageComboTipiGruppoSupporto2.SelectedIndex = IndiceElementoSelezionato
            Else
                Me.ImageComboTipiGruppoSupporto2.SelectedIndex = 0
            End If

            'Carico i tipi di gruppi di supporto ad essi associati
            Dim GruppoSupportoSelezionato As OggettoGruppoSupporto = Me.ImageComboTipiGruppoSupporto2.SelectedItem.Tag
            ' The notes are shown first, then the dependent groups are loaded for the chosen pair;
            ' both SIDs come from the selected item's Tag.
            Me.VisualizzaValoriTipoGruppoSupporto2(GruppoSupportoSelezionato.SIDTipoGruppoSupporto1, GruppoSupportoSelezionato.SIDTipoGruppoSupporto2)
            Me.CaricaDatiAutorizzatiPerTipoProblema_GruppiSupporto(GruppoSupportoSelezionato.SIDTipoGruppoSupporto1, GruppoSupportoSelezionato.SIDTipoGruppoSupporto2)
            Me.ImpostaBottoni()

        End If

        ' True means no connection or query error, even when no level-two row was authorized.
        Return Not (Errore)

    End Function

    ''' <summary>
    ''' Variant of the level-two loader that reads every level-two row in one query sorted by
    ''' description and marks the GUID_SISTEMA row inline with the Predefinito suffix, so the system
    ''' row is placed by its description rather than first. It always selects index 0 instead of
    ''' looking for SIDTipoGruppoSupporto2Selezionato_internal; its disabling, cascade and return
    ''' value follow CaricaDatiAutorizzatiPerTipoProblema_TipiGruppoSupporto2.
    ''' </summary>
    Public Function OLD_CaricaDatiAutorizzatiPerTipoProblema_TipiGruppoSupporto2(ByVal SIDTipoGruppoSupporto1 As System.Guid) As Boolean

        Dim CnAdo As SqlClient.SqlConnection
        Dim CmdSql As SqlClient.SqlCommand
        Dim DrAdo As SqlClient.SqlDataReader = Nothing

        Dim Errore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim Campi As String = ""
        Dim Condizione As String = ""
        Dim AlmenoUnElemento As Boolean = False
        Dim SIDTemporaneo As Guid = GUID_NULLO
        Dim DescrizioneTemporanea As String = ""

        Dim CampoLetto As Integer
        Dim GruppoSupportoSelezionato1 As ImageControlItem

        Dim SP As New LanleRix.StoredProcedures.SP(Me.ConnectionTimeOut_internal)
        Dim ModuliComuni As New LanleRix.ModuliComuni.ModuliComuni(Me.ConnectionTimeOut_internal)

        Me.ImageComboTipiGruppoSupporto2.Items.Clear()
        Me.ImageComboTipiGruppoSupporto2.Enabled = True

        'Apro la connessione
        CnAdo = New SqlClient.SqlConnection(SP.StringaConnessione(Me.NomeServer_internal, Me.NomeDatabase_internal))
        Try
            CnAdo.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message
        End Try

        If Not (Errore) Then


            If Not (Errore) Then

                'Tipi gruppo supporto di secondo livello
                Campi = "select SIDTipoGruppoSupporto2, DescrizioneTipoGruppoSupporto2,"
                Campi += "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione(@SIDOrganizzazione,"
                Campi += "         @SIDTipoProblema1,"
                Campi += "         @SIDTipoProblema2,"
                Campi += "         @SIDTipoProblema3,"
                Campi += "         SIDTipoGruppoSupporto1,"
                Campi += "         SIDTipoGruppoSupporto2,"
                Campi += "         '" + GUID_NULLO.ToString + "')"
                Campi += "  from TipiGruppoSupporto2"
                Campi += "  where SIDOrganizzazione = @SIDOrganizzazione"
                Campi += "    and SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
                ' No filter on GUID_SISTEMA here, so the system row appears in description order
                ' among the others.
                Campi += "  order by DescrizioneTipoGruppoSupporto2"

                CmdSql = New SqlClient.SqlCommand(Campi, CnAdo)
                CmdSql.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione_internal)
                CmdSql.Parameters.AddWithValue("@SIDTipoProblema1", Me.SIDTipoProblema1OperazioneGoTo_internal)
                CmdSql.Parameters.AddWithValue("@SIDTipoProblema2", Me.SIDTipoProblema2OperazioneGoTo_internal)
                CmdSql.Parameters.AddWithValue("@SIDTipoProblema3", Me.SIDTipoProblema3OperazioneGoTo_internal)
                CmdSql.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1)
                Try
                    DrAdo = CmdSql.ExecuteReader
                Catch ex As Exception
                    MessaggioErrore = ex.Message
                    Errore = True
                End Try
                If Not (Errore) Then

                    With DrAdo

                        If .HasRows Then

                            Do While .Read() = True

                                CampoLetto = 0
                                SIDTemporaneo = .GetGuid(CampoLetto)
                                CampoLetto += 1
                                DescrizioneTemporanea = Trim(.GetString(CampoLetto))
                                CampoLetto += 1
                                ' Column 2 holds the function result; as in the other loaders,
                                ' rows with False are skipped.
                                Dim AvvisoAggiornamento As Boolean = .GetBoolean(CampoLetto)

                                ' The system row is recognised by its SID here because this single
                                ' query returns it together with the others.
                                If SIDTemporaneo = GUID_SISTEMA Then
                                    DescrizioneTemporanea = DescrizioneTemporanea + " (" + My.Resources.Predefinito + ")"
                                End If

                                If (AvvisoAggiornamento) Then

                                    AlmenoUnElemento = True
                                    ' The Tag pairs the caller's level-one SID with this row's
                                    ' level-two SID, as in the other level-two loader.
                                    Dim GruppoSupporto As New OggettoGruppoSupporto(SIDTipoGruppoSupporto1, SIDTemporaneo, GUID_NULLO, "", "", "", "", "", "")

                                    GruppoSupportoSelezionato1 = New ImageControlItem
                                    GruppoSupportoSelezionato1.Image = Me.Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                    GruppoSupportoSelezionato1.Text = DescrizioneTemporanea
                                    GruppoSupportoSelezionato1.Tag = GruppoSupporto
                                    Me.ImageComboTipiGruppoSupporto2.AddItem(GruppoSupportoSelezionato1)

                                End If

                            Loop

                        End If

                        .Close()
                    End With

                End If
            End If

            'Chiudo la connessione al database
            CnAdo.Close()

        Else
            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        If Errore Or Not (AlmenoUnElemento) Then

            ' A failure or an empty list disables both dependent combos and clears both note
            ' boxes, as in the other level-two loader.
            Me.ImageComboTipiGruppoSupporto2.Enabled = False
            Me.ImageComboGruppiSupporto.Enabled = False

            Me.TextBoxNoteTipoGruppoSupporto2.Text = ""
            Me.TextBoxNoteGruppoSupporto.Text = ""

            Me.ImpostaBottoni()

        Else

            'Seleziono il primo elemento della combo
            Me.ImageComboTipiGruppoSupporto2.SelectedIndex = 0

            'Carico i tipi di gruppi di supporto ad essi associati
            Dim GruppoSupportoSelezionato As OggettoGruppoSupporto = Me.ImageComboTipiGruppoSupporto2.SelectedItem.Tag
            ' SelectedIndex is set to 0 just above, so the first authorized row in description
            ' order drives the notes and the group cascade.
            Me.VisualizzaValoriTipoGruppoSupporto2(GruppoSupportoSelezionato.SIDTipoGruppoSupporto1, GruppoSupportoSelezionato.SIDTipoGruppoSupporto2)
            Me.CaricaDatiAutorizzatiPerTipoProblema_GruppiSupporto(GruppoSupportoSelezionato.SIDTipoGruppoSupporto1, GruppoSupportoSelezionato.SIDTipoGruppoSupporto2)
            Me.ImpostaBottoni()

        End If

        Return Not (Errore)

    End Function

    ''' <summary>
    ''' Shows the notes of one level-two type in TextBoxNoteTipoGruppoSupporto2, using the same
    ''' pattern as VisualizzaValoriTipoGruppoSupporto1 but keyed on organization, level-one and
    ''' level-two SIDs together. The box is cleared first, so any failure or a missing row leaves it
    ''' empty without a message.
    ''' </summary>
    Public Sub VisualizzaValoriTipoGruppoSupporto2(ByVal SIDTipoGruppoSupporto1 As System.Guid, ByVal SIDTipoGruppoSupporto2 As System.Guid)
        Dim CnAdo As SqlClient.SqlConnection
        Dim CmdSql As SqlClient.SqlCommand
        Dim DrAdo As SqlClient.SqlDataReader = Nothing

        Dim Errore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim Campi As String = ""
        Dim Condizione As String = ""
        Dim CampoLetto As Integer
        Dim NoteTemporanee As String = ""

        Dim SP As New LanleRix.StoredProcedures.SP(Me.ConnectionTimeOut_internal)

        'Pulisco tutti i campi che contengono i dati descrittivi
        Me.TextBoxNoteTipoGruppoSupporto2.Text = ""

        'Apro la connessione
        CnAdo = New SqlClient.SqlConnection(SP.StringaConnessione(Me.NomeServer_internal, Me.NomeDatabase_internal))
        Try
            CnAdo.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message
        End Try
        If Not (Errore) Then

            Campi = "select NoteTipoGruppoSupporto2"
            Campi += "  from TipiGruppoSupporto2"
            Campi += "  where SIDOrganizzazione = @SIDOrganizzazione"
            Campi += "    and SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
            ' Both SIDs are required in the filter; the level-two SID is looked up only under the
            ' given level-one type.
            Campi += "    and SIDTipoGruppoSupporto2 = @SIDTipoGruppoSupporto2"

            CmdSql = New SqlClient.SqlCommand(Campi, CnAdo)
            CmdSql.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione_internal)
            CmdSql.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1)
            CmdSql.Parameters.AddWithValue("@SIDTipoGruppoSupporto2", SIDTipoGruppoSupporto2)
            Try
                DrAdo = CmdSql.ExecuteReader
            Catch ex As Exception
                MessaggioErrore = ex.Message
                Errore = True
            End Try

            If Not (Errore) Then

                With DrAdo
                    If .HasRows Then

                        ' Each row overwrites NoteTemporanee, so with several matches the last row
                        ' read is shown.
                        Do While .Read() = True

                            CampoLetto = 0
                            NoteTemporanee = Trim(.GetString(CampoLetto))

                        Loop

                        ' Written only when at least one row came back; otherwise the box keeps
                        ' the empty text set at the start.
                        Me.TextBoxNoteTipoGruppoSupporto2.Text = NoteTemporanee

                    End If

                    .Close()
                End With

            End If

            'Chiudo la connessione al database
            CnAdo.Close()

        End If

    End Sub

#End Region

End Class
