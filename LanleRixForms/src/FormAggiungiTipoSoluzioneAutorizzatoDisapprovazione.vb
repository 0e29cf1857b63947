' Runs a modal dialog where the user picks a three-level solution type for an organization and a
' problem chain, then passes the chosen triple to the SP method for that chain. ShowDialogConDati
' stores its inputs in fields and works out the problem depth from which problem GUIDs equal
' GUID_NULLO. It fills combo 1 for that depth and only then shows the form. Each combo's
' SelectedIndexChanged handler reloads the combo below it with the loader for the same depth, so a
' choice cascades from level 1 to level 3. ButtonOK_Click saves the GUIDs held by the item
' selected in combo 3.
Imports LanleRix.Moduli
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware

Imports System
Imports System.Windows.Forms

Imports System.Data.SqlClient

Public Class FormAggiungiTipoSoluzioneAutorizzatoDisapprovazione

#Region "Declarations"
   ''' <summary>
   ''' Every loader passes the server and database names to StringaConnessione and opens a new
   ''' connection with the result. The stored timeout is used only to build the SP instance in
   ''' ButtonOK_Click.
   ''' </summary>
   Private NomeServer_internal As String = ""
   Private NomeDatabase_internal As String = ""
   Private ConnectionTimeOut_internal As Int16 = 30

   ''' <summary>
   ''' These GUIDs are the problem chain the dialog serves. Depth comes from which entries equal
   ''' GUID_NULLO. If problem 2 is GUID_NULLO the depth is 1; otherwise, if problem 3 is GUID_NULLO,
   ''' the depth is 2; otherwise it is 3. ShowDialogConDati, both cascading handlers and
   ''' ButtonOK_Click branch on this same test, so the tests must stay in this order. The
   ''' organization GUID filters every query.
   ''' </summary>
   Private SIDOrganizzazione_internal As Guid = GUID_NULLO
   Private SIDTipoProblema1_internal As Guid = GUID_NULLO
   Private SIDTipoProblema2_internal As Guid = GUID_NULLO
   Private SIDTipoProblema3_internal As Guid = GUID_NULLO

   ''' <summary>
   ''' These are the GUIDs to preselect in combos 1 and 2 after loading. If a GUID is not among the
   ''' loaded rows, the loader falls back to index 0. Combo 3 has no preselection.
   ''' </summary>
   Private SIDTipoSoluzione1Selezionato_internal As Guid = GUID_NULLO
   Private SIDTipoSoluzione2Selezionato_internal As Guid = GUID_NULLO
   ''' <summary>
   ''' Only the level-2 lock is kept in a field. The level-2 loaders re-enable combo 2 after every
   ''' successful reload, so they need this flag to put the lock back. Combo 1 is disabled once in
   ''' ShowDialogConDati, and its successful loads never change Enabled.
   ''' </summary>
   Private SwTipoSoluzione2Bloccato_internal As Boolean = False

   ''' <summary>
   ''' Both fields are created in ShowDialogConDati before any loader runs. The loaders read
   ''' Icone_internal for item images and LogiXSP_internal for the connection string, so a loader
   ''' must not be called before ShowDialogConDati.
   ''' </summary>
   Private Icone_internal As Icone
   Private LogiXSP_internal As SP

#End Region

#Region "General"

    ''' <summary>
    ''' Callers enter here. The method copies its arguments into fields, applies the lock flags,
    ''' creates the helpers, loads combo 1 for the detected depth and only then shows the form
    ''' modally. It returns True only when the form closes with DialogResult.OK, which
    ''' ButtonOK_Click sets after a successful save. If the first load fails, the form is never
    ''' shown and the method returns False. Example: SIDTipoProblema2 = GUID_NULLO selects
    ''' CaricaTipiSoluzione1PerTipoProblema1, whatever SIDTipoProblema3 holds.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16, _
                                      ByVal SIDOrganizzazione As Guid, _
                                      ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid, _
                                      ByVal SIDTipoSoluzione1Selezionato As Guid, ByVal SwTipoSoluzione1Bloccato As Boolean, _
                                      ByVal SIDTipoSoluzione2Selezionato As Guid, ByVal SwTipoSoluzione2Bloccato As Boolean) As Boolean

        NomeServer_internal = NomeServer
        NomeDatabase_internal = NomeDatabase
        ConnectionTimeOut_internal = ConnectionTimeOut

        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDTipoProblema1_internal = SIDTipoProblema1
        SIDTipoProblema2_internal = SIDTipoProblema2
        SIDTipoProblema3_internal = SIDTipoProblema3

        SIDTipoSoluzione1Selezionato_internal = SIDTipoSoluzione1Selezionato
        ' Disabling combo 1 before loading leaves the user with only the preselected level-1 item.
        ' The level-1 loaders change Enabled only on failure, so this lock stays in force.
        If SwTipoSoluzione1Bloccato Then
            ImageComboTipiSoluzione1.Enabled = False
        End If

        SIDTipoSoluzione2Selezionato_internal = SIDTipoSoluzione2Selezionato
        SwTipoSoluzione2Bloccato_internal = SwTipoSoluzione2Bloccato
        ' Combo 2 is disabled now, but each successful level-2 load enables it again. The flag is
        ' therefore also kept in SwTipoSoluzione2Bloccato_internal so those loads can reapply it.
        If SwTipoSoluzione2Bloccato Then
            ImageComboTipiSoluzione2.Enabled = False
        End If

        ' Both helpers must exist before the load below, because every loader reads these fields.
        LogiXSP_internal = New SP(ConnectionTimeOut)
        Icone_internal = New Icone

        ' Loading happens before ShowDialog, so the form's Load event (localized texts and tab
        ' order) runs afterwards on combos that are already filled. The three branches repeat the
        ' depth test used by the cascading handlers.
        If SIDTipoProblema2 = GUID_NULLO Then
            If CaricaTipiSoluzione1PerTipoProblema1() Then
                Return ShowDialog() = DialogResult.OK
            End If
        ElseIf SIDTipoProblema3 = GUID_NULLO Then
            If CaricaTipiSoluzione1PerTipoProblema2() Then
                Return ShowDialog() = DialogResult.OK
            End If
        Else
            If CaricaTipiSoluzione1PerTipoProblema3() Then
                Return ShowDialog() = DialogResult.OK
            End If
        End If

        ' This line is reached when the level-1 loader reports failure. The loader has already
        ' shown its message and disabled the combos.
        Return False
    End Function

    ''' <summary>
    ''' This runs when ShowDialog starts, after combo 1 has been filled. It sets the localized
    ''' texts, makes the three level labels transparent and fixes the tab order: combo then notes
    ''' for levels 1, 2 and 3 in turn, then OK and Annulla.
    ''' </summary>
    Private Sub FormAggiungiTipoSoluzioneAutorizzato_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles MyBase.Load

        GlobalizzaControlli()

        LabelDescrizioneTipoSoluzione1.BackColor = Color.Transparent
        LabelDescrizioneTipoSoluzione2.BackColor = Color.Transparent
        LabelDescrizioneTipoSoluzione3.BackColor = Color.Transparent

        ' One counter walks the controls top to bottom, so combo 1 gets 0 and Annulla gets 7.
        ' Inserting a control only means placing its assignment at the right point in the
        ' sequence.
        Dim TabIndex As Int32 = 0

        ImageComboTipiSoluzione1.TabIndex = TabIndex
        TabIndex += 1
        TextBoxNoteTipoSoluzione1.TabIndex = TabIndex
        TabIndex += 1

        ImageComboTipiSoluzione2.TabIndex = TabIndex
        TabIndex += 1
        TextBoxNoteTipoSoluzione2.TabIndex = TabIndex
        TabIndex += 1

        ImageComboTipiSoluzione3.TabIndex = TabIndex
        TabIndex += 1
        TextBoxNoteTipoSoluzione3.TabIndex = TabIndex
        TabIndex += 1

        ButtonOK.TabIndex = TabIndex
        TabIndex += 1
        ButtonAnnulla.TabIndex = TabIndex

    End Sub

    ''' <summary>
    ''' Replaces the form caption, the three level labels and the button captions with strings from
    ''' the project resources. It is public and called from the Load handler.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        Me.Text = My.Resources.Resources.Selezionare_un_elemento

        LabelDescrizioneTipoSoluzione1.Text = My.Resources.Resources.Tipo_di_soluzione_di_primo_livello
        LabelDescrizioneTipoSoluzione2.Text = My.Resources.Resources.Tipo_di_soluzione_di_secondo_livello
        LabelDescrizioneTipoSoluzione3.Text = My.Resources.Resources.Tipo_di_soluzione_di_terzo_livello

        ButtonOK.Text = My.Resources.Resources.OK
        ButtonAnnulla.Text = My.Resources.Resources.Annulla

    End Sub

    ''' <summary>
    ''' Loads combo 1 at depth 1. It adds a GUID_NULLO row labelled TUTTI_I_TIPI_SOLUZIONE, then
    ''' every level-1 solution type of the organization except GUID_SISTEMA, sorted by description,
    ''' with no authorization filter. An empty table is not an error; combo 1 then holds just the
    ''' first row. A failed open or query shows a message, disables all three combos, clears the
    ''' notes and returns False.
    ''' </summary>
    Public Function CaricaTipiSoluzione1PerTipoProblema1() As Boolean
        Dim cn As SqlConnection
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader = Nothing

        Dim Errore As Boolean = False
        Dim MessaggioErrore As String = ""

        Dim sql As String = ""
        ' Indice stays -1 unless the preselected GUID turns up. Riga tracks the combo index of the
        ' last added item and starts at 0 for the synthetic row.
        Dim Indice As Integer = -1
        Dim Riga As Integer = 0

        cn = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, _
                                                                   NomeDatabase_internal))
        Try
            ' A failed Open is recorded rather than thrown. The method therefore always reaches
            ' the shared error handling at its end, and the query block is skipped.
            cn.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message

        End Try

        If Errore = False Then

            Dim SIDTipoSoluzione1 As Guid
            Dim DescrizioneTipoSoluzione1 As String = ""
            Dim NoteTipoSoluzione1 As String = ""

            Dim TSN1 As OggettoTipoSoluzione
            Dim IC As ImageControls.ImageControlItem
            Dim counter As Integer

            ' This synthetic first row has GUID_NULLO at all three levels, with the resource text
            ' as its level-1 description and notes. Choosing it sends GUID_NULLO to the level-2
            ' loader, which then offers only its own synthetic row.
            TSN1 = New OggettoTipoSoluzione(GUID_NULLO, _
                                            GUID_NULLO, _
                                            GUID_NULLO, _
                                            My.Resources.TUTTI_I_TIPI_SOLUZIONE, _
                                            "", "", _
                                            My.Resources.TUTTI_I_TIPI_SOLUZIONE, _
                                            "", "")
            IC = New ImageControls.ImageControlItem
            IC.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE1)
            IC.Text = TSN1.DescrizioneTipoSoluzione1
            IC.Tag = TSN1
            ImageComboTipiSoluzione1.AddItem(IC)

            Riga = 0
            ' A GUID_NULLO preselection maps to index 0, the synthetic row.
            If SIDTipoSoluzione1Selezionato_internal = GUID_NULLO Then
                Indice = Riga
            End If

            ' The column order must match the ordinal reads below: 0 is the GUID, 1 the
            ' description, 2 the notes. The organization and the excluded GUID are bound as
            ' parameters rather than concatenated into the text.
            sql = "select SIDTipoSoluzione1, DescrizioneTipoSoluzione1, NoteTipoSoluzione1"
            sql = sql & "  from TipiSoluzione1"
            sql = sql & "  where SIDOrganizzazione = @SIDOrganizzazione"
            sql = sql & "    and SIDTipoSoluzione1 <> @GuidSistema"
            sql = sql & "  order by DescrizioneTipoSoluzione1"

            cmd = New SqlCommand(sql, cn)
            cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            cmd.Parameters.AddWithValue("@GuidSistema", GUID_SISTEMA)
            ' A failed ExecuteReader is recorded like a failed Open. The connection is still
            ' closed below, because that close sits outside this inner check.
            Try
                dr = cmd.ExecuteReader()
            Catch ex As Exception
                MessaggioErrore = ex.Message
                Errore = True
            End Try

            If Errore = False Then

                With dr
                    ' When there are no rows the loop is skipped, and combo 1 keeps only the
                    ' synthetic row. At this level that still counts as success.
                    If .HasRows Then
                        While .Read()
                            counter = 0

                            SIDTipoSoluzione1 = .GetGuid(counter)
                            counter += 1

                            ' Descriptions and notes are trimmed, so padded stored values show and
                            ' compare without trailing spaces.
                            DescrizioneTipoSoluzione1 = Trim(.GetString(counter))
                            counter += 1

                            NoteTipoSoluzione1 = Trim(.GetString(counter))

                            ' Only the level-1 parts of the object are filled. Levels 2 and 3 stay
                            ' GUID_NULLO or empty until the user moves down the cascade.
                            TSN1 = New OggettoTipoSoluzione(SIDTipoSoluzione1, _
                                                           GUID_NULLO, _
                                                           GUID_NULLO, _
                                                           DescrizioneTipoSoluzione1, _
                                                           "", "", _
                                                           NoteTipoSoluzione1, _
                                                           "", "")
                            IC = New ImageControls.ImageControlItem
                            IC.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE1)
                            IC.Text = TSN1.DescrizioneTipoSoluzione1
                            IC.Tag = TSN1
                            ImageComboTipiSoluzione1.AddItem(IC)

                            ' Riga is incremented before the match, so it equals the new item's
                            ' combo index. Example: rows A, B and C after the synthetic row take
                            ' indexes 1, 2 and 3. A preselection equal to B's GUID sets Indice to
                            ' 2.
                            Riga += 1
                            If SIDTipoSoluzione1Selezionato_internal = SIDTipoSoluzione1 Then
                                Indice = Riga
                            End If
                        End While
                    End If
                    .Close()
                End With
            End If
            cn.Close()
        End If

        ' All three combos are disabled and the notes cleared. ShowDialogConDati then returns
        ' False without showing the form.
        If Errore = True Then
            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            ImageComboTipiSoluzione1.Enabled = False
            ImageComboTipiSoluzione2.Enabled = False
            ImageComboTipiSoluzione3.Enabled = False
            TextBoxNoteTipoSoluzione1.Text = ""
            TextBoxNoteTipoSoluzione2.Text = ""
            TextBoxNoteTipoSoluzione3.Text = ""
        Else
            ' The selection made here is what ImageComboTipiSoluzione1_SelectedIndexChanged reacts
            ' to when it loads combo 2. A preselection that was not found (Indice = -1) falls back
            ' to the synthetic row.
            If Indice <> -1 Then
                ImageComboTipiSoluzione1.SelectedIndex = Indice
            Else
                ImageComboTipiSoluzione1.SelectedIndex = 0
            End If
        End If

        Return Not Errore
    End Function

    ''' <summary>
    ''' Loads combo 2 at depth 1 and is called by combo 1's handler with the selected level-1 GUID.
    ''' A GUID_NULLO parent gives only the synthetic row and runs no query. Otherwise the synthetic
    ''' row is followed by every level-2 type under that parent, unfiltered. A query that returns no
    ''' rows counts as failure without a message: combos 2 and 3 and OK are disabled.
    ''' </summary>
    Public Function CaricaTipiSoluzione2PerTipiProblema1(ByVal SIDTipoSoluzione1 As Guid) As Boolean
        Dim cn As SqlConnection
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader = Nothing

        Dim Errore As Boolean = False
        Dim MessaggioErrore As String = ""

        Dim sql As String
        Dim Indice As Integer = -1
        Dim Riga As Integer = 0

        Dim SIDTipoSoluzione2 As Guid
        Dim DescrizioneTipoSoluzione2 As String = ""
        Dim NoteTipoSoluzione2 As String = ""

        Dim TS2 As OggettoTipoSoluzione
        Dim IC As ImageControls.ImageControlItem
        Dim counter As Integer

        ' Both lower combos are emptied first, so items left over from an earlier level-1 choice
        ' never mix with the new list. Combo 3 is refilled by the cascade from combo 2.
        ImageComboTipiSoluzione2.Items.Clear()
        ImageComboTipiSoluzione3.Items.Clear()

        ' The all-types row at level 1 has nothing under it, so only the GUID_NULLO level-2 row is
        ' offered. Example: Indice becomes 0 when SIDTipoSoluzione2Selezionato_internal is
        ' GUID_NULLO and otherwise stays -1; both cases select index 0.
        If SIDTipoSoluzione1 = GUID_NULLO Then

            SIDTipoSoluzione2 = GUID_NULLO

            TS2 = New OggettoTipoSoluzione(SIDTipoSoluzione1, _
                                           GUID_NULLO, _
                                           GUID_NULLO, _
                                           "", _
                                           My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, _
                                           "", "", _
                                           My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, _
                                           "")
            IC = New ImageControls.ImageControlItem
            IC.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE2)
            IC.Text = TS2.DescrizioneTipoSoluzione2
            IC.Tag = TS2
            ImageComboTipiSoluzione2.AddItem(IC)

            Riga = 0
            If SIDTipoSoluzione2Selezionato_internal = GUID_NULLO Then
                Indice = Riga
            End If

        Else

            Dim TSN1 As OggettoTipoSoluzione
            Dim TS1 As OggettoTipoSoluzione

            ' For a real parent, the synthetic row keeps the parent GUID at level 1 and GUID_NULLO
            ' at level 2. Picking it lets the user stop at level 1 while still saving that parent.
            TSN1 = New OggettoTipoSoluzione(SIDTipoSoluzione1, _
                                           GUID_NULLO, _
                                           GUID_NULLO, _
                                           "", _
                                           My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, _
                                           "", "", _
                                           My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, _
                                           "")
            IC = New ImageControls.ImageControlItem
            IC.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE2)
            IC.Text = TSN1.DescrizioneTipoSoluzione2
            IC.Tag = TSN1
            ImageComboTipiSoluzione2.AddItem(IC)

            Riga = 0
            If SIDTipoSoluzione2Selezionato_internal = GUID_NULLO Then
                Indice = Riga
            End If

            ' The connection is opened only in this branch. A GUID_NULLO parent never touches the
            ' database.
            cn = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, _
                                                                       NomeDatabase_internal))
            Try
                cn.Open()
            Catch ex As Exception
                Errore = True
                MessaggioErrore = ex.Message

            End Try

            If Errore = False Then

                sql = "select SIDTipoSoluzione2, DescrizioneTipoSoluzione2, NoteTipoSoluzione2"
                sql = sql & "  from TipiSoluzione2"
                sql = sql & "  where SIDOrganizzazione = @SIDOrganizzazione"
                ' Only children of the chosen level-1 type within the organization are listed.
                sql = sql & "    and SIDTipoSoluzione1 = @SIDTipoSoluzione1"
                sql = sql & "  order by DescrizioneTipoSoluzione2"

                cmd = New SqlCommand(sql, cn)
                cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
                cmd.Parameters.AddWithValue("@SIDTipoSoluzione1", SIDTipoSoluzione1)
                Try
                    dr = cmd.ExecuteReader()
                Catch ex As Exception
                    MessaggioErrore = ex.Message
                    Errore = True
                End Try

                If Errore = False Then

                    With dr
                        If .HasRows Then
                            While .Read()
                                counter = 0

                                SIDTipoSoluzione2 = .GetGuid(counter)
                                counter += 1

                                DescrizioneTipoSoluzione2 = Trim(.GetString(counter))
                                counter += 1

                                NoteTipoSoluzione2 = Trim(.GetString(counter))

                                TS1 = New OggettoTipoSoluzione(SIDTipoSoluzione1, _
                                                               SIDTipoSoluzione2, _
                                                               GUID_NULLO, _
                                                               "", _
                                                               DescrizioneTipoSoluzione2, _
                                                               "", "", _
                                                               NoteTipoSoluzione2, _
                                                               "")

                                IC = New ImageControls.ImageControlItem
                                IC.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE2)
                                IC.Text = TS1.DescrizioneTipoSoluzione2
                                IC.Tag = TS1
                                ImageComboTipiSoluzione2.AddItem(IC)

                                Riga += 1
                                If SIDTipoSoluzione2Selezionato_internal = SIDTipoSoluzione2 Then
                                    Indice = Riga
                                End If
                            End While
                        Else
                            ' A parent with no children is treated as failure. MessaggioErrore is
                            ' still empty here, so the error block below disables the combos
                            ' without a message box.
                            Errore = True
                        End If
                        .Close()
                    End With
                End If
                cn.Close()
            End If
        End If

        ' Failure disables combos 2 and 3, clears their notes and turns OK off. The save reads
        ' combo 3's selection, so OK must not stay on when combo 3 is empty.
        If Errore = True Then
            ImageComboTipiSoluzione2.Enabled = False
            ImageComboTipiSoluzione3.Enabled = False
            TextBoxNoteTipoSoluzione2.Text = ""
            TextBoxNoteTipoSoluzione3.Text = ""

            ButtonOK.Enabled = False
            If MessaggioErrore <> "" Then
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        Else
            If Indice <> -1 Then
                ImageComboTipiSoluzione2.SelectedIndex = Indice
            Else
                ImageComboTipiSoluzione2.SelectedIndex = 0
            End If
            ' An earlier failed load may have disabled combo 2. A successful load enables it again
            ' unless the caller locked it.
            ImageComboTipiSoluzione2.Enabled = Not SwTipoSoluzione2Bloccato_internal

        End If

        Return Not Errore
    End Function

    ''' <summary>
    ''' Loads combo 3 at depth 1 and is called by combo 2's handler with the level-1 and level-2
    ''' GUIDs of the selected item. There is no preselection; the synthetic row at index 0 is always
    ''' selected. Success enables combo 3 and OK. A child query with no rows disables both without a
    ''' message.
    ''' </summary>
    Public Function CaricaTipiSoluzione3PerTipiProblema1(ByVal SIDTipoSoluzione1 As Guid, ByVal SIDTipoSoluzione2 As Guid) As Boolean
        Dim cn As SqlConnection
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader = Nothing

        Dim Errore As Boolean = False
        Dim MessaggioErrore As String = ""

        Dim sql As String

        Dim SIDTipoSoluzione3 As Guid
        Dim DescrizioneTipoSoluzione3 As String = ""
        Dim NoteTipoSoluzione3 As String = ""

        Dim TS3 As OggettoTipoSoluzione
        Dim IC As ImageControls.ImageControlItem
        Dim counter As Integer

        ImageComboTipiSoluzione3.Items.Clear()

        ' Il primo tipo di soluzione di livello 3 è quello quando è selezionata la soluzione genitore.
        '  Questo primo elemento sulla combo verrà utilizzato per autorizzare tutti i tipi di soluzione che non abbiano livello 3.
        If SIDTipoSoluzione2 = GUID_NULLO Then

            ' With no level-2 choice, no query runs and only the GUID_NULLO level-3 row exists.
            ' Example: parent X with GUID_NULLO at level 2 makes the save use the triple (X,
            ' GUID_NULLO, GUID_NULLO). With the all-types row at level 1, all three GUIDs are
            ' GUID_NULLO.
            SIDTipoSoluzione3 = GUID_NULLO

            TS3 = New OggettoTipoSoluzione(SIDTipoSoluzione1, _
                                           SIDTipoSoluzione2, _
                                           GUID_NULLO, _
                                           "", "", _
                                           My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, _
                                           "", "", _
                                           My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)
            IC = New ImageControls.ImageControlItem
            IC.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE3)
            IC.Text = TS3.DescrizioneTipoSoluzione3
            IC.Tag = TS3
            ImageComboTipiSoluzione3.AddItem(IC)

        Else

            Dim TS2 As OggettoTipoSoluzione

            ' This synthetic row carries both parent GUIDs and GUID_NULLO at level 3, so the user
            ' can stop at level 2.
            TS2 = New OggettoTipoSoluzione(SIDTipoSoluzione1, _
                                           SIDTipoSoluzione2, _
                                           GUID_NULLO, _
                                           "", "", _
                                            My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, _
                                           "", "", _
                                            My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)
            IC = New ImageControls.ImageControlItem
            IC.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE3)
            IC.Text = TS2.DescrizioneTipoSoluzione3
            IC.Tag = TS2
            ImageComboTipiSoluzione3.AddItem(IC)

            cn = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, _
                                                                       NomeDatabase_internal))
            Try
                cn.Open()
            Catch ex As Exception
                Errore = True
                MessaggioErrore = ex.Message

            End Try

            If Errore = False Then

                ' Level-3 rows are matched on the organization and on both parent GUIDs.
                sql = "select SIDTipoSoluzione3, DescrizioneTipoSoluzione3, NoteTipoSoluzione3"
                sql = sql & "  from TipiSoluzione3"
                sql = sql & "  where SIDOrganizzazione = @SIDOrganizzazione"
                sql = sql & "    and SIDTipoSoluzione1 = @SIDTipoSoluzione1"
                sql = sql & "    and SIDTipoSoluzione2 = @SIDTipoSoluzione2"
                sql = sql & "  order by DescrizioneTipoSoluzione3"

                cmd = New SqlCommand(sql, cn)
                cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
                cmd.Parameters.AddWithValue("@SIDTipoSoluzione1", SIDTipoSoluzione1)
                cmd.Parameters.AddWithValue("@SIDTipoSoluzione2", SIDTipoSoluzione2)
                Try
                    dr = cmd.ExecuteReader()
                Catch ex As Exception
                    MessaggioErrore = ex.Message
                    Errore = True
                End Try

                If Errore = False Then

                    With dr
                        If .HasRows Then
                            While .Read()
                                counter = 0

                                SIDTipoSoluzione3 = .GetGuid(counter)
                                counter += 1

                                DescrizioneTipoSoluzione3 = Trim(.GetString(counter))
                                counter += 1

                                NoteTipoSoluzione3 = Trim(.GetString(counter))

                                TS2 = New OggettoTipoSoluzione(SIDTipoSoluzione1, _
                                                               SIDTipoSoluzione2, _
                                                               SIDTipoSoluzione3, _
                                                               "", "", _
                                                               DescrizioneTipoSoluzione3, _
                                                               "", "", _
                                                               NoteTipoSoluzione3)
                                IC = New ImageControls.ImageControlItem
                                IC.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE3)
                                IC.Text = TS2.DescrizioneTipoSoluzione3
                                IC.Tag = TS2
                                ImageComboTipiSoluzione3.AddItem(IC)

                            End While
                        Else
                            Errore = True
                        End If
                        .Close()
                    End With
                End If
                cn.Close()
            End If
        End If

        If Errore = True Then
            ImageComboTipiSoluzione3.Enabled = False
            TextBoxNoteTipoSoluzione3.Text = ""
            ButtonOK.Enabled = False
            If MessaggioErrore <> "" Then
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        Else
            ' The synthetic row is always selected here, and Enabled is reset because an earlier
            ' failed load may have cleared it.
            ImageComboTipiSoluzione3.SelectedIndex = 0
            ImageComboTipiSoluzione3.Enabled = True

            ' OK is turned back on only once combo 3 has items, because ButtonOK_Click reads the
            ' item selected there.
            ButtonOK.Enabled = True
        End If

        Return Not Errore

    End Function

    ''' <summary>
    ''' Loads combo 1 at depth 2. The first row is labelled
    ''' TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE. A level-1 type is offered only when
    ''' dbo.FNTipoProblemaTipoSoluzioneAutorizzatoDisapprovazione returns true for it. Rows that
    ''' fail the check are skipped. If every row fails, only the first row remains, and that is not
    ''' treated as an error. Failure handling matches the depth-1 loader.
    ''' </summary>
    Public Function CaricaTipiSoluzione1PerTipoProblema2() As Boolean
        Dim cn As SqlConnection
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader = Nothing

        Dim Errore As Boolean = False
        Dim MessaggioErrore As String = ""

        Dim sql As String
        Dim Indice As Integer = -1
        Dim Riga As Integer = 0

        cn = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, _
                                                                   NomeDatabase_internal))
        Try
            cn.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message

        End Try

        If Errore = False Then

            Dim SIDTipoSoluzione1 As Guid
            Dim DescrizioneTipoSoluzione1 As String = ""
            Dim NoteTipoSoluzione1 As String = ""

            Dim TSN1 As OggettoTipoSoluzione
            Dim IC As ImageControls.ImageControlItem
            Dim counter As Integer

            TSN1 = New OggettoTipoSoluzione(GUID_NULLO, _
                                           GUID_NULLO, _
                                           GUID_NULLO, _
                                           My.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE, _
                                           "", "", _
                                           My.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE, _
                                           "", "")
            IC = New ImageControls.ImageControlItem
            IC.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE1)
            IC.Text = TSN1.DescrizioneTipoSoluzione1
            IC.Tag = TSN1
            ImageComboTipiSoluzione1.AddItem(IC)

            Riga = 0
            If SIDTipoSoluzione1Selezionato_internal = GUID_NULLO Then
                Indice = Riga
            End If

            ' The function receives the organization, the level-1 problem, GUID_NULLO for problem
            ' levels 2 and 3, the row's level-1 type, and GUID_NULLO for solution levels 2 and 3.
            ' Its result is the fourth column, read with GetBoolean. The single @GuidNullo
            ' parameter is reused in every GUID_NULLO slot.
            sql = "select SIDTipoSoluzione1, DescrizioneTipoSoluzione1, NoteTipoSoluzione1,"
            sql = sql & "   dbo.FNTipoProblemaTipoSoluzioneAutorizzatoDisapprovazione(@SIDOrganizzazione,"
            sql = sql & "         @SIDTipoProblema1,"
            sql = sql & "         @GuidNullo,"
            sql = sql & "         @GuidNullo,"
            sql = sql & "         SIDTipoSoluzione1,"
            sql = sql & "         @GuidNullo,"
            sql = sql & "         @GuidNullo)"
            sql = sql & "  from TipiSoluzione1"
            sql = sql & "  where SIDOrganizzazione = @SIDOrganizzazione"
            sql = sql & "    and SIDTipoSoluzione1 <> @GuidSistema"
            sql = sql & "  order by DescrizioneTipoSoluzione1"

            cmd = New SqlCommand(sql, cn)
            cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            cmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1_internal)
            cmd.Parameters.AddWithValue("@GuidNullo", GUID_NULLO)
            cmd.Parameters.AddWithValue("@GuidSistema", GUID_SISTEMA)
            Try
                dr = cmd.ExecuteReader()
            Catch ex As Exception
                MessaggioErrore = ex.Message
                Errore = True
            End Try

            If Errore = False Then

                With dr
                    If .HasRows Then
                        While .Read()
                            counter = 0

                            SIDTipoSoluzione1 = .GetGuid(counter)
                            counter += 1

                            DescrizioneTipoSoluzione1 = Trim(.GetString(counter))
                            counter += 1

                            NoteTipoSoluzione1 = Trim(.GetString(counter))
                            counter += 1

                            ' Rows whose check is false are dropped without touching Riga, so Riga
                            ' still equals the combo index of the last added item. Example: rows A
                            ' (true), B (false) and C (true) give A index 1 and C index 2.
                            If .GetBoolean(counter) Then

                                TSN1 = New OggettoTipoSoluzione(SIDTipoSoluzione1, _
                                                               GUID_NULLO, _
                                                               GUID_NULLO, _
                                                               DescrizioneTipoSoluzione1, _
                                                               "", "", _
                                                               NoteTipoSoluzione1, _
                                                               "", "")
                                IC = New ImageControls.ImageControlItem
                                IC.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE1)
                                IC.Text = TSN1.DescrizioneTipoSoluzione1
                                IC.Tag = TSN1
                                ImageComboTipiSoluzione1.AddItem(IC)

                                Riga += 1
                                If SIDTipoSoluzione1Selezionato_internal = SIDTipoSoluzione1 Then
                                    Indice = Riga
                                End If
                            End If
                        End While
                    End If
                    .Close()
                End With
            End If
            cn.Close()
        End If

        If Errore = True Then
            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            ImageComboTipiSoluzione1.Enabled = False
            ImageComboTipiSoluzione2.Enabled = False
            ImageComboTipiSoluzione3.Enabled = False
            TextBoxNoteTipoSoluzione1.Text = ""
            TextBoxNoteTipoSoluzione2.Text = ""
            TextBoxNoteTipoSoluzione3.Text = ""
        Else
            If Indice <> -1 Then
                ImageComboTipiSoluzione1.SelectedIndex = Indice
            Else
                ImageComboTipiSoluzione1.SelectedIndex = 0
            End If
        End If

        Return Not Errore
    End Function

    ''' <summary>
    ''' Loads combo 2 at depth 2. It has the same structure and error rules as
    ''' CaricaTipiSoluzione2PerTipiProblema1, but keeps a child row only when the function returns
    ''' true for the level-1 problem and the row's level-1 and level-2 types. An empty table is an
    ''' error. Rows that are all filtered out leave only the synthetic row, and the load still
    ''' succeeds.
    ''' </summary>
    Public Function CaricaTipiSoluzione2PerTipiProblema2(ByVal SIDTipoSoluzione1 As Guid) As Boolean
        Dim cn As SqlConnection
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader = Nothing

        Dim Errore As Boolean = False
        Dim MessaggioErrore As String = ""

        Dim sql As String
        Dim Indice As Integer = -1
        Dim Riga As Integer = 0

        Dim SIDTipoSoluzione2 As Guid
        Dim DescrizioneTipoSoluzione2 As String = ""
        Dim NoteTipoSoluzione2 As String = ""

        Dim TS2 As OggettoTipoSoluzione
        Dim IC As ImageControls.ImageControlItem
        Dim counter As Integer

        ImageComboTipiSoluzione2.Items.Clear()
        ImageComboTipiSoluzione3.Items.Clear()

        If SIDTipoSoluzione1 = GUID_NULLO Then

            SIDTipoSoluzione2 = GUID_NULLO

            TS2 = New OggettoTipoSoluzione(SIDTipoSoluzione1, _
                                           GUID_NULLO, _
                                           GUID_NULLO, _
                                           "", _
                                           My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, _
                                           "", "", _
                                           My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, _
                                           "")
            IC = New ImageControls.ImageControlItem
            IC.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE2)
            IC.Text = TS2.DescrizioneTipoSoluzione2
            IC.Tag = TS2
            ImageComboTipiSoluzione2.AddItem(IC)

            Riga = 0
            If SIDTipoSoluzione2Selezionato_internal = GUID_NULLO Then
                Indice = Riga
            End If

        Else

            Dim TSN1 As OggettoTipoSoluzione
            Dim TS1 As OggettoTipoSoluzione

            TSN1 = New OggettoTipoSoluzione(SIDTipoSoluzione1, _
                                           GUID_NULLO, _
                                           GUID_NULLO, _
                                           "", _
                                           My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, _
                                           "", "", _
                                           My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, _
                                           "")
            IC = New ImageControls.ImageControlItem
            IC.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE2)
            IC.Text = TSN1.DescrizioneTipoSoluzione2
            IC.Tag = TSN1
            ImageComboTipiSoluzione2.AddItem(IC)

            Riga = 0
            If SIDTipoSoluzione2Selezionato_internal = GUID_NULLO Then
                Indice = Riga
            End If

            cn = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, _
                                                                       NomeDatabase_internal))
            Try
                cn.Open()
            Catch ex As Exception
                Errore = True
                MessaggioErrore = ex.Message

            End Try

            If Errore = False Then

                ' The level-3 solution slot gets GUID_NULLO because these are level-2 rows.
                ' SIDTipoSoluzione1 and SIDTipoSoluzione2 are read from each row of
                ' TipiSoluzione2.
                sql = "select SIDTipoSoluzione2, DescrizioneTipoSoluzione2, NoteTipoSoluzione2,"
                sql = sql & "  dbo.FNTipoProblemaTipoSoluzioneAutorizzatoDisapprovazione(@SIDOrganizzazione,"
                sql = sql & "        @SIDTipoProblema1,"
                sql = sql & "        @GuidNullo,"
                sql = sql & "        @GuidNullo,"
                sql = sql & "        SIDTipoSoluzione1,"
                sql = sql & "        SIDTipoSoluzione2,"
                sql = sql & "@GuidNullo)"
                sql = sql & "  from TipiSoluzione2"
                sql = sql & "  where SIDOrganizzazione = @SIDOrganizzazione"
                sql = sql & "    and SIDTipoSoluzione1 = @SIDTipoSoluzione1"
                sql = sql & "  order by DescrizioneTipoSoluzione2"

                cmd = New SqlCommand(sql, cn)
                cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
                cmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1_internal)
                cmd.Parameters.AddWithValue("@GuidNullo", GUID_NULLO)
                cmd.Parameters.AddWithValue("@SIDTipoSoluzione1", SIDTipoSoluzione1)
                Try
                    dr = cmd.ExecuteReader()
                Catch ex As Exception
                    MessaggioErrore = ex.Message
                    Errore = True
                End Try

                If Errore = False Then

                    With dr
                        If .HasRows Then
                            While .Read()
                                counter = 0

                                SIDTipoSoluzione2 = .GetGuid(counter)
                                counter += 1

                                DescrizioneTipoSoluzione2 = Trim(.GetString(counter))
                                counter += 1

                                NoteTipoSoluzione2 = Trim(.GetString(counter))
                                counter += 1

                                If .GetBoolean(counter) Then

                                    TS1 = New OggettoTipoSoluzione(SIDTipoSoluzione1, _
                                                                   SIDTipoSoluzione2, _
                                                                   GUID_NULLO, _
                                                                   "", _
                                                                   DescrizioneTipoSoluzione2, _
                                                                   "", "", _
                                                                   NoteTipoSoluzione2, _
                                                                   "")

                                    IC = New ImageControls.ImageControlItem
                                    IC.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE2)
                                    IC.Text = TS1.DescrizioneTipoSoluzione2
                                    IC.Tag = TS1
                                    ImageComboTipiSoluzione2.AddItem(IC)

                                    ' Riga moves only for kept rows, so the preselection index
                                    ' stays aligned with the filtered combo.
                                    Riga += 1
                                    If SIDTipoSoluzione2Selezionato_internal = SIDTipoSoluzione2 Then
                                        Indice = Riga
                                    End If
                                End If
                            End While
                        Else
                            ' This branch fires only when the parent has no level-2 rows at all.
                            ' Rows that exist but are all filtered out fall through as success.
                            Errore = True
                        End If
                        .Close()
                    End With
                End If
                cn.Close()
            End If
        End If

        If Errore = True Then
            ImageComboTipiSoluzione2.Enabled = False
            ImageComboTipiSoluzione3.Enabled = False
            TextBoxNoteTipoSoluzione2.Text = ""
            TextBoxNoteTipoSoluzione3.Text = ""
            ButtonOK.Enabled = False
            If MessaggioErrore <> "" Then
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        Else
            If Indice <> -1 Then
                ImageComboTipiSoluzione2.SelectedIndex = Indice
            Else
                ImageComboTipiSoluzione2.SelectedIndex = 0
            End If
            ImageComboTipiSoluzione2.Enabled = Not SwTipoSoluzione2Bloccato_internal
        End If

        Return Not Errore
    End Function

    ''' <summary>
    ''' Loads combo 3 at depth 2 and is filtered like the other depth-2 loaders, using the row's
    ''' full solution triple. Success selects the synthetic row and enables combo 3 and OK. The two
    ''' parent GUIDs come from the item selected in combo 2.
    ''' </summary>
    Public Function CaricaTipiSoluzione3PerTipiProblema2(ByVal SIDTipoSoluzione1 As Guid, ByVal SIDTipoSoluzione2 As Guid) As Boolean
        Dim cn As SqlConnection
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader = Nothing

        Dim Errore As Boolean = False
        Dim MessaggioErrore As String = ""

        Dim sql As String

        Dim SIDTipoSoluzione3 As Guid
        Dim DescrizioneTipoSoluzione3 As String = ""
        Dim NoteTipoSoluzione3 As String = ""

        Dim TS3 As OggettoTipoSoluzione
        Dim IC As ImageControls.ImageControlItem
        Dim counter As Integer

        ImageComboTipiSoluzione3.Items.Clear()

        ' Il primo tipo di soluzione di livello 3 è quello quando è selezionata la soluzione genitore.
        '  Questo primo elemento sulla combo verrà utilizzato per autorizzare tutti i tipi di soluzione che non abbiano livello 3.
        If SIDTipoSoluzione2 = GUID_NULLO Then

            SIDTipoSoluzione3 = GUID_NULLO

            TS3 = New OggettoTipoSoluzione(SIDTipoSoluzione1, _
                                           SIDTipoSoluzione2, _
                                           GUID_NULLO, _
                                           "", "", _
                                           My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, _
                                           "", "", _
                                           My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)
            IC = New ImageControls.ImageControlItem
            IC.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE3)
            IC.Text = TS3.DescrizioneTipoSoluzione3
            IC.Tag = TS3
            ImageComboTipiSoluzione3.AddItem(IC)

        Else

            Dim TS2 As OggettoTipoSoluzione

            TS2 = New OggettoTipoSoluzione(SIDTipoSoluzione1, _
                                           SIDTipoSoluzione2, _
                                           GUID_NULLO, _
                                           "", "", _
                                            My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, _
                                           "", "", _
                                            My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)
            IC = New ImageControls.ImageControlItem
            IC.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE3)
            IC.Text = TS2.DescrizioneTipoSoluzione3
            IC.Tag = TS2
            ImageComboTipiSoluzione3.AddItem(IC)

            cn = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, _
                                                                       NomeDatabase_internal))
            Try
                cn.Open()
            Catch ex As Exception
                Errore = True
                MessaggioErrore = ex.Message

            End Try

            If Errore = False Then

                ' All three solution columns come from the TipiSoluzione3 row. On the problem side
                ' only level 1 is passed, and levels 2 and 3 are GUID_NULLO.
                sql = "select SIDTipoSoluzione3, DescrizioneTipoSoluzione3, NoteTipoSoluzione3,"
                sql = sql & "  dbo.FNTipoProblemaTipoSoluzioneAutorizzatoDisapprovazione(@SIDOrganizzazione,"
                sql = sql & "        @SIDTipoProblema1,"
                sql = sql & "        @GuidNullo,"
                sql = sql & "        @GuidNullo,"
                sql = sql & "        SIDTipoSoluzione1,"
                sql = sql & "        SIDTipoSoluzione2,"
                sql = sql & "        SIDTipoSoluzione3)"
                sql = sql & "  from TipiSoluzione3"
                sql = sql & "  where SIDOrganizzazione = @SIDOrganizzazione"
                sql = sql & "    and SIDTipoSoluzione1 = @SIDTipoSoluzione1"
                sql = sql & "    and SIDTipoSoluzione2 = @SIDTipoSoluzione2"
                sql = sql & "  order by DescrizioneTipoSoluzione3"

                cmd = New SqlCommand(sql, cn)
                cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
                cmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1_internal)
                cmd.Parameters.AddWithValue("@GuidNullo", GUID_NULLO)
                cmd.Parameters.AddWithValue("@SIDTipoSoluzione1", SIDTipoSoluzione1)
                cmd.Parameters.AddWithValue("@SIDTipoSoluzione2", SIDTipoSoluzione2)
                Try
                    dr = cmd.ExecuteReader()
                Catch ex As Exception
                    MessaggioErrore = ex.Message
                    Errore = True
                End Try

                If Errore = False Then

                    With dr
                        If .HasRows Then
                            While .Read()
                                counter = 0

                                SIDTipoSoluzione3 = .GetGuid(counter)
                                counter += 1

                                DescrizioneTipoSoluzione3 = Trim(.GetString(counter))
                                counter += 1

                                NoteTipoSoluzione3 = Trim(.GetString(counter))
                                counter += 1

                                If .GetBoolean(counter) Then

                                    TS2 = New OggettoTipoSoluzione(SIDTipoSoluzione1, _
                                                                   SIDTipoSoluzione2, _
                                                                   SIDTipoSoluzione3, _
                                                                   "", "", _
                                                                   DescrizioneTipoSoluzione3, _
                                                                   "", "", _
                                                                   NoteTipoSoluzione3)
                                    IC = New ImageControls.ImageControlItem
                                    IC.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE3)
                                    IC.Text = TS2.DescrizioneTipoSoluzione3
                                    IC.Tag = TS2
                                    ImageComboTipiSoluzione3.AddItem(IC)

                                End If
                            End While
                        Else
                            Errore = True
                        End If
                        .Close()
                    End With
                End If
                cn.Close()
            End If
        End If

        If Errore = True Then
            ImageComboTipiSoluzione3.Enabled = False
            TextBoxNoteTipoSoluzione3.Text = ""
            ButtonOK.Enabled = False
            If MessaggioErrore <> "" Then
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        Else
            ImageComboTipiSoluzione3.SelectedIndex = 0
            ImageComboTipiSoluzione3.Enabled = True

            ButtonOK.Enabled = True
        End If

        Return Not Errore

    End Function

    ''' <summary>
    ''' Loads combo 1 at depth 3. It matches CaricaTipiSoluzione1PerTipoProblema2, except that the
    ''' function also receives the level-2 problem, leaving GUID_NULLO only in the level-3 problem
    ''' slot.
    ''' </summary>
    Public Function CaricaTipiSoluzione1PerTipoProblema3() As Boolean
        Dim cn As SqlConnection
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader = Nothing

        Dim Errore As Boolean = False
        Dim MessaggioErrore As String = ""

        Dim sql As String = ""
        Dim Indice As Integer = -1
        Dim Riga As Integer = 0

        cn = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, _
                                                                   NomeDatabase_internal))
        Try
            cn.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message

        End Try

        If Errore = False Then

            Dim SIDTipoSoluzione1 As Guid
            Dim DescrizioneTipoSoluzione1 As String = ""
            Dim NoteTipoSoluzione1 As String = ""

            Dim TSN1 As OggettoTipoSoluzione
            Dim IC As ImageControls.ImageControlItem
            Dim counter As Integer

            TSN1 = New OggettoTipoSoluzione(GUID_NULLO, _
                                            GUID_NULLO, _
                                            GUID_NULLO, _
                                            My.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE, _
                                            "", "", _
                                            My.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE, _
                                            "", "")
            IC = New ImageControls.ImageControlItem
            IC.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE1)
            IC.Text = TSN1.DescrizioneTipoSoluzione1
            IC.Tag = TSN1
            ImageComboTipiSoluzione1.AddItem(IC)

            Riga = 0
            If SIDTipoSoluzione1Selezionato_internal = GUID_NULLO Then
                Indice = Riga
            End If

            sql = "select SIDTipoSoluzione1, DescrizioneTipoSoluzione1, NoteTipoSoluzione1,"
            sql = sql & "   dbo.FNTipoProblemaTipoSoluzioneAutorizzatoDisapprovazione(@SIDOrganizzazione,"
            sql = sql & "         @SIDTipoProblema1,"
            sql = sql & "         @SIDTipoProblema2,"
            sql = sql & "         @GuidNullo,"
            sql = sql & "         SIDTipoSoluzione1,"
            sql = sql & "         @GuidNullo,"
            sql = sql & "         @GuidNullo)"
            sql = sql & "  from TipiSoluzione1"
            sql = sql & "  where SIDOrganizzazione = @SIDOrganizzazione"
            sql = sql & "    and SIDTipoSoluzione1 <> @GuidSistema"
            sql = sql & "  order by DescrizioneTipoSoluzione1"

            cmd = New SqlCommand(sql, cn)
            cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            cmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1_internal)
            ' Binding @SIDTipoProblema2 is what separates the depth-3 queries from the depth-2
            ' ones. In the queries the level-3 problem slot is always @GuidNullo;
            ' SIDTipoProblema3_internal reaches only the save.
            cmd.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2_internal)
            cmd.Parameters.AddWithValue("@GuidNullo", GUID_NULLO)
            cmd.Parameters.AddWithValue("@GuidSistema", GUID_SISTEMA)
            Try
                dr = cmd.ExecuteReader()
            Catch ex As Exception
                MessaggioErrore = ex.Message
                Errore = True
            End Try

            If Errore = False Then

                With dr
                    If .HasRows Then
                        While .Read()
                            counter = 0

                            SIDTipoSoluzione1 = .GetGuid(counter)
                            counter += 1

                            DescrizioneTipoSoluzione1 = Trim(.GetString(counter))
                            counter += 1

                            NoteTipoSoluzione1 = Trim(.GetString(counter))
                            counter += 1

                            If .GetBoolean(counter) Then

                                TSN1 = New OggettoTipoSoluzione(SIDTipoSoluzione1, _
                                                               GUID_NULLO, _
                                                               GUID_NULLO, _
                                                               DescrizioneTipoSoluzione1, _
                                                               "", "", _
                                                               NoteTipoSoluzione1, _
                                                               "", "")
                                IC = New ImageControls.ImageControlItem
                                IC.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE1)
                                IC.Text = TSN1.DescrizioneTipoSoluzione1
                                IC.Tag = TSN1
                                ImageComboTipiSoluzione1.AddItem(IC)

                                Riga += 1
                                If SIDTipoSoluzione1Selezionato_internal = SIDTipoSoluzione1 Then
                                    Indice = Riga
                                End If
                            End If
                        End While
                    End If
                    .Close()
                End With
            End If
            cn.Close()
        End If

        If Errore = True Then
            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            ImageComboTipiSoluzione1.Enabled = False
            ImageComboTipiSoluzione2.Enabled = False
            ImageComboTipiSoluzione3.Enabled = False
            TextBoxNoteTipoSoluzione1.Text = ""
            TextBoxNoteTipoSoluzione2.Text = ""
            TextBoxNoteTipoSoluzione3.Text = ""
        Else
            If Indice <> -1 Then
                ImageComboTipiSoluzione1.SelectedIndex = Indice
            Else
                ImageComboTipiSoluzione1.SelectedIndex = 0
            End If
        End If

        Return Not Errore
    End Function

    ''' <summary>
    ''' Loads combo 2 at depth 3. The flow and error rules match the depth-2 version, with both
    ''' parent problem levels passed to the function.
    ''' </summary>
    Public Function CaricaTipiSoluzione2PerTipiProblema3(ByVal SIDTipoSoluzione1 As Guid) As Boolean
        Dim cn As SqlConnection
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader = Nothing

        Dim Errore As Boolean = False
        Dim MessaggioErrore As String = ""

        Dim sql As String = ""
        Dim Indice As Integer = -1
        Dim Riga As Integer = 0

        Dim SIDTipoSoluzione2 As Guid
        Dim DescrizioneTipoSoluzione2 As String = ""
        Dim NoteTipoSoluzione2 As String = ""

        Dim TS2 As OggettoTipoSoluzione
        Dim IC As ImageControls.ImageControlItem
        Dim counter As Integer

        ImageComboTipiSoluzione2.Items.Clear()
        ImageComboTipiSoluzione3.Items.Clear()

        If SIDTipoSoluzione1 = GUID_NULLO Then

            SIDTipoSoluzione2 = GUID_NULLO

            TS2 = New OggettoTipoSoluzione(SIDTipoSoluzione1, _
                                           GUID_NULLO, _
                                           GUID_NULLO, _
                                           "", _
                                           My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, _
                                           "", "", _
                                           My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, _
                                           "")
            IC = New ImageControls.ImageControlItem
            IC.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE2)
            IC.Text = TS2.DescrizioneTipoSoluzione2
            IC.Tag = TS2
            ImageComboTipiSoluzione2.AddItem(IC)

            Riga = 0
            If SIDTipoSoluzione2Selezionato_internal = GUID_NULLO Then
                Indice = Riga
            End If

        Else

            Dim TSN1 As OggettoTipoSoluzione
            Dim TS1 As OggettoTipoSoluzione

            TSN1 = New OggettoTipoSoluzione(SIDTipoSoluzione1, _
                                           GUID_NULLO, _
                                           GUID_NULLO, _
                                           "", _
                                           My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, _
                                           "", "", _
                                           My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, _
                                           "")
            IC = New ImageControls.ImageControlItem
            IC.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE2)
            IC.Text = TSN1.DescrizioneTipoSoluzione2
            IC.Tag = TSN1
            ImageComboTipiSoluzione2.AddItem(IC)

            Riga = 0
            If SIDTipoSoluzione2Selezionato_internal = GUID_NULLO Then
                Indice = Riga
            End If

            cn = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, _
                                                                       NomeDatabase_internal))
            Try
                cn.Open()
            Catch ex As Exception
                Errore = True
                MessaggioErrore = ex.Message

            End Try

            If Errore = False Then

                sql = "select SIDTipoSoluzione2, DescrizioneTipoSoluzione2, NoteTipoSoluzione2,"
                sql = sql & "   dbo.FNTipoProblemaTipoSoluzioneAutorizzatoDisapprovazione(@SIDOrganizzazione,"
                sql = sql & "         @SIDTipoProblema1,"
                sql = sql & "         @SIDTipoProblema2,"
                sql = sql & "         @GuidNullo,"
                sql = sql & "         SIDTipoSoluzione1,"
                sql = sql & "         SIDTipoSoluzione2,"
                sql = sql & "         @GuidNullo)"
                sql = sql & "  from TipiSoluzione2"
                sql = sql & "  where SIDOrganizzazione = @SIDOrganizzazione"
                sql = sql & "    and SIDTipoSoluzione1 = @SIDTipoSoluzione1"
                sql = sql & "  order by DescrizioneTipoSoluzione2"

                cmd = New SqlCommand(sql, cn)
                cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
                cmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1_internal)
                cmd.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2_internal)
                cmd.Parameters.AddWithValue("@GuidNullo", GUID_NULLO)
                cmd.Parameters.AddWithValue("@SIDTipoSoluzione1", SIDTipoSoluzione1)
                Try
                    dr = cmd.ExecuteReader()
                Catch ex As Exception
                    MessaggioErrore = ex.Message
                    Errore = True
                End Try

                If Errore = False Then

                    With dr
                        If .HasRows Then
                            While .Read()
                                counter = 0

                                SIDTipoSoluzione2 = .GetGuid(counter)
                                counter += 1

                                DescrizioneTipoSoluzione2 = Trim(.GetString(counter))
                                counter += 1

                                NoteTipoSoluzione2 = Trim(.GetString(counter))
                                counter += 1

                                ' The fourth column decides whether the child is listed. Skipped
                                ' rows leave Riga and the preselection untouched.
                                If .GetBoolean(counter) Then
                                    TS1 = New OggettoTipoSoluzione(SIDTipoSoluzione1, _
                                                                   SIDTipoSoluzione2, _
                                                                   GUID_NULLO, _
                                                                   "", _
                                                                   DescrizioneTipoSoluzione2, _
                                                                   "", "", _
                                                                   NoteTipoSoluzione2, _
                                                                   "")

                                    IC = New ImageControls.ImageControlItem
                                    IC.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE2)
                                    IC.Text = TS1.DescrizioneTipoSoluzione2
                                    IC.Tag = TS1
                                    ImageComboTipiSoluzione2.AddItem(IC)

                                    Riga += 1
                                    If SIDTipoSoluzione2Selezionato_internal = SIDTipoSoluzione2 Then
                                        Indice = Riga
                                    End If
                                End If
                            End While
                        Else
                            Errore = True
                        End If
                        .Close()
                    End With
                End If
                cn.Close()
            End If
        End If
        If Errore = True Then
            ImageComboTipiSoluzione2.Enabled = False
            ImageComboTipiSoluzione3.Enabled = False
            TextBoxNoteTipoSoluzione2.Text = ""
            TextBoxNoteTipoSoluzione3.Text = ""
            ButtonOK.Enabled = False
            If MessaggioErrore <> "" Then
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        Else
            If Indice <> -1 Then
                ImageComboTipiSoluzione2.SelectedIndex = Indice
            Else
                ImageComboTipiSoluzione2.SelectedIndex = 0
            End If
            ImageComboTipiSoluzione2.Enabled = Not SwTipoSoluzione2Bloccato_internal
        End If

        Return Not Errore
    End Function

    ''' <summary>
    ''' Loads combo 3 at depth 3. The flow matches the depth-2 version, passing problem levels 1 and
    ''' 2 plus the row's solution triple to the function.
    ''' </summary>
    Public Function CaricaTipiSoluzione3PerTipiProblema3(ByVal SIDTipoSoluzione1 As Guid, ByVal SIDTipoSoluzione2 As Guid) As Boolean
        Dim cn As SqlConnection
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader = Nothing

        Dim Errore As Boolean = False
        Dim MessaggioErrore As String = ""

        Dim sql As String = ""

        Dim SIDTipoSoluzione3 As Guid
        Dim DescrizioneTipoSoluzione3 As String = ""
        Dim NoteTipoSoluzione3 As String = ""

        Dim TS3 As OggettoTipoSoluzione
        Dim IC As ImageControls.ImageControlItem
        Dim counter As Integer

        ImageComboTipiSoluzione3.Items.Clear()

        ' Il primo tipo di soluzione di livello 3 è quello quando è selezionata la soluzione genitore.
        '  Questo primo elemento sulla combo verrà utilizzato per autorizzare tutti i tipi di soluzione che non abbiano livello 3.
        If SIDTipoSoluzione2 = GUID_NULLO Then

            SIDTipoSoluzione3 = GUID_NULLO

            TS3 = New OggettoTipoSoluzione(SIDTipoSoluzione1, _
                                           SIDTipoSoluzione2, _
                                           GUID_NULLO, _
                                           "", "", _
                                           My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, _
                                           "", "", _
                                           My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)
            IC = New ImageControls.ImageControlItem
            IC.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE3)
            IC.Text = TS3.DescrizioneTipoSoluzione3
            IC.Tag = TS3
            ImageComboTipiSoluzione3.AddItem(IC)

        Else

            Dim TS2 As OggettoTipoSoluzione

            TS2 = New OggettoTipoSoluzione(SIDTipoSoluzione1, _
                                           SIDTipoSoluzione2, _
                                           GUID_NULLO, _
                                           "", "", _
                                            My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO, _
                                           "", "", _
                                            My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)
            IC = New ImageControls.ImageControlItem
            IC.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE3)
            IC.Text = TS2.DescrizioneTipoSoluzione3
            IC.Tag = TS2
            ImageComboTipiSoluzione3.AddItem(IC)


            cn = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, _
                                                                       NomeDatabase_internal))
            Try
                cn.Open()
            Catch ex As Exception
                Errore = True
                MessaggioErrore = ex.Message

            End Try

            If Errore = False Then

                sql = "select SIDTipoSoluzione3, DescrizioneTipoSoluzione3, NoteTipoSoluzione3,"
                sql = sql & "  dbo.FNTipoProblemaTipoSoluzioneAutorizzatoDisapprovazione(@SIDOrganizzazione,"
                sql = sql & "        @SIDTipoProblema1,"
                sql = sql & "        @SIDTipoProblema2,"
                sql = sql & "        @GuidNullo,"
                sql = sql & "        SIDTipoSoluzione1,"
                sql = sql & "        SIDTipoSoluzione2,"
                sql = sql & "        SIDTipoSoluzione3)"
                sql = sql & "  from TipiSoluzione3"
                sql = sql & "  where SIDOrganizzazione = @SIDOrganizzazione"
                sql = sql & "    and SIDTipoSoluzione1 = @SIDTipoSoluzione1"
                sql = sql & "    and SIDTipoSoluzione2 = @SIDTipoSoluzione2"
                sql = sql & "  order by DescrizioneTipoSoluzione3"

                cmd = New SqlCommand(sql, cn)
                cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
                cmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1_internal)
                cmd.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2_internal)
                cmd.Parameters.AddWithValue("@GuidNullo", GUID_NULLO)
                cmd.Parameters.AddWithValue("@SIDTipoSoluzione1", SIDTipoSoluzione1)
                cmd.Parameters.AddWithValue("@SIDTipoSoluzione2", SIDTipoSoluzione2)
                Try
                    dr = cmd.ExecuteReader()
                Catch ex As Exception
                    MessaggioErrore = ex.Message
                    Errore = True
                End Try

                If Errore = False Then

                    With dr
                        If .HasRows Then
                            While .Read()
                                counter = 0

                                SIDTipoSoluzione3 = .GetGuid(counter)
                                counter += 1

                                DescrizioneTipoSoluzione3 = Trim(.GetString(counter))
                                counter += 1

                                NoteTipoSoluzione3 = Trim(.GetString(counter))
                                counter += 1

                                If .GetBoolean(counter) Then

                                    TS2 = New OggettoTipoSoluzione(SIDTipoSoluzione1, _
                                                                   SIDTipoSoluzione2, _
                                                                   SIDTipoSoluzione3, _
                                                                   "", "", _
                                                                   DescrizioneTipoSoluzione3, _
                                                                   "", "", _
                                                                   NoteTipoSoluzione3)
                                    IC = New ImageControls.ImageControlItem
                                    IC.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE3)
                                    IC.Text = TS2.DescrizioneTipoSoluzione3
                                    IC.Tag = TS2
                                    ImageComboTipiSoluzione3.AddItem(IC)

                                End If

                            End While
                        Else
                            Errore = True
                        End If
                        .Close()
                    End With
                End If
                cn.Close()
            End If
        End If

        ' Failure clears only level 3 and turns OK off. Combos 1 and 2 keep their state, so the
        ' user can pick another level-2 item.
        If Errore = True Then
            ImageComboTipiSoluzione3.Enabled = False
            TextBoxNoteTipoSoluzione3.Text = ""
            ButtonOK.Enabled = False
            If MessaggioErrore <> "" Then
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        Else
            ImageComboTipiSoluzione3.SelectedIndex = 0
            ImageComboTipiSoluzione3.Enabled = True

            ButtonOK.Enabled = True
        End If

        Return Not Errore

    End Function

    ''' <summary>
    ''' Saves the selection. The GUID triple comes from the item selected in combo 3, which carries
    ''' every level chosen above it, with GUID_NULLO for levels the user did not go down to. On
    ''' failure the error is shown and the dialog stays open. On success a confirmation appears and
    ''' DialogResult.OK closes the form, so ShowDialogConDati returns True.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles ButtonOK.Click

        ' A separate instance is built for the save from the stored timeout; its error state is
        ' checked after the call.
        Dim LogiXSP As New SP(ConnectionTimeOut_internal)

        Dim OTSSelezionato As OggettoTipoSoluzione = CType(ImageComboTipiSoluzione3.SelectedItem.Tag, OggettoTipoSoluzione)

        ' Uses the same depth test as the loaders, and the number of problem GUIDs passed grows
        ' with depth. Example: (P1, GUID_NULLO, GUID_NULLO) takes the first call, (P1, P2,
        ' GUID_NULLO) the second, which adds P2, and (P1, P2, P3) the third, which adds P3.
        If SIDTipoProblema2_internal = GUID_NULLO Then
            LogiXSP.SPTipoProblema1AggiungiTipoSoluzioneAutorizzatoDisapprovazione(NomeServer_internal, NomeDatabase_internal, False, SIDOrganizzazione_internal, SIDTipoProblema1_internal, _
                                                                                  OTSSelezionato.SIDTipoSoluzione1, _
                                                                                  OTSSelezionato.SIDTipoSoluzione2, _
                                                                                  OTSSelezionato.SIDTipoSoluzione3)
        ElseIf SIDTipoProblema3_internal = GUID_NULLO Then
            LogiXSP.SPTipoProblema2AggiungiTipoSoluzioneAutorizzatoDisapprovazione(NomeServer_internal, NomeDatabase_internal, False, SIDOrganizzazione_internal, SIDTipoProblema1_internal, SIDTipoProblema2_internal, _
                                                                                   OTSSelezionato.SIDTipoSoluzione1, _
                                                                                   OTSSelezionato.SIDTipoSoluzione2, _
                                                                                   OTSSelezionato.SIDTipoSoluzione3)
        Else
            LogiXSP.SPTipoProblema3AggiungiTipoSoluzioneAutorizzatoDisapprovazione(NomeServer_internal, NomeDatabase_internal, False, SIDOrganizzazione_internal, SIDTipoProblema1_internal, SIDTipoProblema2_internal, SIDTipoProblema3_internal, _
                                                                                  OTSSelezionato.SIDTipoSoluzione1, _
                                                                                  OTSSelezionato.SIDTipoSoluzione2, _
                                                                                  OTSSelezionato.SIDTipoSoluzione3)
        End If

        ' Exit Sub skips setting DialogResult, so the form stays open with the user's choices
        ' intact for another attempt.
        If LogiXSP.ErroreProcedura Then
            MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        End If

        MsgBox(My.Resources.L_oggetto_è_stato_aggiunto_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)


        Me.DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub ImageComboTipiSoluzione1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboTipiSoluzione1.Load

    End Sub

    ''' <summary>
    ''' First cascade step. It shows the level-1 notes of the selected item and reloads combo 2
    ''' under that item's level-1 GUID, using the loader for the current depth. Selecting the
    ''' synthetic row passes GUID_NULLO, so the level-2 loader offers only its own synthetic row.
    ''' </summary>
    Private Sub ImageComboTipiSoluzione1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboTipiSoluzione1.SelectedIndexChanged
        Dim OT As OggettoTipoSoluzione = CType(ImageComboTipiSoluzione1.SelectedItem.Tag, OggettoTipoSoluzione)

        TextBoxNoteTipoSoluzione1.Text = OT.NoteTipoSoluzione1

        If SIDTipoProblema2_internal = GUID_NULLO Then
            CaricaTipiSoluzione2PerTipiProblema1(OT.SIDTipoSoluzione1)
        ElseIf SIDTipoProblema3_internal = GUID_NULLO Then
            CaricaTipiSoluzione2PerTipiProblema2(OT.SIDTipoSoluzione1)
        Else
            CaricaTipiSoluzione2PerTipiProblema3(OT.SIDTipoSoluzione1)
        End If
    End Sub

    Private Sub ImageComboTipiSoluzione2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboTipiSoluzione2.Load

    End Sub

    ''' <summary>
    ''' Second cascade step. It shows the level-2 notes and reloads combo 3 using both GUIDs of the
    ''' selected item. The level-1 GUID is taken from this item, not from combo 1, because every
    ''' combo-2 item carries its parent.
    ''' </summary>
    Private Sub ImageComboTipiSoluzione2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboTipiSoluzione2.SelectedIndexChanged
        Dim OT As OggettoTipoSoluzione = CType(ImageComboTipiSoluzione2.SelectedItem.Tag, OggettoTipoSoluzione)

        TextBoxNoteTipoSoluzione2.Text = OT.NoteTipoSoluzione2

        If SIDTipoProblema2_internal = GUID_NULLO Then
            CaricaTipiSoluzione3PerTipiProblema1(OT.SIDTipoSoluzione1, OT.SIDTipoSoluzione2)
        ElseIf SIDTipoProblema3_internal = GUID_NULLO Then
            CaricaTipiSoluzione3PerTipiProblema2(OT.SIDTipoSoluzione1, OT.SIDTipoSoluzione2)
        Else
            CaricaTipiSoluzione3PerTipiProblema3(OT.SIDTipoSoluzione1, OT.SIDTipoSoluzione2)
        End If
    End Sub

    Private Sub ImageComboGruppiSupporto_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboTipiSoluzione3.Load

    End Sub

    ''' <summary>
    ''' Only the notes are refreshed. ButtonOK_Click reads the level-3 choice directly, so nothing
    ''' more is loaded here.
    ''' </summary>
    Private Sub ImageComboTipiSoluzione3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboTipiSoluzione3.SelectedIndexChanged
        Dim OT As OggettoTipoSoluzione = CType(ImageComboTipiSoluzione3.SelectedItem.Tag, OggettoTipoSoluzione)

        TextBoxNoteTipoSoluzione3.Text = OT.NoteTipoSoluzione3
    End Sub

#End Region
End Class
