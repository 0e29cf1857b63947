' Dialog where the user picks a solution type across three cascading levels and records it as
' authorized for closing a problem type, which may itself sit at level one, two or three.
' ShowDialogConDati stores the caller's connection settings and problem-type chain, fills the
' first combo and only then shows the form. Picking in combo one reloads combo two, picking in
' combo two reloads combo three, and each item's Tag carries the identifiers of every level above
' it. ButtonOK_Click reads combo three's Tag and calls the stored-procedure wrapper for the
' problem depth, using the same depth test as the other three dispatch points.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.ImageControls

''' <summary>
''' Each loader opens its own SqlConnection and closes it before returning whenever Open succeeded,
''' so no connection outlives a single load. The only state carried between loads is the fields
''' below and the contents of the three combos.
''' </summary>
Public Class FormAggiungiTipoSoluzioneAutorizzatoChiusura
    ''' <summary>
    ''' Connection settings copied in by ShowDialogConDati. Every loader builds a new connection
    ''' string from NomeServer_internal and NomeDatabase_internal, so these must be set before any
    ''' Carica function runs.
    ''' </summary>
    Private NomeServer_internal As String = ""
    Private NomeDatabase_internal As String = ""
    ''' <summary>
    ''' Passed both to the SP helper created in ShowDialogConDati and to the separate SP created in
    ''' ButtonOK_Click; it stays 30 until ShowDialogConDati overwrites it.
    ''' </summary>
    Private ConnectionTimeOut_internal As Int16 = 30
    ''' <summary>
    ''' Organization scope: every query filters on it, every authorization function call receives
    ''' it, and every insert passes it.
    ''' </summary>
    Private SIDOrganizzazione_internal As Guid = GUID_NULLO
    ''' <summary>
    ''' The three problem identifiers fix the depth being configured. GUID_NULLO in
    ''' SIDTipoProblema2_internal means level one; otherwise GUID_NULLO in SIDTipoProblema3_internal
    ''' means level two; otherwise level three. A set level three with a GUID_NULLO level two still
    ''' counts as level one, because level two is tested first.
    ''' </summary>
    Private SIDTipoProblema1_internal As Guid = GUID_NULLO
    Private SIDTipoProblema2_internal As Guid = GUID_NULLO
    Private SIDTipoProblema3_internal As Guid = GUID_NULLO
    ''' <summary>
    ''' Identifiers to preselect in combos one and two; combo three has no preselection and always
    ''' starts on its first item. A value of GUID_NULLO matches the placeholder item at index 0.
    ''' </summary>
    Private SIDTipoSoluzione1Selezionato_internal As Guid = GUID_NULLO
    Private SIDTipoSoluzione2Selezionato_internal As Guid = GUID_NULLO
    ''' <summary>
    ''' Kept because every level-two reload sets ImageComboTipiSoluzione2.Enabled from it, which
    ''' would otherwise undo the lock applied in ShowDialogConDati. The level-one lock is not
    ''' stored: it is applied once, and only the error paths touch combo one's Enabled state
    ''' afterwards.
    ''' </summary>
    Private SwTipoSoluzione2Bloccato_internal As Boolean = False
    ''' <summary>
    ''' Created in ShowDialogConDati before any loader runs; every item image in the three combos
    ''' comes from its ImageListDinamica.
    ''' </summary>
    Private Icone_internal As LanleRix.IconeHardware.Icone
    ''' <summary>
    ''' Used here only to build connection strings; the inserts in ButtonOK_Click go through a
    ''' separate instance.
    ''' </summary>
    Private LogiXSP_internal As LanleRix.StoredProcedures.SP
    ''' <summary>
    ''' Entry point: stores all inputs, creates the helpers, fills combo one for the detected depth
    ''' and shows the form modally only if that load succeeded. Returns True once the dialog has
    ''' been shown and closed, whichever button closed it; returns False without showing anything if
    ''' the first load failed, after the loader has already displayed the error.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16, _
                                      ByVal SIDOrganizzazione As Guid, _
                                      ByVal SIDTipoProblema1 As Guid, _
                                      ByVal SIDTipoProblema2 As Guid, _
                                      ByVal SIDTipoProblema3 As Guid, _
                                      ByVal SIDTipoSoluzione1Selezionato As Guid, _
                                      ByVal SwTipoSoluzione1Bloccato As Boolean, _
                                      ByVal SIDTipoSoluzione2Selezionato As Guid, _
                                      ByVal SwTipoSoluzione2Bloccato As Boolean) As Boolean
        NomeServer_internal = NomeServer
        NomeDatabase_internal = NomeDatabase
        ConnectionTimeOut_internal = ConnectionTimeOut
        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDTipoProblema1_internal = SIDTipoProblema1
        SIDTipoProblema2_internal = SIDTipoProblema2
        SIDTipoProblema3_internal = SIDTipoProblema3

        SIDTipoSoluzione1Selezionato_internal = SIDTipoSoluzione1Selezionato
        ' Disabling combo one fixes the preselected level-one item for the user; the loader still
        ' fills it and sets its selection normally.
        If SwTipoSoluzione1Bloccato Then
            ImageComboTipiSoluzione1.Enabled = False
        End If
        SIDTipoSoluzione2Selezionato_internal = SIDTipoSoluzione2Selezionato
        SwTipoSoluzione2Bloccato_internal = SwTipoSoluzione2Bloccato
        If SwTipoSoluzione2Bloccato Then
            ImageComboTipiSoluzione2.Enabled = False
        End If

        ' Both helpers must exist before the loader below runs: it reads LogiXSP_internal for the
        ' connection string and Icone_internal for item images, and both are Nothing until these
        ' lines.
        LogiXSP_internal = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
        Icone_internal = New LanleRix.IconeHardware.Icone
        ' Depth dispatch in the same test order as ButtonOK_Click and the two SelectedIndexChanged
        ' handlers; a change here must be mirrored there. Example: problem 1 set, problem 2 set,
        ' problem 3 equal to GUID_NULLO selects CaricaTipiSoluzione1PerTipoProblema2.
        If SIDTipoProblema2 = GUID_NULLO Then
            ' NUOVO TIPO DI PROBLEMA DI PRIMO LIVELLO
            If CaricaTipiSoluzione1PerTipoProblema1() Then
                ' ShowDialog raises Load, so GlobalizzaControlli and the tab ordering run after
                ' the combos are already filled.
                ShowDialog()
                ShowDialogConDati = True
            End If
        Else
            If SIDTipoProblema3 = GUID_NULLO Then
                ' NUOVO TIPO DI PROBLEMA DI SECONDO LIVELLO
                If CaricaTipiSoluzione1PerTipoProblema2() Then
                    ShowDialog()
                    ShowDialogConDati = True
                End If
            Else
                ' NUOVO TIPO DI PROBLEMA DI TERZO LIVELLO
                If CaricaTipiSoluzione1PerTipoProblema3() Then
                    ShowDialog()
                    ShowDialogConDati = True
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Runs when ShowDialog displays the form: applies the localized texts, makes the three level
    ''' labels transparent and assigns the tab order.
    ''' </summary>
    Private Sub FormAggiungiTipoSoluzioneAutorizzato_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        GlobalizzaControlli()

        LabelDescrizioneTipoSoluzione1.BackColor = Color.Transparent
        LabelDescrizioneTipoSoluzione2.BackColor = Color.Transparent
        LabelDescrizioneTipoSoluzione3.BackColor = Color.Transparent
        ' Tab order runs combo then notes box for each level, then OK and Annulla, giving indices
        ' 0 to 7; a new control must be inserted at its place in this chain so the numbers stay
        ' sequential.
        Dim Indice As Integer = 0
        ImageComboTipiSoluzione1.TabIndex = Indice
        Indice = Indice + 1
        TextBoxNoteTipoSoluzione1.TabIndex = Indice
        Indice = Indice + 1
        ImageComboTipiSoluzione2.TabIndex = Indice
        Indice = Indice + 1
        TextBoxNoteTipoSoluzione2.TabIndex = Indice
        Indice = Indice + 1
        ImageComboTipiSoluzione3.TabIndex = Indice
        Indice = Indice + 1
        TextBoxNoteTipoSoluzione3.TabIndex = Indice
        Indice = Indice + 1
        ButtonOK.TabIndex = Indice
        Indice = Indice + 1
        ButtonAnnulla.TabIndex = Indice
    End Sub

    ''' <summary>
    ''' Sets the caption, the three level labels and both button texts from My.Resources, so the
    ''' form follows the resource culture.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        Me.Text = My.Resources.Selezionare_un_elemento

        LabelDescrizioneTipoSoluzione1.Text = My.Resources.Tipo_di_soluzione_di_primo_livello
        LabelDescrizioneTipoSoluzione2.Text = My.Resources.Tipo_di_soluzione_di_secondo_livello
        LabelDescrizioneTipoSoluzione3.Text = My.Resources.Tipo_di_soluzione_di_terzo_livello

        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla

    End Sub

    ''' <summary>
    ''' Fills combo one for a level-one problem: a placeholder item with all identifiers GUID_NULLO
    ''' first, then every level-one solution type of the organization except GUID_SISTEMA, ordered
    ''' by description, with no authorization filter. Returns False if the connection or the query
    ''' fails, after a message box and disabling all three combos; an empty result is not an error
    ''' and leaves only the placeholder.
    ''' </summary>
    Public Function CaricaTipiSoluzione1PerTipoProblema1() As Boolean
        ' TipoProblema di primo livello
        Dim Errore As Boolean = False
        Dim DescrizioneErrore As String = ""
        Dim NomeTabella As String = ""
        Dim SQL As String = ""
        ' SwSelected holds the combo index to select, -1 meaning the preselected SID was not seen;
        ' IndiceItem is the index of the item just added, the placeholder being 0.
        Dim SwSelected As Integer = -1
        Dim IndiceItem As Integer = 0
        Dim SIDTipoSoluzione1 As Guid
        Dim DescrizioneTipoSoluzione1 As String = ""
        Dim NoteTipoSoluzione1 As String = ""
        ' A new connection for this load only; it is closed below solely on the branch where Open
        ' succeeded.
        Dim ConnessioneDB As New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            ConnessioneDB.Open()
        Catch excEccezione As Exception
            Errore = True
            DescrizioneErrore = excEccezione.Message
        End Try

        If Errore = False Then
            ' CARICA IN ImageComboTipiSoluzione1
            '   Tutti
            Dim OggettoTipoSoluzione As New OggettoTipoSoluzione(GUID_NULLO, GUID_NULLO, GUID_NULLO, My.Resources.TUTTI_I_TIPI_SOLUZIONE, "", "", My.Resources.TUTTI_I_TIPI_SOLUZIONE, "", "")
            Dim ItemTipoSoluzione As New ImageControlItem
            ItemTipoSoluzione.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE1)
            ItemTipoSoluzione.Text = OggettoTipoSoluzione.DescrizioneTipoSoluzione1
            ItemTipoSoluzione.Tag = OggettoTipoSoluzione
            ImageComboTipiSoluzione1.AddItem(ItemTipoSoluzione)
            IndiceItem = 0
            ' A preselected value of GUID_NULLO picks the placeholder.
            If SIDTipoSoluzione1Selezionato_internal = GUID_NULLO Then
                SwSelected = IndiceItem
            End If
            SQL = "select SIDTipoSoluzione1, DescrizioneTipoSoluzione1, NoteTipoSoluzione1"
            SQL = SQL + "  from TipiSoluzione1"
            ' Only the organization's own types are listed, and the GUID_SISTEMA row is excluded
            ' from the choices.
            SQL = SQL + "  where SIDOrganizzazione = '" + SIDOrganizzazione_internal.ToString + "'"
            SQL = SQL + "    and SIDTipoSoluzione1 <> '" + GUID_SISTEMA.ToString + "'"
            SQL = SQL + "  order by DescrizioneTipoSoluzione1"
            Dim SQLComando As New SqlCommand(SQL, ConnessioneDB)
            Dim DBReader As SqlDataReader = Nothing
            Try
                ' A failure here is recorded rather than thrown; the connection is still closed
                ' below, because the Close call sits outside the reader branch.
                DBReader = SQLComando.ExecuteReader()
            Catch excEccezione As Exception
                DescrizioneErrore = excEccezione.Message
                Errore = True
            End Try
            If Errore = False Then
                With DBReader
                    ' Columns are read by position in select order, 0 to 2; changing the select
                    ' list means updating these indices. Description and note must be non-NULL
                    ' strings in the table, since they are read with GetString.
                    If .HasRows Then
                        Dim Indice As Integer
                        While .Read()
                            Indice = 0
                            SIDTipoSoluzione1 = .GetGuid(Indice)
                            Indice = Indice + 1
                            DescrizioneTipoSoluzione1 = Trim(.GetString(Indice))
                            Indice = Indice + 1
                            NoteTipoSoluzione1 = Trim(.GetString(Indice))
                            Dim OggettoTipoSoluzione1 As New OggettoTipoSoluzione(SIDTipoSoluzione1, GUID_NULLO, GUID_NULLO, DescrizioneTipoSoluzione1, "", "", NoteTipoSoluzione1, "", "")
                            Dim ItemTipoSoluzione1 As New ImageControlItem
                            ItemTipoSoluzione1.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE1)
                            ItemTipoSoluzione1.Text = OggettoTipoSoluzione1.DescrizioneTipoSoluzione1
                            ItemTipoSoluzione1.Tag = OggettoTipoSoluzione1
                            ImageComboTipiSoluzione1.AddItem(ItemTipoSoluzione1)
                            ' Worked example: a preselected SID matching the third row read gives
                            ' items placeholder 0 and rows 1, 2, 3, so SwSelected ends at 3, the
                            ' matching row's combo index.
                            IndiceItem = IndiceItem + 1
                            If SIDTipoSoluzione1Selezionato_internal = SIDTipoSoluzione1 Then
                                SwSelected = IndiceItem
                            End If
                        End While

                    End If
                    .Close()
                End With
            End If

            ConnessioneDB.Close()

        End If
        ' On error all combos are disabled, all note boxes cleared, and the caller never shows the
        ' dialog; otherwise a preselected SID that was not found falls back to index 0, the
        ' placeholder.
        If Errore Then
            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            ImageComboTipiSoluzione1.Enabled = False
            ImageComboTipiSoluzione2.Enabled = False
            ImageComboTipiSoluzione3.Enabled = False
            TextBoxNoteTipoSoluzione1.Text = ""
            TextBoxNoteTipoSoluzione2.Text = ""
            TextBoxNoteTipoSoluzione3.Text = ""
        ElseIf SwSelected <> -1 Then
            ' The selection set here is the one ImageComboTipiSoluzione1_SelectedIndexChanged
            ' reads to load level two.
            ImageComboTipiSoluzione1.SelectedIndex = SwSelected
        Else
            ImageComboTipiSoluzione1.SelectedIndex = 0
        End If
        Return Not (Errore)
    End Function

#Region " PROCEDURE PER IL CONTROLLO COMBO TIPI_SOLUZIONE2 "

    ''' <summary>
    ''' Refills combos two and three for a level-one problem from the chosen level-one SID, with no
    ''' authorization filter. A placeholder at index 0 carries the level-one SID and GUID_NULLO
    ''' below it. A GUID_NULLO input stops there with no query; otherwise the level-two types under
    ''' that parent are appended. Zero rows counts as failure: combos two and three and OK are
    ''' disabled without a message.
    ''' </summary>
    Public Function CaricaTipiSoluzione2PerTipiProblema1(ByVal SIDTipoSoluzione1 As Guid) As Boolean
        ' TipoProblema di primo livello
        Dim Errore As Boolean = False
        Dim DescrizioneErrore As String = ""
        Dim NomeTabella As String = ""
        Dim SQL As String = ""
        Dim SwSelected As Integer = -1
        Dim IndiceItem As Integer = 0
        Dim SIDTipoSoluzione2 As Guid
        Dim DescrizioneTipoSoluzione2 As String = ""
        Dim NoteTipoSoluzione2 As String = ""
        ' Combo three is cleared too, so it never shows children of a previous level-two choice
        ' while level two is reloading.
        ImageComboTipiSoluzione2.Items.Clear()
        ImageComboTipiSoluzione3.Items.Clear()
        ' Re-enables combo two after an earlier failed load may have disabled it, unless the
        ' caller locked it.
        ImageComboTipiSoluzione2.Enabled = Not SwTipoSoluzione2Bloccato_internal
        If SIDTipoSoluzione1 = GUID_NULLO Then
            SIDTipoSoluzione2 = GUID_NULLO
            ' The placeholder stands for every level-two type beneath the chosen level-one one;
            ' its description fills only the level-two slots of the object.
            Dim OggettoTipoSoluzione2 As New OggettoTipoSoluzione(SIDTipoSoluzione1, GUID_NULLO, GUID_NULLO, "", My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, "", "", My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, "")
            Dim ItemTipoSoluzione2 As New ImageControlItem
            ItemTipoSoluzione2.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE2)
            ItemTipoSoluzione2.Text = OggettoTipoSoluzione2.DescrizioneTipoSoluzione2
            ItemTipoSoluzione2.Tag = OggettoTipoSoluzione2
            ImageComboTipiSoluzione2.AddItem(ItemTipoSoluzione2)
            IndiceItem = 0
            If SIDTipoSoluzione2Selezionato_internal = GUID_NULLO Then
                SwSelected = IndiceItem
            End If
        Else
            ' Same placeholder as the other branch; it keeps the parent SID, so selecting it still
            ' carries the level-one choice down to combo three and the insert.
            Dim OggettoTipoSoluzione2 As New OggettoTipoSoluzione(SIDTipoSoluzione1, GUID_NULLO, GUID_NULLO, "", My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, "", "", My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, "")
            Dim ItemTipoSoluzione2 As New ImageControlItem
            ItemTipoSoluzione2.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE2)
            ItemTipoSoluzione2.Text = OggettoTipoSoluzione2.DescrizioneTipoSoluzione2
            ItemTipoSoluzione2.Tag = OggettoTipoSoluzione2
            ImageComboTipiSoluzione2.AddItem(ItemTipoSoluzione2)
            IndiceItem = 0
            If SIDTipoSoluzione2Selezionato_internal = GUID_NULLO Then
                SwSelected = IndiceItem
            End If
            Dim ConnessioneDB As New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
            Try
                ConnessioneDB.Open()
            Catch excEccezione As Exception
                Errore = True
                DescrizioneErrore = excEccezione.Message
            End Try

            If Errore = False Then
                SQL = "select SIDTipoSoluzione2, DescrizioneTipoSoluzione2, NoteTipoSoluzione2"
                SQL = SQL + "  from TipiSoluzione2"
                SQL = SQL + "  where SIDOrganizzazione = '" + SIDOrganizzazione_internal.ToString + "'"
                ' Only children of the given level-one SID are listed, ordered by description.
                SQL = SQL + "    and SIDTipoSoluzione1 = '" + SIDTipoSoluzione1.ToString + "'"
                SQL = SQL + "  order by DescrizioneTipoSoluzione2"
                Dim SQLComando As New SqlCommand(SQL, ConnessioneDB)
                Dim DBReader As SqlDataReader = Nothing
                Try
                    DBReader = SQLComando.ExecuteReader()
                Catch excEccezione As Exception
                    DescrizioneErrore = excEccezione.Message
                    Errore = True
                End Try
                If Errore = False Then
                    With DBReader
                        If .HasRows Then
                            Dim Indice As Integer
                            While .Read()
                                Indice = 0
                                SIDTipoSoluzione2 = .GetGuid(Indice)
                                Indice = Indice + 1
                                DescrizioneTipoSoluzione2 = Trim(.GetString(Indice))
                                Indice = Indice + 1
                                NoteTipoSoluzione2 = Trim(.GetString(Indice))
                                Dim OggettoTipoSoluzione12 As New OggettoTipoSoluzione(SIDTipoSoluzione1, SIDTipoSoluzione2, GUID_NULLO, "", DescrizioneTipoSoluzione2, "", "", NoteTipoSoluzione2, "")
                                Dim ItemTipoSoluzione12 As New ImageControlItem
                                ItemTipoSoluzione12.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE2)
                                ItemTipoSoluzione12.Text = OggettoTipoSoluzione12.DescrizioneTipoSoluzione2
                                ItemTipoSoluzione12.Tag = OggettoTipoSoluzione12
                                ImageComboTipiSoluzione2.AddItem(ItemTipoSoluzione12)
                                ' All rows are added at this level, so IndiceItem counts every
                                ' row; rows A and B with B preselected give SwSelected 2.
                                IndiceItem = IndiceItem + 1
                                If SIDTipoSoluzione2Selezionato_internal = SIDTipoSoluzione2 Then
                                    SwSelected = IndiceItem
                                End If
                            End While
                        Else
                            ' An empty child list is a failure here, unlike level one;
                            ' DescrizioneErrore stays empty and no message is shown, only the
                            ' controls change state.
                            Errore = True
                        End If
                        .Close()
                    End With
                End If

                ConnessioneDB.Close()

            End If
        End If
        ' Failure disables OK; only a successful level-three load enables it again.
        If Errore Then
            ImageComboTipiSoluzione2.Enabled = False
            ImageComboTipiSoluzione3.Enabled = False
            TextBoxNoteTipoSoluzione2.Text = ""
            TextBoxNoteTipoSoluzione3.Text = ""
            ButtonOK.Enabled = False
        ElseIf SwSelected <> -1 Then
            ' The selection set here is the one ImageComboTipiSoluzione2_SelectedIndexChanged
            ' reads to load level three.
            ImageComboTipiSoluzione2.SelectedIndex = SwSelected
        Else
            ImageComboTipiSoluzione2.SelectedIndex = 0
        End If
        Return Not (Errore)
    End Function

    ''' <summary>
    ''' Refills combo three for a level-one problem from the chosen level-one and level-two SIDs.
    ''' Its placeholder carries both parents and GUID_NULLO at level three, so submitting it records
    ''' everything below the level-two choice. With a GUID_NULLO level-two input only the
    ''' placeholder is shown and the load succeeds.
    ''' </summary>
    Public Function CaricaTipiSoluzione3PerTipiProblema1(ByVal SIDTipoSoluzione1 As Guid, ByVal SIDTipoSoluzione2 As Guid) As Boolean
        ' TipoProblema di primo livello
        Dim Errore As Boolean = False
        Dim DescrizioneErrore As String = ""
        Dim NomeTabella As String = ""
        Dim SQL As String = ""
        Dim SIDTipoSoluzione3 As Guid
        Dim DescrizioneTipoSoluzione3 As String = ""
        Dim NoteTipoSoluzione3 As String = ""
        ImageComboTipiSoluzione3.Items.Clear()
        ' SIDTipoSoluzione1 may also be GUID_NULLO here when level one is on its placeholder; the
        ' placeholder then carries GUID_NULLO at all three levels.
        If SIDTipoSoluzione2 = GUID_NULLO Then
            SIDTipoSoluzione3 = GUID_NULLO
            Dim OggettoTipoSoluzione1 As New OggettoTipoSoluzione(SIDTipoSoluzione1, SIDTipoSoluzione2, GUID_NULLO, "", "", My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, "", "", My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)
            Dim ItemTipoSoluzione3 As New ImageControlItem
            ItemTipoSoluzione3.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE3)
            ItemTipoSoluzione3.Text = OggettoTipoSoluzione1.DescrizioneTipoSoluzione3
            ItemTipoSoluzione3.Tag = OggettoTipoSoluzione1
            ImageComboTipiSoluzione3.AddItem(ItemTipoSoluzione3)
        Else
            Dim OggettoTipoSoluzione1 As New OggettoTipoSoluzione(SIDTipoSoluzione1, SIDTipoSoluzione2, GUID_NULLO, "", "", My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, "", "", My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)
            Dim ItemTipoSoluzione3 As New ImageControlItem
            ItemTipoSoluzione3.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE3)
            ItemTipoSoluzione3.Text = OggettoTipoSoluzione1.DescrizioneTipoSoluzione3
            ItemTipoSoluzione3.Tag = OggettoTipoSoluzione1
            ImageComboTipiSoluzione3.AddItem(ItemTipoSoluzione3)
            Dim ConnessioneDB As New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
            Try
                ConnessioneDB.Open()
            Catch excEccezione As Exception
                Errore = True
                DescrizioneErrore = excEccezione.Message
            End Try

            If Errore = False Then
                SQL = "select SIDTipoSoluzione3, DescrizioneTipoSoluzione3, NoteTipoSoluzione3"
                SQL = SQL + "  from TipiSoluzione3"
                SQL = SQL + "  where SIDOrganizzazione = '" + SIDOrganizzazione_internal.ToString + "'"
                SQL = SQL + "    and SIDTipoSoluzione1 = '" + SIDTipoSoluzione1.ToString + "'"
                SQL = SQL + "    and SIDTipoSoluzione2 = '" + SIDTipoSoluzione2.ToString + "'"
                SQL = SQL + "  order by DescrizioneTipoSoluzione3"
                Dim SQLComando As New SqlCommand(SQL, ConnessioneDB)
                Dim DBReader As SqlDataReader = Nothing
                Try
                    DBReader = SQLComando.ExecuteReader()
                Catch excEccezione As Exception
                    DescrizioneErrore = excEccezione.Message
                    Errore = True
                End Try
                If Errore = False Then
                    With DBReader
                        ' No preselection at this level: rows are appended and index 0, the
                        ' placeholder, is selected after the loop.
                        If .HasRows Then
                            Dim Indice As Integer
                            While .Read()
                                Indice = 0
                                SIDTipoSoluzione3 = .GetGuid(Indice)
                                Indice = Indice + 1
                                DescrizioneTipoSoluzione3 = Trim(.GetString(Indice))
                                Indice = Indice + 1
                                NoteTipoSoluzione3 = Trim(.GetString(Indice))
                                Dim OggettoTipoSoluzione13 As New OggettoTipoSoluzione(SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3, "", "", DescrizioneTipoSoluzione3, "", "", NoteTipoSoluzione3)
                                Dim ItemTipoSoluzione13 As New ImageControlItem
                                ItemTipoSoluzione13.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE3)
                                ItemTipoSoluzione13.Text = OggettoTipoSoluzione13.DescrizioneTipoSoluzione3
                                ItemTipoSoluzione13.Tag = OggettoTipoSoluzione13
                                ImageComboTipiSoluzione3.AddItem(ItemTipoSoluzione13)
                            End While
                        Else
                            ' A level-two parent with no level-three children fails the load,
                            ' leaving combo three disabled and OK off until another level-two
                            ' choice succeeds.
                            Errore = True
                        End If
                        .Close()
                    End With
                End If

                ConnessioneDB.Close()

            End If
        End If
        If Errore Then
            ImageComboTipiSoluzione3.Enabled = False
            TextBoxNoteTipoSoluzione3.Text = ""
            ButtonOK.Enabled = False
        Else
            ' This is the only place OK is enabled, which makes a loaded and selected combo three
            ' the precondition for ButtonOK_Click reading its Tag.
            ImageComboTipiSoluzione3.SelectedIndex = 0
            ImageComboTipiSoluzione3.Enabled = True
            ButtonOK.Enabled = True
        End If
        Return Not (Errore)
    End Function

#End Region

    ''' <summary>
    ''' Level-one combo for a level-two problem: same shape as CaricaTipiSoluzione1PerTipoProblema1,
    ''' but a fourth computed column from dbo.FNTipoProblemaTipoSoluzioneAutorizzatoChiusura decides
    ''' which rows appear. The function receives the organization, SIDTipoProblema1_internal with
    ''' GUID_NULLO for problem levels two and three, and the row's level-one SID with GUID_NULLO
    ''' below.
    ''' </summary>
    Public Function CaricaTipiSoluzione1PerTipoProblema2() As Boolean
        ' TipoProblema di secondo livello
        Dim Errore As Boolean = False
        Dim DescrizioneErrore As String = ""
        Dim NomeTabella As String = ""
        Dim SQL As String = ""
        Dim SwSelected As Integer = -1
        Dim IndiceItem As Integer = 0
        Dim SIDTipoSoluzione1 As Guid
        Dim DescrizioneTipoSoluzione1 As String = ""
        Dim NoteTipoSoluzione1 As String = ""
        Dim ConnessioneDB As New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            ConnessioneDB.Open()
        Catch excEccezione As Exception
            Errore = True
            DescrizioneErrore = excEccezione.Message
        End Try

        If Errore = False Then
            ' CARICA IN ImageComboTipiSoluzione1
            '   Tutti
            Dim OggettoTipoSoluzione As New OggettoTipoSoluzione(GUID_NULLO, GUID_NULLO, GUID_NULLO, My.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE, "", "", My.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE, "", "")
            Dim ItemTipoSoluzione As New ImageControlItem
            ItemTipoSoluzione.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE1)
            ItemTipoSoluzione.Text = OggettoTipoSoluzione.DescrizioneTipoSoluzione1
            ItemTipoSoluzione.Tag = OggettoTipoSoluzione
            ImageComboTipiSoluzione1.AddItem(ItemTipoSoluzione)
            IndiceItem = 0
            If SIDTipoSoluzione1Selezionato_internal = GUID_NULLO Then
                SwSelected = IndiceItem
            End If
            SQL = "select SIDTipoSoluzione1, DescrizioneTipoSoluzione1, NoteTipoSoluzione1,"
            ' Only the problem level above the one being configured is passed; the row's own
            ' SIDTipoSoluzione1 goes in as an unquoted column reference, so the function is
            ' evaluated per row.
            SQL = SQL + "   dbo.FNTipoProblemaTipoSoluzioneAutorizzatoChiusura('" + SIDOrganizzazione_internal.ToString + "',"
            SQL = SQL + "         '" + SIDTipoProblema1_internal.ToString + "',"
            SQL = SQL + "         '" + GUID_NULLO.ToString + "',"
            SQL = SQL + "         '" + GUID_NULLO.ToString + "',"
            SQL = SQL + "         SIDTipoSoluzione1,"
            SQL = SQL + "         '" + GUID_NULLO.ToString + "',"
            SQL = SQL + "         '" + GUID_NULLO.ToString + "')"
            SQL = SQL + "  from TipiSoluzione1"
            SQL = SQL + "  where SIDOrganizzazione = '" + SIDOrganizzazione_internal.ToString + "'"
            SQL = SQL + "    and SIDTipoSoluzione1 <> '" + GUID_SISTEMA.ToString + "'"
            SQL = SQL + "  order by DescrizioneTipoSoluzione1"
            Dim SQLComando As New SqlCommand(SQL, ConnessioneDB)
            Dim DBReader As SqlDataReader = Nothing
            Try
                DBReader = SQLComando.ExecuteReader()
            Catch excEccezione As Exception
                DescrizioneErrore = excEccezione.Message
                Errore = True
            End Try
            If Errore = False Then
                With DBReader
                    If .HasRows Then
                        Dim Indice As Integer
                        While .Read()
                            Indice = 0
                            SIDTipoSoluzione1 = .GetGuid(Indice)
                            Indice = Indice + 1
                            DescrizioneTipoSoluzione1 = Trim(.GetString(Indice))
                            Indice = Indice + 1
                            NoteTipoSoluzione1 = Trim(.GetString(Indice))
                            Indice = Indice + 1
                            ' Column 3 must be a non-NULL bit; rows where it is false are skipped
                            ' entirely, without advancing IndiceItem.
                            If .GetBoolean(Indice) Then
                                Dim OggettoTipoSoluzione1 As New OggettoTipoSoluzione(SIDTipoSoluzione1, GUID_NULLO, GUID_NULLO, DescrizioneTipoSoluzione1, "", "", NoteTipoSoluzione1, "", "")
                                Dim ItemTipoSoluzione1 As New ImageControlItem
                                ItemTipoSoluzione1.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE1)
                                ItemTipoSoluzione1.Text = OggettoTipoSoluzione1.DescrizioneTipoSoluzione1
                                ItemTipoSoluzione1.Tag = OggettoTipoSoluzione1
                                ImageComboTipiSoluzione1.AddItem(ItemTipoSoluzione1)
                                ' Worked example: rows A authorized, B not, C authorized and
                                ' preselected give items placeholder 0, A 1, C 2, so SwSelected is
                                ' 2, matching C's real combo index.
                                IndiceItem = IndiceItem + 1
                                If SIDTipoSoluzione1Selezionato_internal = SIDTipoSoluzione1 Then
                                    SwSelected = IndiceItem
                                End If
                            End If
                        End While
                    End If
                    .Close()
                End With
            End If

            ConnessioneDB.Close()

        End If
        ' If every row is filtered out the load still succeeds with only the placeholder, which is
        ' then selected.
        If Errore Then
            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            ImageComboTipiSoluzione1.Enabled = False
            ImageComboTipiSoluzione2.Enabled = False
            ImageComboTipiSoluzione3.Enabled = False
            TextBoxNoteTipoSoluzione1.Text = ""
            TextBoxNoteTipoSoluzione2.Text = ""
            TextBoxNoteTipoSoluzione3.Text = ""
        ElseIf SwSelected <> -1 Then
            ImageComboTipiSoluzione1.SelectedIndex = SwSelected
        Else
            ImageComboTipiSoluzione1.SelectedIndex = 0
        End If
        Return Not (Errore)
    End Function

    ''' <summary>
    ''' Level-two combo for a level-two problem, filtered through the same function with the row's
    ''' level-one and level-two SIDs and GUID_NULLO at level three. Enabled is set from the lock
    ''' flag before the combos are cleared, which the level-one-problem sibling does after clearing;
    ''' the end state is the same.
    ''' </summary>
    Public Function CaricaTipiSoluzione2PerTipiProblema2(ByVal SIDTipoSoluzione1 As Guid) As Boolean
        ' TipoProblema di Secondo livello
        ImageComboTipiSoluzione2.Enabled = Not SwTipoSoluzione2Bloccato_internal
        Dim Errore As Boolean = False
        Dim DescrizioneErrore As String = ""
        Dim NomeTabella As String = ""
        Dim SQL As String = ""
        Dim SwSelected As Integer = -1
        Dim IndiceItem As Integer = 0
        Dim SIDTipoSoluzione2 As Guid
        Dim DescrizioneTipoSoluzione2 As String = ""
        Dim NoteTipoSoluzione2 As String = ""
        ImageComboTipiSoluzione2.Items.Clear()
        ImageComboTipiSoluzione3.Items.Clear()
        If SIDTipoSoluzione1 = GUID_NULLO Then
            SIDTipoSoluzione2 = GUID_NULLO
            Dim OggettoTipoSoluzione2 As New OggettoTipoSoluzione(SIDTipoSoluzione1, GUID_NULLO, GUID_NULLO, "", My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, "", "", My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, "")
            Dim ItemTipoSoluzione2 As New ImageControlItem
            ItemTipoSoluzione2.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE2)
            ItemTipoSoluzione2.Text = OggettoTipoSoluzione2.DescrizioneTipoSoluzione2
            ItemTipoSoluzione2.Tag = OggettoTipoSoluzione2
            ImageComboTipiSoluzione2.AddItem(ItemTipoSoluzione2)
            IndiceItem = 0
            If SIDTipoSoluzione2Selezionato_internal = GUID_NULLO Then
                SwSelected = IndiceItem
            End If
        Else
            Dim OggettoTipoSoluzione2 As New OggettoTipoSoluzione(SIDTipoSoluzione1, GUID_NULLO, GUID_NULLO, "", My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, "", "", My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, "")
            Dim ItemTipoSoluzione2 As New ImageControlItem
            ItemTipoSoluzione2.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE2)
            ItemTipoSoluzione2.Text = OggettoTipoSoluzione2.DescrizioneTipoSoluzione2
            ItemTipoSoluzione2.Tag = OggettoTipoSoluzione2
            ImageComboTipiSoluzione2.AddItem(ItemTipoSoluzione2)
            IndiceItem = 0
            If SIDTipoSoluzione2Selezionato_internal = GUID_NULLO Then
                SwSelected = IndiceItem
            End If
            Dim ConnessioneDB As New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
            Try
                ConnessioneDB.Open()
            Catch excEccezione As Exception
                Errore = True
                DescrizioneErrore = excEccezione.Message
            End Try

            If Errore = False Then
                SQL = "select SIDTipoSoluzione2, DescrizioneTipoSoluzione2, NoteTipoSoluzione2,"
                SQL = SQL + "  dbo.FNTipoProblemaTipoSoluzioneAutorizzatoChiusura('" + SIDOrganizzazione_internal.ToString + "',"
                SQL = SQL + "        '" + SIDTipoProblema1_internal.ToString + "',"
                SQL = SQL + "        '" + GUID_NULLO.ToString + "',"
                SQL = SQL + "        '" + GUID_NULLO.ToString + "',"
                SQL = SQL + "        SIDTipoSoluzione1,"
                SQL = SQL + "        SIDTipoSoluzione2,"
                SQL = SQL + "'" + GUID_NULLO.ToString + "')"
                SQL = SQL + "  from TipiSoluzione2"
                SQL = SQL + "  where SIDOrganizzazione = '" + SIDOrganizzazione_internal.ToString + "'"
                SQL = SQL + "    and SIDTipoSoluzione1 = '" + SIDTipoSoluzione1.ToString + "'"
                SQL = SQL + "  order by DescrizioneTipoSoluzione2"
                Dim SQLComando As New SqlCommand(SQL, ConnessioneDB)
                Dim DBReader As SqlDataReader = Nothing
                Try
                    DBReader = SQLComando.ExecuteReader()
                Catch excEccezione As Exception
                    DescrizioneErrore = excEccezione.Message
                    Errore = True
                End Try
                If Errore = False Then
                    With DBReader
                        If .HasRows Then
                            Dim Indice As Integer
                            While .Read()
                                Indice = 0
                                SIDTipoSoluzione2 = .GetGuid(Indice)
                                Indice = Indice + 1
                                DescrizioneTipoSoluzione2 = Trim(.GetString(Indice))
                                Indice = Indice + 1
                                NoteTipoSoluzione2 = Trim(.GetString(Indice))
                                Indice = Indice + 1
                                ' Filtering happens per row on the client; HasRows is checked
                                ' before it, so rows that all fail the test still make a
                                ' successful load showing only the placeholder.
                                If .GetBoolean(Indice) Then
                                    Dim OggettoTipoSoluzione12 As New OggettoTipoSoluzione(SIDTipoSoluzione1, SIDTipoSoluzione2, GUID_NULLO, "", DescrizioneTipoSoluzione2, "", "", NoteTipoSoluzione2, "")
                                    Dim ItemTipoSoluzione12 As New ImageControlItem
                                    ItemTipoSoluzione12.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE2)
                                    ItemTipoSoluzione12.Text = OggettoTipoSoluzione12.DescrizioneTipoSoluzione2
                                    ItemTipoSoluzione12.Tag = OggettoTipoSoluzione12
                                    ImageComboTipiSoluzione2.AddItem(ItemTipoSoluzione12)
                                    IndiceItem = IndiceItem + 1
                                    If SIDTipoSoluzione2Selezionato_internal = SIDTipoSoluzione2 Then
                                        SwSelected = IndiceItem
                                    End If
                                End If
                            End While
                        Else
                            ' Only a query returning no rows at all counts as an error.
                            Errore = True
                        End If
                        .Close()
                    End With
                End If

                ConnessioneDB.Close()

            End If
        End If
        If Errore Then
            ImageComboTipiSoluzione2.Enabled = False
            ImageComboTipiSoluzione3.Enabled = False
            TextBoxNoteTipoSoluzione2.Text = ""
            TextBoxNoteTipoSoluzione3.Text = ""
            ButtonOK.Enabled = False
        ElseIf SwSelected <> -1 Then
            ImageComboTipiSoluzione2.SelectedIndex = SwSelected
        Else
            ImageComboTipiSoluzione2.SelectedIndex = 0
        End If
        Return Not (Errore)
    End Function

    ''' <summary>
    ''' Level-three combo for a level-two problem; the function now gets all three solution SIDs
    ''' from the row, with problem levels two and three still GUID_NULLO.
    ''' </summary>
    Public Function CaricaTipiSoluzione3PerTipiProblema2(ByVal SIDTipoSoluzione1 As Guid, ByVal SIDTipoSoluzione2 As Guid) As Boolean
        ' TipoProblema di secondo livello
        Dim Errore As Boolean = False
        Dim DescrizioneErrore As String = ""
        Dim NomeTabella As String = ""
        Dim SQL As String = ""
        Dim SIDTipoSoluzione3 As Guid
        Dim DescrizioneTipoSoluzione3 As String = ""
        Dim NoteTipoSoluzione3 As String = ""
        ImageComboTipiSoluzione3.Items.Clear()
        If SIDTipoSoluzione2 = GUID_NULLO Then
            SIDTipoSoluzione3 = GUID_NULLO
            Dim OggettoTipoSoluzione As New OggettoTipoSoluzione(SIDTipoSoluzione1, SIDTipoSoluzione2, GUID_NULLO, "", "", My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, "", "", My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)
            Dim ItemTipoSoluzione3 As New ImageControlItem
            ItemTipoSoluzione3.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE3)
            ItemTipoSoluzione3.Text = OggettoTipoSoluzione.DescrizioneTipoSoluzione3
            ItemTipoSoluzione3.Tag = OggettoTipoSoluzione
            ImageComboTipiSoluzione3.AddItem(ItemTipoSoluzione3)
        Else
            Dim OggettoTipoSoluzione As New OggettoTipoSoluzione(SIDTipoSoluzione1, SIDTipoSoluzione2, GUID_NULLO, "", "", My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, "", "", My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)
            Dim ItemTipoSoluzione3 As New ImageControlItem
            ItemTipoSoluzione3.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE3)
            ItemTipoSoluzione3.Text = OggettoTipoSoluzione.DescrizioneTipoSoluzione3
            ItemTipoSoluzione3.Tag = OggettoTipoSoluzione
            ImageComboTipiSoluzione3.AddItem(ItemTipoSoluzione3)
            Dim ConnessioneDB As New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
            Try
                ConnessioneDB.Open()
            Catch excEccezione As Exception
                Errore = True
                DescrizioneErrore = excEccezione.Message
            End Try

            If Errore = False Then
                SQL = "select SIDTipoSoluzione3, DescrizioneTipoSoluzione3, NoteTipoSoluzione3,"
                SQL = SQL + "  dbo.FNTipoProblemaTipoSoluzioneAutorizzatoChiusura('" + SIDOrganizzazione_internal.ToString + "',"
                SQL = SQL + "        '" + SIDTipoProblema1_internal.ToString + "',"
                SQL = SQL + "        '" + GUID_NULLO.ToString + "',"
                SQL = SQL + "        '" + GUID_NULLO.ToString + "',"
                SQL = SQL + "        SIDTipoSoluzione1,"
                SQL = SQL + "        SIDTipoSoluzione2,"
                ' Unlike the level-two query, the last argument is the row's own column, so
                ' authorization is tested for the exact level-three type.
                SQL = SQL + "        SIDTipoSoluzione3)"
                SQL = SQL + "  from TipiSoluzione3"
                SQL = SQL + "  where SIDOrganizzazione = '" + SIDOrganizzazione_internal.ToString + "'"
                SQL = SQL + "    and SIDTipoSoluzione1 = '" + SIDTipoSoluzione1.ToString + "'"
                SQL = SQL + "    and SIDTipoSoluzione2 = '" + SIDTipoSoluzione2.ToString + "'"
                SQL = SQL + "  order by DescrizioneTipoSoluzione3"
                Dim SQLComando As New SqlCommand(SQL, ConnessioneDB)
                Dim DBReader As SqlDataReader = Nothing
                Try
                    DBReader = SQLComando.ExecuteReader()
                Catch excEccezione As Exception
                    DescrizioneErrore = excEccezione.Message
                    Errore = True
                End Try
                If Errore = False Then
                    With DBReader
                        If .HasRows Then
                            Dim Indice As Integer
                            While .Read()
                                Indice = 0
                                SIDTipoSoluzione3 = .GetGuid(Indice)
                                Indice = Indice + 1
                                DescrizioneTipoSoluzione3 = Trim(.GetString(Indice))
                                Indice = Indice + 1
                                NoteTipoSoluzione3 = Trim(.GetString(Indice))
                                Indice = Indice + 1
                                ' Unauthorized children are dropped; no index tracking is needed
                                ' because level three has no preselection.
                                If .GetBoolean(Indice) Then
                                    Dim OggettoTipoSoluzione13 As New OggettoTipoSoluzione(SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3, "", "", DescrizioneTipoSoluzione3, "", "", NoteTipoSoluzione3)
                                    Dim ItemTipoSoluzione13 As New ImageControlItem
                                    ItemTipoSoluzione13.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE3)
                                    ItemTipoSoluzione13.Text = OggettoTipoSoluzione13.DescrizioneTipoSoluzione3
                                    ItemTipoSoluzione13.Tag = OggettoTipoSoluzione13
                                    ImageComboTipiSoluzione3.AddItem(ItemTipoSoluzione13)
                                End If
                            End While

                        Else
                            Errore = True
                        End If
                        .Close()
                    End With
                End If

                ConnessioneDB.Close()

            End If
        End If
        If Errore Then
            ImageComboTipiSoluzione3.Enabled = False
            TextBoxNoteTipoSoluzione3.Text = ""
            ButtonOK.Enabled = False
        Else
            ' Index 0 is always the placeholder, so OK submits the parent pair with GUID_NULLO at
            ' level three unless the user picks a specific level-three item.
            ImageComboTipiSoluzione3.SelectedIndex = 0
            ImageComboTipiSoluzione3.Enabled = True
            ButtonOK.Enabled = True
        End If
        Return Not (Errore)
    End Function

    ''' <summary>
    ''' Level-one combo for a level-three problem: same as the level-two variant except that the
    ''' authorization function also receives SIDTipoProblema2_internal, so the problem levels passed
    ''' are one and two.
    ''' </summary>
    Public Function CaricaTipiSoluzione1PerTipoProblema3() As Boolean
        ' TipoProblema di terzo livello
        Dim Errore As Boolean = False
        Dim DescrizioneErrore As String = ""
        Dim NomeTabella As String = ""
        Dim SQL As String = ""
        Dim SwSelected As Integer = -1
        Dim IndiceItem As Integer = 0
        Dim SIDTipoSoluzione1 As Guid
        Dim DescrizioneTipoSoluzione1 As String = ""
        Dim NoteTipoSoluzione1 As String = ""
        Dim ConnessioneDB As New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            ConnessioneDB.Open()
        Catch excEccezione As Exception
            Errore = True
            DescrizioneErrore = excEccezione.Message
        End Try

        If Errore = False Then
            ' CARICA IN ImageComboTipiSoluzione1
            '   Tutti
            Dim OggettoTipoSoluzione As New OggettoTipoSoluzione(GUID_NULLO, GUID_NULLO, GUID_NULLO, My.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE, "", "", My.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE, "", "")
            Dim ItemTipoSoluzione As New ImageControlItem
            ItemTipoSoluzione.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE1)
            ItemTipoSoluzione.Text = OggettoTipoSoluzione.DescrizioneTipoSoluzione1
            ItemTipoSoluzione.Tag = OggettoTipoSoluzione
            ImageComboTipiSoluzione1.AddItem(ItemTipoSoluzione)
            IndiceItem = 0
            If SIDTipoSoluzione1Selezionato_internal = GUID_NULLO Then
                SwSelected = IndiceItem
            End If
            SQL = "select SIDTipoSoluzione1, DescrizioneTipoSoluzione1, NoteTipoSoluzione1,"
            SQL = SQL + "   dbo.FNTipoProblemaTipoSoluzioneAutorizzatoChiusura('" + SIDOrganizzazione_internal.ToString + "',"
            SQL = SQL + "         '" + SIDTipoProblema1_internal.ToString + "',"
            ' This argument is the only difference from the query in
            ' CaricaTipiSoluzione1PerTipoProblema2.
            SQL = SQL + "         '" + SIDTipoProblema2_internal.ToString + "',"
            SQL = SQL + "         '" + GUID_NULLO.ToString + "',"
            SQL = SQL + "         SIDTipoSoluzione1,"
            SQL = SQL + "         '" + GUID_NULLO.ToString + "',"
            SQL = SQL + "         '" + GUID_NULLO.ToString + "')"
            SQL = SQL + "  from TipiSoluzione1"
            SQL = SQL + "  where SIDOrganizzazione = '" + SIDOrganizzazione_internal.ToString + "'"
            SQL = SQL + "    and SIDTipoSoluzione1 <> '" + GUID_SISTEMA.ToString + "'"
            SQL = SQL + "  order by DescrizioneTipoSoluzione1"
            Dim SQLComando As New SqlCommand(SQL, ConnessioneDB)
            Dim DBReader As SqlDataReader = Nothing
            Try
                DBReader = SQLComando.ExecuteReader()
            Catch excEccezione As Exception
                DescrizioneErrore = excEccezione.Message
                Errore = True
            End Try
            If Errore = False Then
                With DBReader
                    If .HasRows Then
                        Dim Indice As Integer
                        While .Read()
                            Indice = 0
                            SIDTipoSoluzione1 = .GetGuid(Indice)
                            Indice = Indice + 1
                            DescrizioneTipoSoluzione1 = Trim(.GetString(Indice))
                            Indice = Indice + 1
                            NoteTipoSoluzione1 = Trim(.GetString(Indice))
                            Indice = Indice + 1
                            If .GetBoolean(Indice) Then
                                Dim OggettoTipoSoluzione1 As New OggettoTipoSoluzione(SIDTipoSoluzione1, GUID_NULLO, GUID_NULLO, DescrizioneTipoSoluzione1, "", "", NoteTipoSoluzione1, "", "")
                                Dim ItemTipoSoluzione1 As New ImageControlItem
                                ItemTipoSoluzione1.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE1)
                                ItemTipoSoluzione1.Text = OggettoTipoSoluzione1.DescrizioneTipoSoluzione1
                                ItemTipoSoluzione1.Tag = OggettoTipoSoluzione1
                                ImageComboTipiSoluzione1.AddItem(ItemTipoSoluzione1)
                                ' Index tracking follows the filtered items, as in the level-two
                                ' variant, so SwSelected matches the combo position.
                                IndiceItem = IndiceItem + 1
                                If SIDTipoSoluzione1Selezionato_internal = SIDTipoSoluzione1 Then
                                    SwSelected = IndiceItem
                                End If
                            End If
                        End While
                    End If
                    .Close()
                End With
            End If

            ConnessioneDB.Close()

        End If
        ' The message shows the connection or query error text, the only failures that set
        ' DescrizioneErrore at this level.
        If Errore Then
            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            ImageComboTipiSoluzione1.Enabled = False
            ImageComboTipiSoluzione2.Enabled = False
            ImageComboTipiSoluzione3.Enabled = False
            TextBoxNoteTipoSoluzione1.Text = ""
            TextBoxNoteTipoSoluzione2.Text = ""
            TextBoxNoteTipoSoluzione3.Text = ""
        ElseIf SwSelected <> -1 Then
            ImageComboTipiSoluzione1.SelectedIndex = SwSelected
        Else
            ImageComboTipiSoluzione1.SelectedIndex = 0
        End If
        Return Not (Errore)
    End Function

    ''' <summary>
    ''' Level-two combo for a level-three problem; differs from CaricaTipiSoluzione2PerTipiProblema2
    ''' only by passing SIDTipoProblema2_internal to the function.
    ''' </summary>
    Public Function CaricaTipiSoluzione2PerTipiProblema3(ByVal SIDTipoSoluzione1 As Guid) As Boolean
        ' TipoProblema di terzo livello
        ImageComboTipiSoluzione2.Enabled = Not SwTipoSoluzione2Bloccato_internal
        Dim Errore As Boolean = False
        Dim DescrizioneErrore As String = ""
        Dim NomeTabella As String = ""
        Dim SQL As String = ""
        Dim SwSelected As Integer = -1
        Dim IndiceItem As Integer = 0
        Dim SIDTipoSoluzione2 As Guid
        Dim DescrizioneTipoSoluzione2 As String = ""
        Dim NoteTipoSoluzione2 As String = ""
        ImageComboTipiSoluzione2.Items.Clear()
        ImageComboTipiSoluzione3.Items.Clear()
        ' A GUID_NULLO level-one input skips the database entirely, so this branch cannot fail.
        If SIDTipoSoluzione1 = GUID_NULLO Then
            SIDTipoSoluzione2 = GUID_NULLO
            Dim OggettoTipoSoluzione2 As New OggettoTipoSoluzione(SIDTipoSoluzione1, GUID_NULLO, GUID_NULLO, "", My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, "", "", My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, "")
            Dim ItemTipoSoluzione2 As New ImageControlItem
            ItemTipoSoluzione2.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE2)
            ItemTipoSoluzione2.Text = OggettoTipoSoluzione2.DescrizioneTipoSoluzione2
            ItemTipoSoluzione2.Tag = OggettoTipoSoluzione2
            ImageComboTipiSoluzione2.AddItem(ItemTipoSoluzione2)
            IndiceItem = 0
            If SIDTipoSoluzione2Selezionato_internal = GUID_NULLO Then
                SwSelected = IndiceItem
            End If
        Else
            Dim OggettoTipoSoluzione2 As New OggettoTipoSoluzione(SIDTipoSoluzione1, GUID_NULLO, GUID_NULLO, "", My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, "", "", My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, "")
            Dim ItemTipoSoluzione2 As New ImageControlItem
            ItemTipoSoluzione2.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE2)
            ItemTipoSoluzione2.Text = OggettoTipoSoluzione2.DescrizioneTipoSoluzione2
            ItemTipoSoluzione2.Tag = OggettoTipoSoluzione2
            ImageComboTipiSoluzione2.AddItem(ItemTipoSoluzione2)
            IndiceItem = 0
            If SIDTipoSoluzione2Selezionato_internal = GUID_NULLO Then
                SwSelected = IndiceItem
            End If
            Dim ConnessioneDB As New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
            Try
                ConnessioneDB.Open()
            Catch excEccezione As Exception
                Errore = True
                DescrizioneErrore = excEccezione.Message
            End Try

            If Errore = False Then
                SQL = "select SIDTipoSoluzione2, DescrizioneTipoSoluzione2, NoteTipoSoluzione2,"
                SQL = SQL + "   dbo.FNTipoProblemaTipoSoluzioneAutorizzatoChiusura('" + SIDOrganizzazione_internal.ToString + "',"
                SQL = SQL + "         '" + SIDTipoProblema1_internal.ToString + "',"
                SQL = SQL + "         '" + SIDTipoProblema2_internal.ToString + "',"
                SQL = SQL + "         '" + GUID_NULLO.ToString + "',"
                SQL = SQL + "         SIDTipoSoluzione1,"
                SQL = SQL + "         SIDTipoSoluzione2,"
                SQL = SQL + "         '" + GUID_NULLO.ToString + "')"
                SQL = SQL + "  from TipiSoluzione2"
                SQL = SQL + "  where SIDOrganizzazione = '" + SIDOrganizzazione_internal.ToString + "'"
                SQL = SQL + "    and SIDTipoSoluzione1 = '" + SIDTipoSoluzione1.ToString + "'"
                SQL = SQL + "  order by DescrizioneTipoSoluzione2"
                Dim SQLComando As New SqlCommand(SQL, ConnessioneDB)
                Dim DBReader As SqlDataReader = Nothing
                Try
                    DBReader = SQLComando.ExecuteReader()
                Catch excEccezione As Exception
                    DescrizioneErrore = excEccezione.Message
                    Errore = True
                End Try
                If Errore = False Then
                    With DBReader
                        If .HasRows Then
                            Dim Indice As Integer
                            While .Read()
                                Indice = 0
                                SIDTipoSoluzione2 = .GetGuid(Indice)
                                Indice = Indice + 1
                                DescrizioneTipoSoluzione2 = Trim(.GetString(Indice))
                                Indice = Indice + 1
                                NoteTipoSoluzione2 = Trim(.GetString(Indice))
                                Indice = Indice + 1
                                If .GetBoolean(Indice) Then
                                    Dim OggettoTipoSoluzione12 As New OggettoTipoSoluzione(SIDTipoSoluzione1, SIDTipoSoluzione2, GUID_NULLO, "", DescrizioneTipoSoluzione2, "", "", NoteTipoSoluzione2, "")
                                    Dim ItemTipoSoluzione12 As New ImageControlItem
                                    ItemTipoSoluzione12.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE2)
                                    ItemTipoSoluzione12.Text = OggettoTipoSoluzione12.DescrizioneTipoSoluzione2
                                    ItemTipoSoluzione12.Tag = OggettoTipoSoluzione12
                                    ImageComboTipiSoluzione2.AddItem(ItemTipoSoluzione12)
                                    IndiceItem = IndiceItem + 1
                                    If SIDTipoSoluzione2Selezionato_internal = SIDTipoSoluzione2 Then
                                        SwSelected = IndiceItem
                                    End If
                                End If
                            End While
                        Else
                            ' Zero rows disables combo three and OK; choosing another level-one
                            ' type reloads and re-enables combo two unless it is locked.
                            Errore = True
                        End If
                        .Close()
                    End With
                End If

                ConnessioneDB.Close()

            End If
        End If
        If Errore Then
            ImageComboTipiSoluzione2.Enabled = False
            ImageComboTipiSoluzione3.Enabled = False
            TextBoxNoteTipoSoluzione2.Text = ""
            TextBoxNoteTipoSoluzione3.Text = ""
            ButtonOK.Enabled = False
        ElseIf SwSelected <> -1 Then
            ImageComboTipiSoluzione2.SelectedIndex = SwSelected
        Else
            ImageComboTipiSoluzione2.SelectedIndex = 0
        End If
        Return Not (Errore)
    End Function

    ''' <summary>
    ''' Level-three combo for a level-three problem: passes problem levels one and two plus the
    ''' row's three solution SIDs to the function, keeping only authorized rows under the given
    ''' parents.
    ''' </summary>
    Public Function CaricaTipiSoluzione3PerTipiProblema3(ByVal SIDTipoSoluzione1 As Guid, ByVal SIDTipoSoluzione2 As Guid) As Boolean
        ' TipoProblema di terzo livello
        Dim Errore As Boolean = False
        Dim DescrizioneErrore As String = ""
        Dim NomeTabella As String = ""
        Dim SQL As String = ""
        Dim SIDTipoSoluzione3 As Guid
        Dim DescrizioneTipoSoluzione3 As String = ""
        Dim NoteTipoSoluzione3 As String = ""
        ImageComboTipiSoluzione3.Items.Clear()
        If SIDTipoSoluzione2 = GUID_NULLO Then
            SIDTipoSoluzione3 = GUID_NULLO
            Dim OggettoTipoSoluzione1 As New OggettoTipoSoluzione(SIDTipoSoluzione1, SIDTipoSoluzione2, GUID_NULLO, "", "", My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, "", "", My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)
            Dim ItemTipoSoluzione3 As New ImageControlItem
            ItemTipoSoluzione3.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE3)
            ItemTipoSoluzione3.Text = OggettoTipoSoluzione1.DescrizioneTipoSoluzione3
            ItemTipoSoluzione3.Tag = OggettoTipoSoluzione1
            ImageComboTipiSoluzione3.AddItem(ItemTipoSoluzione3)
        Else
            Dim OggettoTipoSoluzione1 As New OggettoTipoSoluzione(SIDTipoSoluzione1, SIDTipoSoluzione2, GUID_NULLO, "", "", My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, "", "", My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)
            Dim ItemTipoSoluzione3 As New ImageControlItem
            ItemTipoSoluzione3.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE3)
            ItemTipoSoluzione3.Text = OggettoTipoSoluzione1.DescrizioneTipoSoluzione3
            ItemTipoSoluzione3.Tag = OggettoTipoSoluzione1
            ImageComboTipiSoluzione3.AddItem(ItemTipoSoluzione3)
            Dim ConnessioneDB As New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
            Try
                ConnessioneDB.Open()
            Catch excEccezione As Exception
                Errore = True
                DescrizioneErrore = excEccezione.Message
            End Try

            If Errore = False Then
                SQL = "select SIDTipoSoluzione3, DescrizioneTipoSoluzione3, NoteTipoSoluzione3,"
                SQL = SQL + "  dbo.FNTipoProblemaTipoSoluzioneAutorizzatoChiusura('" + SIDOrganizzazione_internal.ToString + "',"
                SQL = SQL + "        '" + SIDTipoProblema1_internal.ToString + "',"
                SQL = SQL + "        '" + SIDTipoProblema2_internal.ToString + "',"
                SQL = SQL + "        '" + GUID_NULLO.ToString + "',"
                SQL = SQL + "        SIDTipoSoluzione1,"
                SQL = SQL + "        SIDTipoSoluzione2,"
                SQL = SQL + "        SIDTipoSoluzione3)"
                SQL = SQL + "  from TipiSoluzione3"
                SQL = SQL + "  where SIDOrganizzazione = '" + SIDOrganizzazione_internal.ToString + "'"
                SQL = SQL + "    and SIDTipoSoluzione1 = '" + SIDTipoSoluzione1.ToString + "'"
                SQL = SQL + "    and SIDTipoSoluzione2 = '" + SIDTipoSoluzione2.ToString + "'"
                SQL = SQL + "  order by DescrizioneTipoSoluzione3"
                Dim SQLComando As New SqlCommand(SQL, ConnessioneDB)
                Dim DBReader As SqlDataReader = Nothing
                Try
                    DBReader = SQLComando.ExecuteReader()
                Catch excEccezione As Exception
                    DescrizioneErrore = excEccezione.Message
                    Errore = True
                End Try
                If Errore = False Then
                    With DBReader
                        If .HasRows Then
                            Dim Indice As Integer
                            While .Read()
                                Indice = 0
                                SIDTipoSoluzione3 = .GetGuid(Indice)
                                Indice = Indice + 1
                                DescrizioneTipoSoluzione3 = Trim(.GetString(Indice))
                                Indice = Indice + 1
                                NoteTipoSoluzione3 = Trim(.GetString(Indice))
                                Indice = Indice + 1
                                If .GetBoolean(Indice) Then
                                    Dim OggettoTipoSoluzione13 As New OggettoTipoSoluzione(SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3, "", "", DescrizioneTipoSoluzione3, "", "", NoteTipoSoluzione3)
                                    Dim ItemTipoSoluzione13 As New ImageControlItem
                                    ItemTipoSoluzione13.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE3)
                                    ItemTipoSoluzione13.Text = OggettoTipoSoluzione13.DescrizioneTipoSoluzione3
                                    ItemTipoSoluzione13.Tag = OggettoTipoSoluzione13
                                    ImageComboTipiSoluzione3.AddItem(ItemTipoSoluzione13)
                                End If
                            End While

                        Else
                            Errore = True
                        End If
                        .Close()
                    End With
                End If

                ConnessioneDB.Close()

            End If
        End If
        ' Same outcome rule as the other level-three loaders: success selects the placeholder and
        ' enables OK, failure disables both combo three and OK.
        If Errore Then
            ImageComboTipiSoluzione3.Enabled = False
            TextBoxNoteTipoSoluzione3.Text = ""
            ButtonOK.Enabled = False
        Else
            ImageComboTipiSoluzione3.SelectedIndex = 0
            ImageComboTipiSoluzione3.Enabled = True
            ButtonOK.Enabled = True
        End If
        Return Not (Errore)
    End Function

    ''' <summary>
    ''' Saves the selection: the Tag of combo three already holds all three solution SIDs, so only
    ''' that combo is read. The stored-procedure wrapper is chosen by the same depth test as
    ''' ShowDialogConDati and receives the problem SIDs down to that depth. ErroreProcedura and
    ''' DescrizioneErrore are read from the SP instance created in this call.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        Dim LogiXSP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        ' Needs an item selected in combo three, which a successful level-three load provides by
        ' selecting index 0. Example: level one A with the level-two placeholder gives a Tag of A,
        ' GUID_NULLO, GUID_NULLO.
        Dim OggettoTipoSoluzione As OggettoTipoSoluzione = ImageComboTipiSoluzione3.SelectedItem.Tag
        If SIDTipoProblema2_internal = GUID_NULLO Then
            ' False is passed as the third argument on all three branches.
            LogiXSP.SPTipoProblema1AggiungiTipoSoluzioneAutorizzatoChiusura(NomeServer_internal, NomeDatabase_internal, False, SIDOrganizzazione_internal, SIDTipoProblema1_internal, OggettoTipoSoluzione.SIDTipoSoluzione1, OggettoTipoSoluzione.SIDTipoSoluzione2, OggettoTipoSoluzione.SIDTipoSoluzione3)
        ElseIf SIDTipoProblema3_internal = GUID_NULLO Then
            LogiXSP.SPTipoProblema2AggiungiTipoSoluzioneAutorizzatoChiusura(NomeServer_internal, NomeDatabase_internal, False, SIDOrganizzazione_internal, SIDTipoProblema1_internal, SIDTipoProblema2_internal, OggettoTipoSoluzione.SIDTipoSoluzione1, OggettoTipoSoluzione.SIDTipoSoluzione2, OggettoTipoSoluzione.SIDTipoSoluzione3)
        Else
            LogiXSP.SPTipoProblema3AggiungiTipoSoluzioneAutorizzatoChiusura(NomeServer_internal, NomeDatabase_internal, False, SIDOrganizzazione_internal, SIDTipoProblema1_internal, SIDTipoProblema2_internal, SIDTipoProblema3_internal, OggettoTipoSoluzione.SIDTipoSoluzione1, OggettoTipoSoluzione.SIDTipoSoluzione2, OggettoTipoSoluzione.SIDTipoSoluzione3)
        End If
        ' On failure the dialog stays open so the user can change the selection and retry; on
        ' success it closes, and ShowDialogConDati then returns True.
        If LogiXSP.ErroreProcedura Then
            MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        Else
            MsgBox(My.Resources.L_oggetto_è_stato_aggiunto_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
            Close()
        End If

    End Sub

    Private Sub ImageComboTipiSoluzione1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboTipiSoluzione1.Load

    End Sub

    ''' <summary>
    ''' Shows the notes of the chosen level-one item and reloads level two through the loader for
    ''' the current depth, passing the item's level-one SID, which is GUID_NULLO for the
    ''' placeholder.
    ''' </summary>
    Private Sub ImageComboTipiSoluzione1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiSoluzione1.SelectedIndexChanged
        Dim OggettoTipoSoluzione As OggettoTipoSoluzione = ImageComboTipiSoluzione1.SelectedItem.Tag
        TextBoxNoteTipoSoluzione1.Text = OggettoTipoSoluzione.NoteTipoSoluzione1
        If SIDTipoProblema2_internal = GUID_NULLO Then
            CaricaTipiSoluzione2PerTipiProblema1(OggettoTipoSoluzione.SIDTipoSoluzione1)
        ElseIf SIDTipoProblema3_internal = GUID_NULLO Then
            CaricaTipiSoluzione2PerTipiProblema2(OggettoTipoSoluzione.SIDTipoSoluzione1)
        Else
            CaricaTipiSoluzione2PerTipiProblema3(OggettoTipoSoluzione.SIDTipoSoluzione1)
        End If
    End Sub

    Private Sub ImageComboTipiSoluzione2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboTipiSoluzione2.Load

    End Sub

    ''' <summary>
    ''' Shows the chosen level-two item's notes and reloads combo three with the item's level-one
    ''' and level-two SIDs; the placeholder's level-two SID is GUID_NULLO, which gives combo three
    ''' only its placeholder.
    ''' </summary>
    Private Sub ImageComboTipiSoluzione2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiSoluzione2.SelectedIndexChanged
        Dim OggettoTipoSoluzione As OggettoTipoSoluzione = ImageComboTipiSoluzione2.SelectedItem.Tag
        TextBoxNoteTipoSoluzione2.Text = OggettoTipoSoluzione.NoteTipoSoluzione2
        If SIDTipoProblema2_internal = GUID_NULLO Then
            CaricaTipiSoluzione3PerTipiProblema1(OggettoTipoSoluzione.SIDTipoSoluzione1, OggettoTipoSoluzione.SIDTipoSoluzione2)
        ElseIf SIDTipoProblema3_internal = GUID_NULLO Then
            CaricaTipiSoluzione3PerTipiProblema2(OggettoTipoSoluzione.SIDTipoSoluzione1, OggettoTipoSoluzione.SIDTipoSoluzione2)
        Else
            CaricaTipiSoluzione3PerTipiProblema3(OggettoTipoSoluzione.SIDTipoSoluzione1, OggettoTipoSoluzione.SIDTipoSoluzione2)
        End If
    End Sub

    Private Sub ImageComboGruppiSupporto_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboTipiSoluzione3.Load

    End Sub

    ''' <summary>
    ''' Only shows the notes of the chosen level-three item; nothing else reloads from it, and
    ''' ButtonOK_Click reads the selection directly.
    ''' </summary>
    Private Sub ImageComboTipiSoluzione3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiSoluzione3.SelectedIndexChanged
        Dim OggettoTipoSoluzione As OggettoTipoSoluzione = ImageComboTipiSoluzione3.SelectedItem.Tag
        TextBoxNoteTipoSoluzione3.Text = OggettoTipoSoluzione.NoteTipoSoluzione3

    End Sub

End Class
