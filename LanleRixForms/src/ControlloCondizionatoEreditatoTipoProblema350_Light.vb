' Shows a three-level cascade of problem-type picklists, each filled from SQL Server and filtered
' by the level above it. A host calls CaricaDati or CaricaDatiConTipoChiamata to store settings
' and initial selections, then Renderizza to query the database. Level 1 loads first and, when it
' ends up with a selection, drives the load of level 2, which in turn drives level 3. A user pick
' reloads only the levels beneath it. A loading flag shared with the base class stops the
' selection changes made during a reload from re-triggering those handlers, and the Selezionato
' properties read each level's choice back from the selected item's tag.
Imports LanleRix.StoredProcedures
Imports System.Data.SqlClient
Imports LanleRix.ImageControls

''' <summary>
''' Takes connection details, organization and call-type identifiers, configuration mode and the
''' loading, modified and never-rendered flags from ControlloCondizionatoBase. Overrides
''' ControllaValorizzazioneControllo and ControllaVisualizzazioneControllo, which the loaders call
''' after every fill to settle values and enabled states.
''' </summary>
Public Class ControlloCondizionatoEreditatoTipoProblema350_Light
    Inherits ControlloCondizionatoBase

    ''' <summary>
    ''' Level-1 SID requested by a CaricaDati method. SIDTipoProblema1Selezionato returns it, and it
    ''' serves as the selection target only until the first Renderizza; after that the combo's own
    ''' selection takes over.
    ''' </summary>
    Private SIDTipoProblema1SelezionatoIniziale_internal As Guid = GUID_NULLO
    ''' <summary>
    ''' Level-2 counterpart of the stored initial selection. SIDTipoProblema2Selezionato returns it
    ''' while the control has never been rendered.
    ''' </summary>
    Private SIDTipoProblema2SelezionatoIniziale_internal As Guid = GUID_NULLO
    ''' <summary>
    ''' Level-3 counterpart of the stored initial selection. SIDTipoProblema3Selezionato returns it
    ''' while the control has never been rendered.
    ''' </summary>
    Private SIDTipoProblema3SelezionatoIniziale_internal As Guid = GUID_NULLO

#Region "   Metodi di caricamento iniziale"

    ''' <summary>
    ''' Prepares the control without a call type. It stores the organization, the initial selections
    ''' and the empty-combo setting, and leaves the combos empty; no query runs until Renderizza.
    ''' SIDTipoChiamata and the show-unauthorized flags are not assigned here, so they keep the
    ''' values the base already holds. While SIDTipoChiamata is GUID_NULLO, the loaders treat every
    ''' row as authorized.
    ''' </summary>
    Public Sub CaricaDati(ByVal TipoConfigurazioneControllo As TipoConfigurazioneControllo,
                          ByVal SwMostraMessaggiErrore As Boolean,
                          ByVal SwConsentiComboBoxVuoti As Boolean,
                          ByVal NomeServer As String,
                          ByVal NomeDatabase As String,
                          ByVal ConnectionTimeOut As Short,
                          ByVal SIDOrganizzazione As Guid,
                          ByVal SIDTipoProblema1Selezionato As Guid,
                          ByVal SIDTipoProblema2Selezionato As Guid,
                          ByVal SIDTipoProblema3Selezionato As Guid)

        ' Inizializzo il controllo.

        InizializzaControllo(TipoConfigurazioneControllo, SwMostraMessaggiErrore, NomeServer, NomeDatabase, ConnectionTimeOut)

        ' Marks the control as never rendered. Until Renderizza clears this, the Selezionato
        ' properties return the stored initial SIDs instead of reading the still-empty combos, and
        ' the next Renderizza loads with those SIDs as targets.
        SwControlloMaiRenderizzato_inherited = True

        SIDOrganizzazione_inherited = SIDOrganizzazione
        SIDTipoProblema1SelezionatoIniziale_internal = SIDTipoProblema1Selezionato
        SIDTipoProblema2SelezionatoIniziale_internal = SIDTipoProblema2Selezionato
        SIDTipoProblema3SelezionatoIniziale_internal = SIDTipoProblema3Selezionato

        SwConsentiComboBoxVuoti_inherited = SwConsentiComboBoxVuoti

        ' Empties all three combos under the loading flag, so any selection change caused by
        ' clearing is ignored by the handlers. Stale items from an earlier configuration cannot
        ' survive into the next Renderizza.
        ResettaImageComboBox()

    End Sub

    ''' <summary>
    ''' Same preparation as CaricaDati, plus a call type. A call type other than GUID_NULLO makes
    ''' every query ask dbo.FNTipoChiamataTipoProblemaAutorizzato whether each row is authorized.
    ''' The two extra flags decide whether rows that fail that check are still listed.
    ''' </summary>
    Public Sub CaricaDatiConTipoChiamata(ByVal TipoconfigurazioneControllo As TipoConfigurazioneControllo,
                                         ByVal SwMostraMessaggiErrore As Boolean,
                                         ByVal SwMostraElementiNonAutorizzati As Boolean,
                                         ByVal SwMostraSoloElementiNonAutorizzatiNecessari As Boolean,
                                         ByVal SwConsentiComboBoxVuoti As Boolean,
                                         ByVal NomeServer As String,
                                         ByVal NomeDatabase As String,
                                         ByVal ConnectionTimeOut As Short,
                                         ByVal SIDOrganizzazione As Guid,
                                         ByVal SIDTipoChiamata As Guid,
                                         ByVal SIDTipoProblema1SelezionatoIniziale As Guid,
                                         ByVal SIDTipoProblema2SelezionatoIniziale As Guid,
                                         ByVal SIDTipoProblema3SelezionatoIniziale As Guid)

        ' Inizializzo il controllo

        InizializzaControllo(TipoconfigurazioneControllo, SwMostraMessaggiErrore, NomeServer, NomeDatabase, ConnectionTimeOut)

        SwControlloMaiRenderizzato_inherited = True

        SIDOrganizzazione_inherited = SIDOrganizzazione
        SIDTipoChiamata_inherited = SIDTipoChiamata
        SIDTipoProblema1SelezionatoIniziale_internal = SIDTipoProblema1SelezionatoIniziale
        SIDTipoProblema2SelezionatoIniziale_internal = SIDTipoProblema2SelezionatoIniziale
        SIDTipoProblema3SelezionatoIniziale_internal = SIDTipoProblema3SelezionatoIniziale
        SwMostraElementiNonAutorizzati_inherited = SwMostraElementiNonAutorizzati
        ' Showing only the needed unauthorized items means something only when unauthorized items
        ' are shown at all, so the second flag is forced False otherwise. The loaders' visibility
        ' conditions test both flags together.
        If SwMostraElementiNonAutorizzati_inherited = True Then
            SwMostraSoloElementiNonAutorizzatiNecessari_inherited = SwMostraSoloElementiNonAutorizzatiNecessari
        Else
            SwMostraSoloElementiNonAutorizzatiNecessari_inherited = False
        End If

        SwConsentiComboBoxVuoti_inherited = SwConsentiComboBoxVuoti

        ResettaImageComboBox()

    End Sub

#End Region

#Region "   Eventi controlli"

    ''' <summary>
    ''' Fixes the keyboard order so Tab moves from level 1 to level 2 to level 3 (tab indexes 0, 1
    ''' and 2). GlobalizzaControlli is called first.
    ''' </summary>
    Private Sub ControlloCondizionatoTipoProblema350_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim Tabindex As Integer = 0

        GlobalizzaControlli()

        Tabindex = 0
        ImageComboBoxTipiProblema1.TabIndex = Tabindex
        Tabindex += 1
        ImageComboBoxTipiProblema2.TabIndex = Tabindex
        Tabindex += 1
        ImageComboBoxTipiProblema3.TabIndex = Tabindex

    End Sub

    Private Sub ImageComboTipiProblema1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxTipiProblema1.Load

    End Sub

    ''' <summary>
    ''' A user pick on level 1 reloads level 2 for the new parent, and CaricaControlli_Livello2 then
    ''' reloads level 3. GUID_NULLO is passed as the level-2 target, so no row matches and the
    ''' selection index keeps its starting value 0. The first level-2 item, the system row when it
    ''' exists, becomes selected.
    ''' </summary>
    Private Sub ImageComboTipiProblema1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxTipiProblema1.SelectedIndexChanged

        ' The loaders assign SelectedIndex while this flag is True. Skipping the work then stops a
        ' reload from recursively starting another reload, and stops it from marking the control
        ' as modified by the user.
        If SwControlloInCaricamento_inherited = False Then

            ' Set only on user-driven changes, never during programmatic loads, because of the
            ' guard above.
            SwControlloModificatoMaNonSalvato_inherited = True

            'Caricamento tipi problema 2 (livello 2)

            CaricaControlli_Livello2(SIDTipoProblema1Selezionato, GUID_NULLO, GUID_NULLO)

            ' Runs after the lower levels are reloaded, so by this point the Selezionato
            ' properties already reflect the whole new cascade.
            EseguiEventoClasseBaseValoriModificati()

        End If

    End Sub

    Private Sub ImageComboTipiProblema2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxTipiProblema2.Load

    End Sub

    ''' <summary>
    ''' A user pick on level 2 reloads only level 3. It keeps the current level-1 and level-2
    ''' choices as parents; with GUID_NULLO as target, the first level-3 item ends up selected.
    ''' </summary>
    Private Sub ImageComboTipiProblema2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxTipiProblema2.SelectedIndexChanged

        If SwControlloInCaricamento_inherited = False Then

            SwControlloModificatoMaNonSalvato_inherited = True

            'Caricamento tipi problema 3 (livello 3)
            CaricaControlli_Livello3(SIDTipoProblema1Selezionato, SIDTipoProblema2Selezionato, GUID_NULLO)

            EseguiEventoClasseBaseValoriModificati()
        End If

    End Sub

    Private Sub ImageComboTipiProblema3_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxTipiProblema3.Load

    End Sub

    ''' <summary>
    ''' Level 3 has nothing below it. A user change therefore only re-runs the value and
    ''' enabled-state refreshes before signalling the modification.
    ''' </summary>
    Private Sub ImageComboTipiProblema3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxTipiProblema3.SelectedIndexChanged

        If SwControlloInCaricamento_inherited = False Then

            SwControlloModificatoMaNonSalvato_inherited = True

            ControllaValorizzazioneControllo()

            ControllaVisualizzazioneControllo()

            EseguiEventoClasseBaseValoriModificati()

        End If

    End Sub

#End Region

#Region "   Metodi privati"

    Private Sub GlobalizzaControlli()


    End Sub

#End Region

#Region " Metodi di caricamento"

    ''' <summary>
    ''' Empties the three combos without touching the database. The loading flag is raised around
    ''' the clears so the selection handlers ignore any change they cause.
    ''' </summary>
    Private Sub ResettaImageComboBox()

        SwControlloInCaricamento_inherited = True

        ImageComboBoxTipiProblema1.Items.Clear()
        ImageComboBoxTipiProblema2.Items.Clear()
        ImageComboBoxTipiProblema3.Items.Clear()

        SwControlloInCaricamento_inherited = False

    End Sub

    ''' <summary>
    ''' Full top-down load under the loading flag. Level 1 is always re-queried, so organization or
    ''' call-type changes made since the last load take effect. Level 2 is filled only when level 1
    ''' ends with a selected item, and level 3 likewise. A level whose parent has nothing selected
    ''' is emptied, so no children of an earlier parent remain.
    ''' </summary>
    Private Sub CaricaControlli_Livello1(ByVal SIDTipoProblema1Iniziale As Guid,
                                         ByVal SIDTipoProblema2Iniziale As Guid,
                                         ByVal SIDTipoProblema3Iniziale As Guid)

        SwControlloInCaricamento_inherited = True

        CaricaImageComboBoxTipiProblema1(SIDTipoProblema1Iniziale)

        If ImageComboBoxTipiProblema1.SelectedItem IsNot Nothing Then
            ' The parent is read from the combo rather than from the SIDTipoProblema1Iniziale
            ' argument, because the requested SID may be absent and item 0 chosen instead.
            ' Renderizza clears the never-rendered flag before calling here, so this property
            ' reads the freshly filled combo.
            CaricaImageComboBoxTipiProblema2(SIDTipoProblema1Selezionato, SIDTipoProblema2Iniziale)

            If ImageComboBoxTipiProblema2.SelectedItem IsNot Nothing Then
                CaricaImageComboBoxTipiProblema3(SIDTipoProblema1Selezionato, SIDTipoProblema2Selezionato, SIDTipoProblema3Iniziale)
            Else
                ' Level 2 ended with nothing selected, for example because every row was hidden as
                ' unauthorized, so level 3 is emptied rather than queried.
                ImageComboBoxTipiProblema3.Items.Clear()
            End If

        Else
            ' Without a level-1 selection neither lower level has a parent, so both are emptied.
            ImageComboBoxTipiProblema2.Items.Clear()
            ImageComboBoxTipiProblema3.Items.Clear()
        End If

        ' Values, then enabled states, are refreshed only after every level is settled.
        ' ControllaVisualizzazioneControllo enables a combo only when it ended with a selection.
        ControllaValorizzazioneControllo()
        ControllaVisualizzazioneControllo()

        ' Cleared last; from here on, user selection changes reach the handlers again.
        SwControlloInCaricamento_inherited = False

    End Sub

    ''' <summary>
    ''' Reloads levels 2 and 3 under an unchanged level 1; the level-1 selection handler calls it
    ''' with the new parent SID. Level 3 is queried only when level 2 ends with a selection,
    ''' otherwise it is emptied. The loading flag covers the whole sequence.
    ''' </summary>
    Private Sub CaricaControlli_Livello2(ByVal SIDTipoProblema1Iniziale As Guid,
                                         ByVal SIDTipoProblema2Iniziale As Guid,
                                         ByVal SIDTipoProblema3Iniziale As Guid)

        SwControlloInCaricamento_inherited = True

        CaricaImageComboBoxTipiProblema2(SIDTipoProblema1Iniziale, SIDTipoProblema2Iniziale)

        If ImageComboBoxTipiProblema2.SelectedItem IsNot Nothing Then

            ' Parents are taken from the combos after the level-2 fill, so level 3 follows
            ' whatever level 2 actually selected.
            CaricaImageComboBoxTipiProblema3(SIDTipoProblema1Selezionato, SIDTipoProblema2Selezionato, SIDTipoProblema3Iniziale)

        Else

            ImageComboBoxTipiProblema3.Items.Clear()

        End If

        ControllaValorizzazioneControllo()
        ControllaVisualizzazioneControllo()

        SwControlloInCaricamento_inherited = False

    End Sub

    ''' <summary>
    ''' Reloads only level 3 for a fixed level-1/level-2 pair, then refreshes values and enabled
    ''' states. Everything runs under the loading flag so the SelectedIndex set by the loader does
    ''' not fire the level-3 handler.
    ''' </summary>
    Private Sub CaricaControlli_Livello3(ByVal SIDTipoProblema1Iniziale As Guid,
                                         ByVal SIDTipoProblema2Iniziale As Guid,
                                         ByVal SIDTipoProblema3Iniziale As Guid)

        SwControlloInCaricamento_inherited = True

        CaricaImageComboBoxTipiProblema3(SIDTipoProblema1Iniziale, SIDTipoProblema2Iniziale, SIDTipoProblema3Iniziale)

        ControllaValorizzazioneControllo()
        ControllaVisualizzazioneControllo()

        SwControlloInCaricamento_inherited = False

    End Sub

    ''' <summary>
    ''' Fills level 1 from TipiProblema1 for the current organization, using two queries on one
    ''' connection. The first fetches the system row (SID GUID_SISTEMA) so it becomes the first
    ''' item; the second fetches every other row ordered by description. A fourth column tells
    ''' whether each row is authorized: authorized rows are added normally, unauthorized ones only
    ''' when the show flags allow, with a forbidden icon and a suffix. This method does not raise
    ''' the loading flag itself, so its SelectedIndex assignments fire the handler unless a caller
    ''' has raised it.
    ''' </summary>
    Public Sub CaricaImageComboBoxTipiProblema1(ByVal SIDTipoProblema1DaSelezionare As Guid)

        'Carica la ComboBosTipiProblema1 dal Database.

        ' Crea una nuova connessione.
        Dim ObjConn As New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))

        Dim SQL As String = ""
        Dim SwErrore As Boolean = False
        Dim StringaErrore As String = ""

        Dim SIDTipoProblema1 As Guid
        Dim DescrizioneTipoProblema1 As String = ""
        Dim NoteTipoProblema1 As String = ""

        ' Gestione voci in ImageComboBox
        Dim ImageControlItem As ImageControlItem

        ' Starts at 0 and is overwritten only on a match. When SIDTipoProblema1DaSelezionare is
        ' not among the added items, item 0 is selected at the end.
        Dim IndiceSIDTipoProblema1DaSelezionare As Integer = 0
        ' Counts the items actually added, so a position recorded from it equals the item's index
        ' in the combo.
        Dim Indice As Integer = 0
        ' Becomes True as soon as any item is added. If it stays False, the combo is left empty
        ' and the 'no usable problem types' warning path is taken instead of selecting.
        Dim SwVisualizzaComboBoxALoadVariabile As Boolean = False
        Dim IndiceColonna As Integer

        ' A failed open only records the message. The combo is then left as it was, not cleared,
        ' and the message box at the end reports the failure.
        Try
            ObjConn.Open()
        Catch ex As Exception
            SwErrore = True
            StringaErrore = ex.Message
        End Try

        If SwErrore = False Then

            ' Emptied and enabled only after the connection opened, so a failed open keeps the
            ' previous items.
            ImageComboBoxTipiProblema1.Clear()
            ImageComboBoxTipiProblema1.Enabled = True

            ' Seleziono il tipo problema di sistema.
            SQL = "Select SIDTipoProblema1, DescrizioneTipoProblema1, NoteTipoProblema1,"

            ' With a call type, the fourth column is the database function's authorization result
            ' for this level-1 SID, with GUID_NULLO passed for the two lower levels.
            If SIDTipoChiamata_inherited <> GUID_NULLO Then
                SQL += "   dbo.FNTipoChiamataTipoProblemaAutorizzato(SIDOrganizzazione,"
                SQL += "                                             '" & SIDTipoChiamata_inherited.ToString & "',"
                SQL += "                                             SIDTipoProblema1, '" & GUID_NULLO.ToString & "', '" & GUID_NULLO.ToString & "')"
            Else
                ' Without a call type every row gets a constant true, so all rows count as
                ' authorized. The cast to bit keeps GetBoolean able to read the column.
                SQL += "   cast(1 as bit)"
            End If

            SQL += " from TipiProblema1"
            ' Identifiers are inserted as the quoted text of Guid.ToString, which the server
            ' compares against the uniqueidentifier columns.
            SQL += " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
            ' Restricts this first query to the system row, so that row precedes the
            ' description-ordered rows added later.
            SQL += "   and SIDTipoProblema1 = '" & GUID_SISTEMA.ToString & "'"

            ' The two readers share this connection, so the first is closed before the second
            ' ExecuteReader runs.
            Dim ObjCmd As New SqlCommand(SQL, ObjConn)
            Dim ObjRdr As SqlDataReader = Nothing

            SwErrore = False
            Try
                ObjRdr = ObjCmd.ExecuteReader
            Catch ex As Exception
                SwErrore = True
                StringaErrore = ex.Message
            End Try

            If SwErrore = False Then

                With ObjRdr

                    ' The organization may have no system row; then nothing is added here and the
                    ' list starts with the ordinary rows.
                    If .HasRows = True Then
                        .Read()

                        IndiceColonna = 0
                        ' Columns are read by position in the order of the Select list: 0 SID, 1
                        ' description, 2 notes, 3 authorization bit. Changing the Select means
                        ' changing these indexes.
                        SIDTipoProblema1 = .GetGuid(IndiceColonna)
                        IndiceColonna += 1
                        ' The stored description of the system row is not read. Column 1 is
                        ' skipped and the localized 'undefined problem type' text is shown
                        ' instead.
                        DescrizioneTipoProblema1 = My.Resources.Tipo_di_problema_non_definito
                        IndiceColonna += 1
                        ' Notes are expected to be non-NULL, since SqlDataReader.GetString raises
                        ' on a NULL column.
                        NoteTipoProblema1 = .GetString(IndiceColonna).Trim
                        IndiceColonna += 1

                        If .GetBoolean(IndiceColonna) = True Then

                            SwVisualizzaComboBoxALoadVariabile = True

                            ' The tag holds this level-1 SID and GUID_NULLO for both lower levels;
                            ' SIDTipoProblema1Selezionato reads the SID back from this tag.
                            Dim OggettoTipoProblema As New OggettoTipoProblema(SIDTipoProblema1,
                                                                     GUID_NULLO, GUID_NULLO, DescrizioneTipoProblema1, "", "",
                                                                     NoteTipoProblema1, "", "")

                            ImageControlItem = New ImageControlItem
                            ' Authorized rows use the normal level-1 icon; unauthorized rows shown
                            ' below use the forbidden variant.
                            ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_PROBLEMA1))
                            ImageControlItem.Text = DescrizioneTipoProblema1
                            ImageControlItem.Tag = OggettoTipoProblema
                            ImageComboBoxTipiProblema1.AddItem(ImageControlItem)

                            ' Recorded before Indice is incremented, so it is this item's
                            ' position. With [system, A, B] and target B, the value ends as 2.
                            If SIDTipoProblema1 = SIDTipoProblema1DaSelezionare Then IndiceSIDTipoProblema1DaSelezionare = Indice

                            Indice += 1

                        Else

                            ' An unauthorized row is listed only if unauthorized rows are shown
                            ' and either all of them are wanted or this row is the one to select.
                            ' With both flags True and target X, an unauthorized X is listed and
                            ' an unauthorized Y is dropped. With the second flag False, both are
                            ' listed.
                            If SwMostraElementiNonAutorizzati_inherited = True AndAlso (SwMostraSoloElementiNonAutorizzatiNecessari_inherited = False Or (SwMostraSoloElementiNonAutorizzatiNecessari_inherited = True And SIDTipoProblema1 = SIDTipoProblema1DaSelezionare)) Then

                                SwVisualizzaComboBoxALoadVariabile = True

                                Dim OggettoTipoProblema As New OggettoTipoProblema(SIDTipoProblema1,
                                                                                   GUID_NULLO, GUID_NULLO, DescrizioneTipoProblema1, "", "",
                                                                                   NoteTipoProblema1, "", "")

                                ImageControlItem = New ImageControlItem
                                ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_PROBLEMA1_VIETATO))
                                ' The visible text is the description followed by the lower-cased
                                ' NON_AUTORIZZATO resource in parentheses, so the user can tell
                                ' the row apart. The tag is the same as for an authorized row.
                                ImageControlItem.Text = DescrizioneTipoProblema1 & " " & "(" & My.Resources.NON_AUTORIZZATO.ToLower & ")"
                                ImageControlItem.Tag = OggettoTipoProblema
                                ImageComboBoxTipiProblema1.AddItem(ImageControlItem)

                                If SIDTipoProblema1 = SIDTipoProblema1DaSelezionare Then IndiceSIDTipoProblema1DaSelezionare = Indice

                                Indice += 1

                            End If

                        End If

                    End If

                    ' Chiudo il SimpleDataReader
                    .Close()

                End With

                ' Seleziono tutti gli altri tipi problema.
                SQL = "Select SIDTipoProblema1, DescrizioneTipoProblema1, NoteTipoProblema1,"

                ' Same column list as the system-row query, so the positional reads below use
                ' identical indexes.
                If SIDTipoChiamata_inherited <> GUID_NULLO Then
                    SQL += "   dbo.FNTipoChiamataTipoProblemaAutorizzato(SIDOrganizzazione,"
                    SQL += "                                             '" & SIDTipoChiamata_inherited.ToString & "',"
                    SQL += "                                             SIDTipoProblema1, '" & GUID_NULLO.ToString & "', '" & GUID_NULLO.ToString & "')"
                Else
                    SQL += "   cast(1 as bit)"
                End If

                SQL += " from TipiProblema1"
                SQL += " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
                ' Excludes the system row added by the first query, so it cannot appear twice.
                SQL += "   and SIDTipoProblema1 <> '" & GUID_SISTEMA.ToString & "'"
                ' Ordering by description gives the order of all items after the system row, and
                ' so the positions recorded in Indice.
                SQL += " order by DescrizioneTipoProblema1"

                SwErrore = False
                ObjCmd = New SqlCommand(SQL, ObjConn)
                ' Apro il SimpleDataReader.
                Try
                    ObjRdr = ObjCmd.ExecuteReader
                Catch ex As Exception
                    SwErrore = True
                    StringaErrore = ex.Message
                End Try

                If SwErrore = False Then

                    With ObjRdr

                        If .HasRows Then
                            ' Each row repeats the system-row logic, except that the real
                            ' description is read from column 1.
                            Do While .Read

                                IndiceColonna = 0
                                SIDTipoProblema1 = .GetGuid(IndiceColonna)
                                IndiceColonna += 1
                                DescrizioneTipoProblema1 = .GetString(IndiceColonna).Trim
                                IndiceColonna += 1
                                NoteTipoProblema1 = .GetString(IndiceColonna).Trim
                                IndiceColonna += 1

                                ' Same two-way split as for the system row: a normal item when
                                ' authorized, otherwise the show-flag filter decides.
                                If .GetBoolean(IndiceColonna) = True Then

                                    SwVisualizzaComboBoxALoadVariabile = True

                                    Dim OggettoTipoProblema As New OggettoTipoProblema(SIDTipoProblema1,
                                                                             GUID_NULLO, GUID_NULLO, DescrizioneTipoProblema1, "", "",
                                                                             NoteTipoProblema1, "", "")

                                    ImageControlItem = New ImageControlItem
                                    ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_PROBLEMA1))
                                    ImageControlItem.Text = DescrizioneTipoProblema1
                                    ImageControlItem.Tag = OggettoTipoProblema
                                    ImageComboBoxTipiProblema1.AddItem(ImageControlItem)

                                    If SIDTipoProblema1 = SIDTipoProblema1DaSelezionare Then IndiceSIDTipoProblema1DaSelezionare = Indice

                                    Indice += 1

                                Else

                                    If SwMostraElementiNonAutorizzati_inherited = True AndAlso (SwMostraSoloElementiNonAutorizzatiNecessari_inherited = False Or (SwMostraSoloElementiNonAutorizzatiNecessari_inherited = True And SIDTipoProblema1 = SIDTipoProblema1DaSelezionare)) Then

                                        SwVisualizzaComboBoxALoadVariabile = True

                                        Dim OggettoTipoProblema As New OggettoTipoProblema(SIDTipoProblema1,
                                                                                           GUID_NULLO, GUID_NULLO, DescrizioneTipoProblema1, "", "",
                                                                                           NoteTipoProblema1, "", "")

                                        ImageControlItem = New ImageControlItem
                                        ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_PROBLEMA1_VIETATO))
                                        ImageControlItem.Text = DescrizioneTipoProblema1 & " " & "(" & My.Resources.NON_AUTORIZZATO.ToLower & ")"
                                        ImageControlItem.Tag = OggettoTipoProblema
                                        ImageComboBoxTipiProblema1.AddItem(ImageControlItem)

                                        If SIDTipoProblema1 = SIDTipoProblema1DaSelezionare Then IndiceSIDTipoProblema1DaSelezionare = Indice

                                        Indice += 1

                                    End If

                                End If

                            Loop
                        End If

                        ' Chiudo il SimpleDataReader
                        .Close()

                    End With

                Else

                    ' ------------------------------------------------------
                    ' Inserisco nella combo box un messaggio di errore e
                    ' innesco il codice della combo impostando l'indice a 0
                    ' ------------------------------------------------------
                    ImageControlItem = New ImageControlItem
                    ' The second query failed. An access-denied entry without a Tag is appended
                    ' after whatever the first query added. Selecting index 0 picks this entry
                    ' only if the system-row query added nothing. SwErrore stays True, so the
                    ' message box appears and the normal selection below is skipped.
                    ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_PROBLEMA1_VIETATO))
                    ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                    ImageComboBoxTipiProblema1.AddItem(ImageControlItem)
                    ' Inside the CaricaControlli_ methods the loading flag is up, so this
                    ' assignment does not run the level-1 reload handler.
                    ImageComboBoxTipiProblema1.SelectedIndex = 0

                End If

            Else  ' Problema durante l'accesso
                ' ------------------------------------------------------
                ' Inserisco nella combo box un messaggio di errore e
                ' innesco il codice della combo impostando l'indice a 0
                ' ------------------------------------------------------
                ImageControlItem = New ImageControlItem
                ' The first query failed. The combo was already cleared, so this access-denied
                ' entry is the only item and index 0 selects it. Its missing Tag makes
                ' SIDTipoProblema1Selezionato return GUID_NULLO, which the lower levels then
                ' receive as parent.
                ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_PROBLEMA1_VIETATO))
                ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                ImageComboBoxTipiProblema1.AddItem(ImageControlItem)
                ImageComboBoxTipiProblema1.SelectedIndex = 0

            End If

            ' Chiudo la connessione.
            ObjConn.Close()

        End If

        ' Any recorded failure, whether the open or either query, ends with at most an error
        ' message box. The selection logic below runs only when every step succeeded.
        If SwErrore = True Then
            If SwMostraMessaggiErrore_inherited = True Then
                MsgBox(StringaErrore, CType(MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, MsgBoxStyle), My.Resources.Attenzione)
            End If
        Else

            ' With items present, the target SID's recorded position is selected, or position 0
            ' when the target was not found.
            If SwVisualizzaComboBoxALoadVariabile = True Then

                If IndiceSIDTipoProblema1DaSelezionare > -1 Then
                    ImageComboBoxTipiProblema1.SelectedIndex = IndiceSIDTipoProblema1DaSelezionare
                Else
                    ImageComboBoxTipiProblema1.SelectedIndex = 0
                End If

            Else

                ' Nothing visible. With a call type, every row was unauthorized and hidden by the
                ' show flags, so the user is warned; without a call type the empty combo is left
                ' silently.
                If SIDTipoChiamata_inherited <> GUID_NULLO Then

                    ' The warning flag is shared with the other two loaders and is not reset
                    ' anywhere in this class, so at most one such warning appears for the control.
                    If SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited = False Then

                        ' Set before the message check, so the warning is used up even when error
                        ' messages are suppressed.
                        SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited = True

                        If SwMostraMessaggiErrore_inherited = True Then
                            MsgBox(My.Resources.Il_tipo_di_ticket_selezionato_non_ha_tipi_di_problema_utilizzabili, CType(MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, MsgBoxStyle), My.Resources.Attenzione)
                        End If

                    End If

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Mirrors the level-1 loader for TipiProblema2 rows under SIDTipoProblema1DaSelezionare. The
    ''' system row comes first, then the rest by description, and authorization is checked for each
    ''' row's level-1/level-2 pair. Tags carry both SIDs so level 3 can later be loaded from the
    ''' selected item. The loading flag is left to the caller.
    ''' </summary>
    Public Sub CaricaImageComboBoxTipiProblema2(ByVal SIDTipoProblema1DaSelezionare As Guid,
                                                ByVal SIDTipoProblema2DaSelezionare As Guid)

        'Carica la ComboBosTipiProblema2 dal Database.

        ' Crea una nuova connessione.
        Dim ObjConn As New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))

        Dim SQL As String = ""
        Dim SwErrore As Boolean = False
        Dim StringaErrore As String = ""

        Dim SIDTipoProblema2 As Guid
        Dim DescrizioneTipoProblema2 As String = ""
        Dim NoteTipoProblema2 As String = ""

        Dim SwVisualizzaComboBoxALoadVariabile As Boolean = False

        ' Gestione voci in ImageComboBox
        Dim ImageControlItem As ImageControlItem

        ' Starts at 0, so with no matching row item 0 is selected. This is how the GUID_NULLO
        ' target passed from the level-1 handler lands on the first item.
        Dim IndiceSIDTipoProblema2DaSelezionare As Integer = 0
        Dim Indice As Integer = 0
        Dim IndiceColonna As Integer

        Try
            ObjConn.Open()
        Catch ex As Exception
            SwErrore = True
            StringaErrore = ex.Message
        End Try

        If SwErrore = False Then

            ImageComboBoxTipiProblema2.Clear()
            ImageComboBoxTipiProblema2.Enabled = True

            ' Seleziono il tipo problema di sistema.
            SQL = "Select SIDTipoProblema2, DescrizioneTipoProblema2, NoteTipoProblema2,"

            ' The authorization function receives the row's own level-1 and level-2 SIDs and
            ' GUID_NULLO for level 3.
            If SIDTipoChiamata_inherited <> GUID_NULLO Then
                SQL += "   dbo.FNTipoChiamataTipoProblemaAutorizzato(SIDOrganizzazione,"
                SQL += "                                             '" & SIDTipoChiamata_inherited.ToString & "',"
                SQL += "                                             SIDTipoProblema1, SIDTipoProblema2, '" & GUID_NULLO.ToString & "')"
            Else
                SQL += "   cast(1 as bit)"
            End If

            SQL += " from TipiProblema2"
            SQL += " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
            ' Only children of the given level-1 SID are listed.
            SQL += "   and SIDTipoProblema1 = '" & SIDTipoProblema1DaSelezionare.ToString & "'"
            ' The first query returns only the level-2 system row under this parent, placed first
            ' in the combo.
            SQL += "   and SIDTipoProblema2 = '" & GUID_SISTEMA.ToString & "'"

            SwErrore = False
            Dim ObjCmd As New SqlCommand(SQL, ObjConn)
            Dim ObjRdr As SqlDataReader = Nothing

            Try
                ObjRdr = ObjCmd.ExecuteReader
            Catch ex As Exception
                SwErrore = True
                StringaErrore = ex.Message
            End Try

            If SwErrore = False Then

                With ObjRdr

                    If .HasRows = True Then

                        .Read()
                        IndiceColonna = 0
                        SIDTipoProblema2 = .GetGuid(IndiceColonna)
                        IndiceColonna += 1

                        ' The query already requires SIDTipoProblema2 = GUID_SISTEMA, so the
                        ' returned row is labelled with the localized undefined-type text.
                        If SIDTipoProblema2 = GUID_SISTEMA Then
                            DescrizioneTipoProblema2 = My.Resources.Tipo_di_problema_non_definito
                        Else
                            DescrizioneTipoProblema2 = .GetString(IndiceColonna).Trim
                        End If

                        IndiceColonna += 1
                        NoteTipoProblema2 = .GetString(IndiceColonna).Trim
                        IndiceColonna += 1

                        If .GetBoolean(IndiceColonna) = True Then

                            SwVisualizzaComboBoxALoadVariabile = True

                            ' The level-1 SID comes from the argument, so every tag matches the
                            ' parent used in the query.
                            Dim OggettoTipoProblema As New OggettoTipoProblema(SIDTipoProblema1DaSelezionare,
                                                                     SIDTipoProblema2, GUID_NULLO, "", DescrizioneTipoProblema2, "",
                                                                     "", NoteTipoProblema2, "")

                            ImageControlItem = New ImageControlItem
                            ' The image is taken by key directly, whereas level 1 goes through
                            ' IndexOfKey; both yield the image stored under that key.
                            ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_TIPO_PROBLEMA2)
                            ImageControlItem.Text = DescrizioneTipoProblema2
                            ImageControlItem.Tag = OggettoTipoProblema
                            ImageComboBoxTipiProblema2.AddItem(ImageControlItem)

                            ' Position of the requested level-2 SID, recorded before Indice
                            ' advances.
                            If SIDTipoProblema2 = SIDTipoProblema2DaSelezionare Then IndiceSIDTipoProblema2DaSelezionare = Indice

                            Indice += 1

                        Else

                            ' Same visibility rule as level 1: unauthorized rows appear only when
                            ' shown at all, and, under the 'only necessary' flag, only when the
                            ' row is the target.
                            If SwMostraElementiNonAutorizzati_inherited = True AndAlso (SwMostraSoloElementiNonAutorizzatiNecessari_inherited = False Or (SwMostraSoloElementiNonAutorizzatiNecessari_inherited = True And SIDTipoProblema2 = SIDTipoProblema2DaSelezionare)) Then

                                SwVisualizzaComboBoxALoadVariabile = True

                                Dim OggettoTipoProblema As New OggettoTipoProblema(SIDTipoProblema1DaSelezionare,
                                                                         SIDTipoProblema2, GUID_NULLO, "", DescrizioneTipoProblema2, "",
                                                                         "", NoteTipoProblema2, "")

                                ImageControlItem = New ImageControlItem
                                ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_TIPO_PROBLEMA2_VIETATO)
                                ' Unauthorized rows are marked with the lower-cased
                                ' NON_AUTORIZZATO resource in parentheses and the forbidden icon.
                                ImageControlItem.Text = DescrizioneTipoProblema2 & " " & "(" & My.Resources.NON_AUTORIZZATO.ToLower & ")"
                                ImageControlItem.Tag = OggettoTipoProblema
                                ImageComboBoxTipiProblema2.AddItem(ImageControlItem)

                                If SIDTipoProblema2 = SIDTipoProblema2DaSelezionare Then IndiceSIDTipoProblema2DaSelezionare = Indice

                                Indice += 1

                            End If

                        End If

                    End If

                    ' Chiudo il SimpleDataReader
                    .Close()

                End With

                ' Seleziono tutti gli altri tipi problema.
                SQL = "Select SIDTipoProblema2, DescrizioneTipoProblema2, NoteTipoProblema2,"

                ' Same conditional fourth column as the system-row query, so the positional reads
                ' in the loop match.
                If SIDTipoChiamata_inherited <> GUID_NULLO Then
                    SQL += "   dbo.FNTipoChiamataTipoProblemaAutorizzato(SIDOrganizzazione,"
                    SQL += "                                             '" & SIDTipoChiamata_inherited.ToString & "',"
                    SQL += "                                             SIDTipoProblema1, SIDTipoProblema2, '" & GUID_NULLO.ToString & "')"
                Else
                    SQL += "   cast(1 as bit)"
                End If

                SQL += " from TipiProblema2"
                SQL += " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
                SQL += "   and SIDTipoProblema1 = '" & SIDTipoProblema1DaSelezionare.ToString & "'"
                ' Excludes the level-2 system row already listed first.
                SQL += "   and SIDTipoProblema2 <> '" & GUID_SISTEMA.ToString & "'"
                ' Description order sets the positions after the system row.
                SQL += "  order by DescrizioneTipoProblema2"
                SwErrore = False
                ObjCmd = New SqlCommand(SQL, ObjConn)

                ' Apro il SimpleDataReader.
                Try
                    ObjRdr = ObjCmd.ExecuteReader
                Catch ex As Exception
                    SwErrore = True
                    StringaErrore = ex.Message
                End Try

                If SwErrore = False Then

                    With ObjRdr

                        If .HasRows = True Then

                            Do While .Read
                                IndiceColonna = 0
                                ' Each other row reads its real description, unlike the system
                                ' row.
                                SIDTipoProblema2 = .GetGuid(IndiceColonna)
                                IndiceColonna += 1
                                DescrizioneTipoProblema2 = .GetString(IndiceColonna).Trim
                                IndiceColonna += 1
                                NoteTipoProblema2 = .GetString(IndiceColonna).Trim
                                IndiceColonna += 1

                                If .GetBoolean(IndiceColonna) = True Then

                                    SwVisualizzaComboBoxALoadVariabile = True

                                    Dim OggettoTipoProblema As New OggettoTipoProblema(SIDTipoProblema1DaSelezionare,
                                                                             SIDTipoProblema2, GUID_NULLO, "", DescrizioneTipoProblema2, "",
                                                                             "", NoteTipoProblema2, "")

                                    ImageControlItem = New ImageControlItem
                                    ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_TIPO_PROBLEMA2)
                                    ImageControlItem.Text = DescrizioneTipoProblema2
                                    ImageControlItem.Tag = OggettoTipoProblema
                                    ImageComboBoxTipiProblema2.AddItem(ImageControlItem)

                                    If SIDTipoProblema2 = SIDTipoProblema2DaSelezionare Then IndiceSIDTipoProblema2DaSelezionare = Indice

                                    Indice += 1

                                Else

                                    If SwMostraElementiNonAutorizzati_inherited = True AndAlso (SwMostraSoloElementiNonAutorizzatiNecessari_inherited = False Or (SwMostraSoloElementiNonAutorizzatiNecessari_inherited = True And SIDTipoProblema2 = SIDTipoProblema2DaSelezionare)) Then

                                        SwVisualizzaComboBoxALoadVariabile = True

                                        Dim OggettoTipoProblema As New OggettoTipoProblema(SIDTipoProblema1DaSelezionare,
                                                                                 SIDTipoProblema2, GUID_NULLO, "", DescrizioneTipoProblema2, "",
                                                                                 "", NoteTipoProblema2, "")

                                        ImageControlItem = New ImageControlItem
                                        ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_TIPO_PROBLEMA2_VIETATO)
                                        ImageControlItem.Text = DescrizioneTipoProblema2 & " " & "(" & My.Resources.NON_AUTORIZZATO.ToLower & ")"
                                        ImageControlItem.Tag = OggettoTipoProblema
                                        ImageComboBoxTipiProblema2.AddItem(ImageControlItem)

                                        If SIDTipoProblema2 = SIDTipoProblema2DaSelezionare Then IndiceSIDTipoProblema2DaSelezionare = Indice

                                        Indice += 1

                                    End If

                                End If

                            Loop
                        End If

                        ' Chiudo il SimpleDataReader
                        .Close()

                    End With

                Else

                    ' ------------------------------------------------------
                    ' Inserisco nella combo box un messaggio di errore e
                    ' innesco il codice della combo impostando l'indice a 0
                    ' ------------------------------------------------------
                    ImageControlItem = New ImageControlItem
                    ' The second level-2 query failed. An untagged access-denied entry is
                    ' appended, and index 0 picks the first item, which is this entry only if no
                    ' system row was added. SwErrore stays True.
                    ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_PROBLEMA2_VIETATO))
                    ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                    ImageComboBoxTipiProblema2.AddItem(ImageControlItem)
                    ImageComboBoxTipiProblema2.SelectedIndex = 0

                End If

            Else

                ' ------------------------------------------------------
                ' Inserisco nella combo box un messaggio di errore e
                ' innesco il codice della combo impostando l'indice a 0
                ' ------------------------------------------------------
                ImageControlItem = New ImageControlItem
                ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_PROBLEMA2_VIETATO))
                ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                ImageComboBoxTipiProblema2.AddItem(ImageControlItem)
                ' The first level-2 query failed. The access-denied entry is the only item and
                ' gets selected. Its missing Tag makes SIDTipoProblema2Selezionato return
                ' GUID_NULLO.
                ImageComboBoxTipiProblema2.SelectedIndex = 0

            End If

            ' Chiudo la connessione.
            ObjConn.Close()

        End If

        ' Failure ends with an optional message box; no selection is applied.
        If SwErrore = True Then
            If SwMostraMessaggiErrore_inherited = True Then
                MsgBox(StringaErrore, CType(MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, MsgBoxStyle), My.Resources.Attenzione)
            End If
        Else

            ' Same selection rule as level 1: the target's recorded position, or item 0.
            If SwVisualizzaComboBoxALoadVariabile = True Then

                If IndiceSIDTipoProblema2DaSelezionare > -1 Then
                    ImageComboBoxTipiProblema2.SelectedIndex = IndiceSIDTipoProblema2DaSelezionare
                Else
                    ImageComboBoxTipiProblema2.SelectedIndex = 0
                End If

            Else

                ' Shares the once-only warning with the other levels, so a warning already shown
                ' for level 1 suppresses this one.
                If SIDTipoChiamata_inherited <> GUID_NULLO Then

                    If SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited = False Then

                        SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited = True

                        If SwMostraMessaggiErrore_inherited = True Then
                            MsgBox(My.Resources.Il_tipo_di_ticket_selezionato_non_ha_tipi_di_problema_utilizzabili, CType(MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, MsgBoxStyle), My.Resources.Attenzione)
                        End If

                    End If

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Same pattern for TipiProblema3 under a level-1/level-2 pair. The authorization function
    ''' receives each row's full SID triple, and tags carry all three SIDs so
    ''' SIDTipoProblema3Selezionato can read the level-3 SID back. The loading flag is left to the
    ''' caller.
    ''' </summary>
    Public Sub CaricaImageComboBoxTipiProblema3(ByVal SIDTipoProblema1DaSelezionare As Guid,
                                               ByVal SIDTipoProblema2DaSelezionare As Guid,
                                               ByVal SIDTipoProblema3DaSelezionare As Guid)

        ' Carica la ComboBox TipiProblema3 dal database.

        ' Crea una nuova connessione.
        Dim ObjConn As New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))

        Dim SQL As String = ""
        Dim SwErrore As Boolean = False
        Dim StringaErrore As String = ""

        Dim SIDTipoProblema3 As Guid
        Dim DescrizioneTipoProblema3 As String = ""
        Dim NoteTipoProblema3 As String = ""

        Dim SwVisualizzaComboBoxALoadVariabile As Boolean = False

        ' Gestione voci in ImageComboBox
        Dim ImageControlItem As ImageControlItem

        ' Starts at 0, so a target not found, such as GUID_NULLO from the level-2 handler, leaves
        ' item 0 selected.
        Dim IndiceSIDTipoProblema3DaSelezionare As Integer = 0
        Dim Indice As Integer = 0
        Dim IndiceColonna As Integer = 0

        Try
            ' Apro la connessione.
            ObjConn.Open()
        Catch ex As Exception
            SwErrore = True
            StringaErrore = ex.Message
        End Try

        If SwErrore = False Then

            ImageComboBoxTipiProblema3.Clear()
            ImageComboBoxTipiProblema3.Enabled = True

            ' Seleziono il tipo problema di sistema.
            SQL = "Select SIDTipoProblema3, DescrizioneTipoProblema3, NoteTipoProblema3,"

            If SIDTipoChiamata_inherited <> GUID_NULLO Then
                SQL += "   dbo.FNTipoChiamataTipoProblemaAutorizzato(SIDOrganizzazione,"
                SQL += "                                             '" & SIDTipoChiamata_inherited.ToString & "',"
                ' Unlike the upper levels, no GUID_NULLO placeholders are passed: all three of the
                ' row's own SIDs are checked.
                SQL += "                                             SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)"
            Else
                SQL += "   cast(1 as bit)"
            End If

            SQL += " from TipiProblema3"
            SQL += " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
            SQL += "   and SIDTipoProblema1 = '" & SIDTipoProblema1DaSelezionare.ToString & "'"
            SQL += "   and SIDTipoProblema2 = '" & SIDTipoProblema2DaSelezionare.ToString & "'"
            ' Restricts the first query to the level-3 system row of this parent pair, placed
            ' first.
            SQL += "   and SIDTipoProblema3 = '" & GUID_SISTEMA.ToString & "'"

            SwErrore = False
            Dim ObjCmd As New SqlCommand(SQL, ObjConn)

            Dim ObjRdr As SqlDataReader = Nothing

            Try
                ' Apro il SimpleDataReader.
                ObjRdr = ObjCmd.ExecuteReader
            Catch ex As Exception
                SwErrore = True
                StringaErrore = ex.Message
            End Try

            If SwErrore = False Then

                With ObjRdr

                    If .HasRows = True Then

                        .Read()

                        IndiceColonna = 0
                        SIDTipoProblema3 = .GetGuid(IndiceColonna)
                        IndiceColonna += 1

                        ' The filter guarantees the system SID, so the localized undefined-type
                        ' text replaces the stored description.
                        If SIDTipoProblema3 = GUID_SISTEMA Then
                            DescrizioneTipoProblema3 = My.Resources.Tipo_di_problema_non_definito
                        Else
                            DescrizioneTipoProblema3 = .GetString(IndiceColonna).Trim()
                        End If

                        IndiceColonna += 1
                        NoteTipoProblema3 = .GetString(IndiceColonna).Trim
                        IndiceColonna += 1

                        If .GetBoolean(IndiceColonna) = True Then

                            SwVisualizzaComboBoxALoadVariabile = True

                            ' Parent SIDs come from the arguments, so the tag matches the pair
                            ' used in the query.
                            Dim OggettoTipoProblema As New OggettoTipoProblema(SIDTipoProblema1DaSelezionare,
                                                                               SIDTipoProblema2DaSelezionare, SIDTipoProblema3, "", "", DescrizioneTipoProblema3,
                                                                               "", "", NoteTipoProblema3)

                            ImageControlItem = New ImageControlItem
                            ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_TIPO_PROBLEMA3)
                            ImageControlItem.Text = DescrizioneTipoProblema3
                            ImageControlItem.Tag = OggettoTipoProblema
                            ImageComboBoxTipiProblema3.AddItem(ImageControlItem)

                            ' Recorded before Indice advances, giving the target's combo position.
                            If SIDTipoProblema3 = SIDTipoProblema3DaSelezionare Then IndiceSIDTipoProblema3DaSelezionare = Indice

                            Indice += 1

                        Else

                            ' Unauthorized level-3 rows obey the same two flags as the other
                            ' levels.
                            If SwMostraElementiNonAutorizzati_inherited = True AndAlso (SwMostraSoloElementiNonAutorizzatiNecessari_inherited = False Or (SwMostraSoloElementiNonAutorizzatiNecessari_inherited = True And SIDTipoProblema3 = SIDTipoProblema3DaSelezionare)) Then

                                SwVisualizzaComboBoxALoadVariabile = True

                                Dim OggettoTipoProblema As New OggettoTipoProblema(SIDTipoProblema1DaSelezionare,
                                                                                   SIDTipoProblema2DaSelezionare, SIDTipoProblema3, "", "", DescrizioneTipoProblema3,
                                                                                   "", "", NoteTipoProblema3)

                                ImageControlItem = New ImageControlItem
                                ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_TIPO_PROBLEMA3_VIETATO)
                                ImageControlItem.Text = DescrizioneTipoProblema3 & " " & "(" & My.Resources.NON_AUTORIZZATO.ToLower & ")"
                                ImageControlItem.Tag = OggettoTipoProblema
                                ImageComboBoxTipiProblema3.AddItem(ImageControlItem)

                                If SIDTipoProblema3 = SIDTipoProblema3DaSelezionare Then IndiceSIDTipoProblema3DaSelezionare = Indice

                                Indice += 1

                            End If

                        End If

                    End If

                    ' Chiudo il SimpleDataReader
                    .Close()

                End With

                ' Seleziono tutti gli altri tipi problema.
                SQL = "Select SIDTipoProblema3, DescrizioneTipoProblema3, NoteTipoProblema3,"

                If SIDTipoChiamata_inherited <> GUID_NULLO Then
                    SQL += "   dbo.FNTipoChiamataTipoProblemaAutorizzato(SIDOrganizzazione,"
                    SQL += "                                             '" & SIDTipoChiamata_inherited.ToString & "',"
                    SQL += "                                             SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)"
                Else
                    SQL += "   cast(1 as bit)"
                End If

                SQL += " from TipiProblema3"
                SQL += " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
                SQL += "   and SIDTipoProblema1 = '" & SIDTipoProblema1DaSelezionare.ToString & "'"
                SQL += "   and SIDTipoProblema2 = '" & SIDTipoProblema2DaSelezionare.ToString & "'"
                ' Excludes the level-3 system row already listed first.
                SQL += "   and SIDTipoProblema3 <> '" & GUID_SISTEMA.ToString & "'"
                ' Description order sets the positions after the system row.
                SQL += "  order by DescrizioneTipoProblema3"

                SwErrore = False
                ObjCmd = New SqlCommand(SQL, ObjConn)

                ' Apro il SimpleDataReader.
                Try
                    ObjRdr = ObjCmd.ExecuteReader
                Catch ex As Exception
                    SwErrore = True
                    StringaErrore = ex.Message
                End Try

                If SwErrore = False Then

                    With ObjRdr
                        If .HasRows = True Then

                            Do While .Read

                                IndiceColonna = 0
                                SIDTipoProblema3 = .GetGuid(IndiceColonna)
                                IndiceColonna += 1
                                ' Ordinary rows show their stored description.
                                DescrizioneTipoProblema3 = .GetString(IndiceColonna).Trim()
                                IndiceColonna += 1
                                NoteTipoProblema3 = .GetString(IndiceColonna).Trim
                                IndiceColonna += 1

                                If .GetBoolean(IndiceColonna) = True Then

                                    SwVisualizzaComboBoxALoadVariabile = True

                                    Dim OggettoTipoProblema As New OggettoTipoProblema(SIDTipoProblema1DaSelezionare,
                                                                                       SIDTipoProblema2DaSelezionare, SIDTipoProblema3, "", "", DescrizioneTipoProblema3,
                                                                                       "", "", NoteTipoProblema3)

                                    ImageControlItem = New ImageControlItem
                                    ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_TIPO_PROBLEMA3)
                                    ImageControlItem.Text = DescrizioneTipoProblema3
                                    ImageControlItem.Tag = OggettoTipoProblema
                                    ImageComboBoxTipiProblema3.AddItem(ImageControlItem)

                                    If SIDTipoProblema3 = SIDTipoProblema3DaSelezionare Then IndiceSIDTipoProblema3DaSelezionare = Indice

                                    Indice += 1

                                Else

                                    If SwMostraElementiNonAutorizzati_inherited = True AndAlso (SwMostraSoloElementiNonAutorizzatiNecessari_inherited = False Or (SwMostraSoloElementiNonAutorizzatiNecessari_inherited = True And SIDTipoProblema3 = SIDTipoProblema3DaSelezionare)) Then

                                        SwVisualizzaComboBoxALoadVariabile = True

                                        Dim OggettoTipoProblema As New OggettoTipoProblema(SIDTipoProblema1DaSelezionare,
                                                                                           SIDTipoProblema2DaSelezionare, SIDTipoProblema3, "", "", DescrizioneTipoProblema3,
                                                                                           "", "", NoteTipoProblema3)

                                        ImageControlItem = New ImageControlItem
                                        ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_TIPO_PROBLEMA3_VIETATO)
                                        ImageControlItem.Text = DescrizioneTipoProblema3 & " " & "(" & My.Resources.NON_AUTORIZZATO.ToLower & ")"
                                        ImageControlItem.Tag = OggettoTipoProblema
                                        ImageComboBoxTipiProblema3.AddItem(ImageControlItem)

                                        If SIDTipoProblema3 = SIDTipoProblema3DaSelezionare Then IndiceSIDTipoProblema3DaSelezionare = Indice

                                        Indice += 1

                                    End If

                                End If

                            Loop
                        End If

                        ' Chiudo il SimpleDataReader
                        .Close()

                    End With

                Else

                    ' ------------------------------------------------------
                    ' Inserisco nella combo box un messaggio di errore e
                    ' innesco il codice della combo impostando l'indice a 0
                    ' ------------------------------------------------------
                    ImageControlItem = New ImageControlItem
                    ' The second level-3 query failed. An untagged access-denied entry is
                    ' appended, and index 0 selects the first item, which may be the system row.
                    ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_PROBLEMA3_VIETATO))
                    ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                    ImageComboBoxTipiProblema3.AddItem(ImageControlItem)
                    ImageComboBoxTipiProblema3.SelectedIndex = 0

                End If

            Else
                ' ------------------------------------------------------
                ' Inserisco nella combo box un messaggio di errore e
                ' innesco il codice della combo impostando l'indice a 0
                ' ------------------------------------------------------
                ImageControlItem = New ImageControlItem
                ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_PROBLEMA3_VIETATO))
                ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                ImageComboBoxTipiProblema3.AddItem(ImageControlItem)
                ' The first level-3 query failed. The access-denied entry is the only item;
                ' SIDTipoProblema3Selezionato will return GUID_NULLO for it.
                ImageComboBoxTipiProblema3.SelectedIndex = 0

            End If

            ' Chiudo la connessione.
            ObjConn.Close()

        End If

        ' Failure shows at most an error message and skips selection.
        If SwErrore = True Then
            If SwMostraMessaggiErrore_inherited = True Then
                MsgBox(StringaErrore, CType(MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, MsgBoxStyle), My.Resources.Attenzione)
            End If
        Else

            ' On success the target's position or item 0 is selected. When nothing is visible, the
            ' shared once-only warning may fire instead.
            If SwVisualizzaComboBoxALoadVariabile = True Then

                If IndiceSIDTipoProblema3DaSelezionare > -1 Then
                    ImageComboBoxTipiProblema3.SelectedIndex = IndiceSIDTipoProblema3DaSelezionare
                Else
                    ImageComboBoxTipiProblema3.SelectedIndex = 0
                End If

            Else

                ' The warning is given only when a call type filtered the rows, as for the upper
                ' levels.
                If SIDTipoChiamata_inherited <> GUID_NULLO Then

                    If SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited = False Then

                        SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited = True

                        If SwMostraMessaggiErrore_inherited = True Then
                            MsgBox(My.Resources.Il_tipo_di_ticket_selezionato_non_ha_tipi_di_problema_utilizzabili, CType(MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, MsgBoxStyle), My.Resources.Attenzione)
                        End If

                    End If

                End If

            End If

        End If

    End Sub

#End Region

#Region " Implementazione metodi astratti classe base"

    ''' <summary>
    ''' Called after every load and after a user change on level 3, always before
    ''' ControllaVisualizzazioneControllo. It runs the per-level value routines in level order.
    ''' </summary>
    Friend Overrides Sub ControllaValorizzazioneControllo()

        VisualizzaValoriTipoProblema1()
        VisualizzaValoriTipoProblema2()
        VisualizzaValoriTipoProblema3()

    End Sub

    ''' <summary>
    ''' Sets each combo's enabled state from the current configuration mode. It runs after the
    ''' loaders, so it decides the final state over the loaders' own Enabled = True.
    ''' </summary>
    Friend Overrides Sub ControllaVisualizzazioneControllo()

        Select Case TipoConfigurazioneControlloCorrente_inherited

            ' In ENABLED mode a combo is usable only when it holds a selection. A level with no
            ' parent selection, or with every row hidden, stays disabled.
            Case TipoConfigurazioneControllo.ENABLED
                If ImageComboBoxTipiProblema1.SelectedItem IsNot Nothing Then
                    ImageComboBoxTipiProblema1.Enabled = True
                Else
                    ImageComboBoxTipiProblema1.Enabled = False
                End If

                If ImageComboBoxTipiProblema2.SelectedItem IsNot Nothing Then
                    ImageComboBoxTipiProblema2.Enabled = True
                Else
                    ImageComboBoxTipiProblema2.Enabled = False
                End If

                If ImageComboBoxTipiProblema3.SelectedItem IsNot Nothing Then
                    ImageComboBoxTipiProblema3.Enabled = True
                Else
                    ImageComboBoxTipiProblema3.Enabled = False
                End If

            ' READ_ONLY and DISABLED have the same effect here: all three combos are disabled
            ' whatever their content. Any other mode leaves the states set by the loaders.
            Case TipoConfigurazioneControllo.READ_ONLY

                'Setta ReadOnly

                ImageComboBoxTipiProblema1.Enabled = False
                ImageComboBoxTipiProblema2.Enabled = False
                ImageComboBoxTipiProblema3.Enabled = False

            Case TipoConfigurazioneControllo.DISABLED

                ImageComboBoxTipiProblema1.Enabled = False
                ImageComboBoxTipiProblema2.Enabled = False
                ImageComboBoxTipiProblema3.Enabled = False

        End Select

    End Sub

#End Region

#Region " Implementazione delle interfacce"

    Private Sub VisualizzaValoriTipoProblema1()


    End Sub

    Private Sub VisualizzaValoriTipoProblema2()


    End Sub

    Private Sub VisualizzaValoriTipoProblema3()


    End Sub

#End Region

#Region "   Metodi relativi al Form in cui è utilizzato il controllo"

    ''' <summary>
    ''' Queries the database and fills the cascade; until it runs, the combos stay empty. The first
    ''' call after a CaricaDati method targets the stored initial SIDs. Later calls reload all three
    ''' levels and try to keep the current selections, for example after CambiaSIDTipoChiamata
    ''' changed the authorization context.
    ''' </summary>
    Public Sub Renderizza()

        ' True only between a CaricaDati method and the first Renderizza.
        If SwControlloMaiRenderizzato_inherited = True Then

            ' Cleared before loading so that, inside CaricaControlli_Livello1, the Selezionato
            ' properties read the combos being filled rather than the initial SIDs.
            SwControlloMaiRenderizzato_inherited = False

            ' The stored initial SIDs become the targets; a SID not present or hidden falls back
            ' to the first item of its level.
            CaricaControlli_Livello1(SIDTipoProblema1SelezionatoIniziale_internal,
                                     SIDTipoProblema2SelezionatoIniziale_internal,
                                     SIDTipoProblema3SelezionatoIniziale_internal)
        Else

            ' The properties are evaluated as arguments before the reload begins, so the current
            ' choices are captured before the loaders clear the combos.
            CaricaControlli_Livello1(SIDTipoProblema1Selezionato,
                                     SIDTipoProblema2Selezionato,
                                     SIDTipoProblema3Selezionato)

        End If

    End Sub

    ''' <summary>
    ''' Gives focus to level 1, the first control in the tab order.
    ''' </summary>
    Public Sub SetFocusIniziale()

        ImageComboBoxTipiProblema1.Focus()

    End Sub

    ''' <summary>
    ''' Changes only the stored identifiers; nothing is reloaded until Renderizza. The call type
    ''' becomes GUID_SISTEMA, which differs from GUID_NULLO. Later queries therefore call the
    ''' authorization function with GUID_SISTEMA as call type instead of treating every row as
    ''' authorized.
    ''' </summary>
    Public Sub CambiaSIDOrganizzazione(ByVal NuovoSIDOrganizzazione As Guid)

        SIDOrganizzazione_inherited = NuovoSIDOrganizzazione
        SIDTipoChiamata_inherited = GUID_SISTEMA

    End Sub

    ''' <summary>
    ''' No reload happens here. The next Renderizza queries with the new organization and call type,
    ''' keeping the current SIDs as targets where they still appear.
    ''' </summary>
    Public Sub CambiaSIDTipoChiamata(ByVal NuovoSIDTipoOrganizzazione As Guid, ByVal NuovoSIDTipoChiamata As Guid)

        SIDOrganizzazione_inherited = NuovoSIDTipoOrganizzazione
        SIDTipoChiamata_inherited = NuovoSIDTipoChiamata

    End Sub

#End Region

#Region "Codice inserito a mano"

    ''' <summary>
    ''' Before the first Renderizza, returns the initial level-1 SID stored by a CaricaDati method.
    ''' Afterwards it returns the SID held in the selected item's tag. With nothing selected,
    ''' reading Tag raises and the Catch substitutes an empty object. An untagged entry such as
    ''' access-denied casts to Nothing and is replaced too. Both cases give GUID_NULLO.
    ''' </summary>
    Public ReadOnly Property SIDTipoProblema1Selezionato() As Guid
        Get

            Dim SIDSelezionato As Guid
            Dim OggettoProblema As OggettoTipoProblema

            Try
                ' A tag of another type raises an invalid cast, also caught below, so the property
                ' never throws for a bad selection.
                OggettoProblema = CType(ImageComboBoxTipiProblema1.SelectedItem.Tag, OggettoTipoProblema)
                If OggettoProblema Is Nothing Then OggettoProblema = New OggettoTipoProblema(GUID_NULLO, GUID_NULLO, GUID_NULLO, "", "", "", "", "", "")
            Catch ex As Exception
                OggettoProblema = New OggettoTipoProblema(GUID_NULLO, GUID_NULLO, GUID_NULLO, "", "", "", "", "", "")
            End Try

            ' The never-rendered check comes after the tag read, so before rendering the initial
            ' SID is returned whatever the combo holds.
            If SwControlloMaiRenderizzato_inherited = True Then
                SIDSelezionato = SIDTipoProblema1SelezionatoIniziale_internal
            Else
                SIDSelezionato = OggettoProblema.SIDTipoProblema1
            End If

            Return SIDSelezionato

        End Get
    End Property

    ''' <summary>
    ''' Same rule for level 2: the initial SID before the first Renderizza, then the level-2 SID
    ''' stored in the tag by the level-2 loader. It returns GUID_NULLO when nothing is selected or
    ''' the item has no tag.
    ''' </summary>
    Public ReadOnly Property SIDTipoProblema2Selezionato() As Guid
        Get

            Dim SIDSelezionato As Guid
            Dim OggettoProblema As OggettoTipoProblema

            Try
                OggettoProblema = CType(ImageComboBoxTipiProblema2.SelectedItem.Tag, OggettoTipoProblema)
                If OggettoProblema Is Nothing Then OggettoProblema = New OggettoTipoProblema(GUID_NULLO, GUID_NULLO, GUID_NULLO, "", "", "", "", "", "")
            Catch ex As Exception
                OggettoProblema = New OggettoTipoProblema(GUID_NULLO, GUID_NULLO, GUID_NULLO, "", "", "", "", "", "")
            End Try

            If SwControlloMaiRenderizzato_inherited = True Then
                SIDSelezionato = SIDTipoProblema2SelezionatoIniziale_internal
            Else
                SIDSelezionato = OggettoProblema.SIDTipoProblema2
            End If

            Return SIDSelezionato

        End Get
    End Property

    ''' <summary>
    ''' Same rule for level 3: the initial SID before the first Renderizza, then the level-3 SID
    ''' from the selected item's tag, or GUID_NULLO for an empty combo or the access-denied entry.
    ''' </summary>
    Public ReadOnly Property SIDTipoProblema3Selezionato() As Guid
        Get

            Dim SIDSelezionato As Guid
            Dim OggettoProblema As OggettoTipoProblema

            Try
                OggettoProblema = CType(ImageComboBoxTipiProblema3.SelectedItem.Tag, OggettoTipoProblema)
                If OggettoProblema Is Nothing Then OggettoProblema = New OggettoTipoProblema(GUID_NULLO, GUID_NULLO, GUID_NULLO, "", "", "", "", "", "")
            Catch ex As Exception
                OggettoProblema = New OggettoTipoProblema(GUID_NULLO, GUID_NULLO, GUID_NULLO, "", "", "", "", "", "")
            End Try

            If SwControlloMaiRenderizzato_inherited = True Then
                SIDSelezionato = SIDTipoProblema3SelezionatoIniziale_internal
            Else
                SIDSelezionato = OggettoProblema.SIDTipoProblema3
            End If

            Return SIDSelezionato

        End Get
    End Property

#End Region

End Class
