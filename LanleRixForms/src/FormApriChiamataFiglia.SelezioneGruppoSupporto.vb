' Drives a step-by-step form in which exactly one group box is visible at a time, and fills the
' operator grid for the support group chosen in the image combo. VisualizzaRiquadro shows one
' panel and sets the Back, Next and Confirm buttons for that step. Selecting a group stores the
' group's SID in SIDGruppoSupporto and builds the grid columns the first time. It then lists that
' group's operators with counts of their unclosed assigned and suspended calls, using two
' connections: one stays busy with the operator reader while the other runs the count queries.
' Each grid row's Tag keeps the operator's SID, and the object tree handlers stop nodes from
' collapsing or being renamed.
Imports System.Data.SqlClient

Partial Public Class FormApriChiamataFiglia
    Inherits System.Windows.Forms.Form

#Region "Dichiarazione Proprietà"

#End Region

#Region "Codice"

#Region "Procedure"

    ''' <summary>
    ''' Shows the panel for the given step and hides the other five, then sets the navigation
    ''' buttons. Sospensione is the only step with Back disabled, and Flag is the only step with
    ''' Next disabled and Confirm enabled. A value matched by no Case leaves every control as it
    ''' was, because there is no Case Else.
    ''' </summary>
    Private Sub VisualizzaRiquadro(ByVal Riquadro As RiquadroVisualizzato)

        Select Case Riquadro

            Case LanleRix.Forms.RiquadroVisualizzato.Sospensione
                GroupBoxSospensione.Visible = True
                GroupBoxGuasto.Visible = False
                GroupBoxOggetto.Visible = False
                GroupBoxGruppoSupporto.Visible = False
                GroupBoxSLA.Visible = False
                GroupBoxFlag.Visible = False
                ButtonIndietro.Enabled = False
                ButtonAvanti.Enabled = True
                ButtonConferma.Enabled = False

            Case LanleRix.Forms.RiquadroVisualizzato.Guasto
                GroupBoxSospensione.Visible = False
                GroupBoxGuasto.Visible = True
                GroupBoxOggetto.Visible = False
                GroupBoxGruppoSupporto.Visible = False
                GroupBoxSLA.Visible = False
                GroupBoxFlag.Visible = False
                ButtonIndietro.Enabled = True
                ButtonAvanti.Enabled = True
                ButtonConferma.Enabled = False

            Case LanleRix.Forms.RiquadroVisualizzato.Oggetto
                GroupBoxSospensione.Visible = False
                GroupBoxGuasto.Visible = False
                GroupBoxOggetto.Visible = True
                GroupBoxGruppoSupporto.Visible = False
                GroupBoxSLA.Visible = False
                GroupBoxFlag.Visible = False
                ButtonIndietro.Enabled = True
                ButtonAvanti.Enabled = True
                ButtonConferma.Enabled = False

            Case LanleRix.Forms.RiquadroVisualizzato.GruppoSupporto
                GroupBoxSospensione.Visible = False
                GroupBoxGuasto.Visible = False
                GroupBoxOggetto.Visible = False
                GroupBoxGruppoSupporto.Visible = True
                GroupBoxSLA.Visible = False
                GroupBoxFlag.Visible = False
                ButtonIndietro.Enabled = True
                ButtonAvanti.Enabled = True
                ButtonConferma.Enabled = False

            Case LanleRix.Forms.RiquadroVisualizzato.SLA
                GroupBoxSospensione.Visible = False
                GroupBoxGuasto.Visible = False
                GroupBoxOggetto.Visible = False
                GroupBoxGruppoSupporto.Visible = False
                GroupBoxSLA.Visible = True
                GroupBoxFlag.Visible = False
                ButtonIndietro.Enabled = True
                ButtonAvanti.Enabled = True
                ButtonConferma.Enabled = False

            ' Last step: Confirm replaces Next, so the form can only be confirmed once this panel
            ' is on screen.
            Case LanleRix.Forms.RiquadroVisualizzato.Flag
                GroupBoxSospensione.Visible = False
                GroupBoxGuasto.Visible = False
                GroupBoxOggetto.Visible = False
                GroupBoxGruppoSupporto.Visible = False
                GroupBoxSLA.Visible = False
                GroupBoxFlag.Visible = True
                ButtonIndietro.Enabled = True
                ButtonAvanti.Enabled = False
                ButtonConferma.Enabled = True

        End Select

    End Sub

#End Region

#Region "Eventi"

    ''' <summary>
    ''' Left empty: loading the support group combo triggers no work here.
    ''' </summary>
    Private Sub ImageComboGruppiSupporto_Load( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs _
    ) Handles ImageComboGruppiSupporto.Load

    End Sub

    ''' <summary>
    ''' Runs on every change of the selected group. It rebuilds the grid rows from scratch: columns
    ''' are created once, then the operator list is read and two count queries run per operator. Any
    ''' failure is reported through flags, so later steps are skipped instead of aborting the
    ''' method.
    ''' </summary>
    Private Sub ImageComboGruppiSupporto_SelectedIndexChanged( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs _
    ) Handles ImageComboGruppiSupporto.SelectedIndexChanged

        Dim ConnessioneGruppiSupporto As SqlConnection
        Dim ComandoGruppiSupporto As SqlCommand
        Dim LetturaGruppiSupporto As SqlDataReader = Nothing

        Dim SelectSqlGruppiSupporto As String
        Dim ImpossibileLeggereGruppiSupporto As Boolean
        Dim ImpossibileLeggereChiamateAssegnate As Boolean

        Dim SIDOperatore As Guid
        Dim DescrizioneOperatore As String
        Dim NTLoginOperatore As String
        Dim IndiceNuovaRiga As Integer

        Dim TagDatiGruppoSupporto As Object

        Dim NuovaColonnaOperatore As New DataGridViewTextBoxColumn
        Dim NuovaColonnaLogin As New DataGridViewTextBoxColumn
        Dim NuovaColonnaChiamateAperteAssegnate As New DataGridViewTextBoxColumn
        Dim NuovaColonnaChiamateSospeseAssegnate As New DataGridViewTextBoxColumn

        Dim ConnessioneContaChiamateAperteAssegnate As SqlConnection
        Dim ComandoContaChiamateAperteAssegnate As SqlCommand
        Dim LetturaContaChiamateAperteAssegnate As SqlDataReader = Nothing
        Dim SelectSqlContaChiamateAperteAssegnate As String
        Dim ImpossibileContareChiamateAperteAssegnate As Boolean
        Dim ImpossibileLeggereConteggioChiamate As Boolean
        Dim NumeroChiamateAperteAssegnate As Int64
        Dim NumeroChiamateSospeseAssegnate As Int64

        ' Assumes an item is selected. Its Tag carries the group's SID, which is unboxed to a Guid
        ' and kept in SIDGruppoSupporto so the operator query below can filter on it.
        TagDatiGruppoSupporto = ImageComboGruppiSupporto.SelectedItem.Tag
        Me.SIDGruppoSupporto = CType(TagDatiGruppoSupporto, Guid)

        ' Columns are added only while the grid has none, so later selections keep the same
        ' columns in the same order (Login, Operatore, ChiamateAperte, ChiamateSospese) and only
        ' clear the rows.
        If GridOperatori.Columns.Count = 0 Then

            '###########################################################################################################
            'Impostazione delle caratteristiche delle colonne della griglia.

            NuovaColonnaLogin.ValueType = "".GetType
            ' FontStyle.Regular is zero, so ORing it leaves the grid's own style unchanged. For
            ' example, Bold Or Regular is still Bold.
            NuovaColonnaLogin.DefaultCellStyle.Font = New Drawing.Font(GridOperatori.Font, GridOperatori.Font.Style Or FontStyle.Regular)
            NuovaColonnaLogin.HeaderText = My.Resources.Resources.Login
            NuovaColonnaLogin.Name = "Login"
            NuovaColonnaLogin.Visible = True

            ' A failed add is only reported and the method goes on. Cells are later found by the
            ' Name set above, so these names must match the ones used when rows are filled.
            Try
                GridOperatori.Columns.Add(NuovaColonnaLogin)
            Catch ex As Exception
                MsgBox( _
                    My.Resources.Resources.Errore_durante_l_aggiunta_di_una_colonna_alla_tabella_operatori_Il_sistema_ha_risposto_con_il_messaggio + ": " + ex.Message, _
                    MsgBoxStyle.Critical, _
                    My.Resources.Resources.Attenzione _
                )
            End Try

            NuovaColonnaOperatore.ValueType = "".GetType
            ' ORing Bold into the grid's style makes operator names bold while keeping any other
            ' style bits, such as Italic.
            NuovaColonnaOperatore.DefaultCellStyle.Font = New Drawing.Font(GridOperatori.Font, GridOperatori.Font.Style Or FontStyle.Bold)
            NuovaColonnaOperatore.HeaderText = My.Resources.Resources.Operatore
            NuovaColonnaOperatore.Name = "Operatore"
            NuovaColonnaOperatore.Visible = True

            Try
                GridOperatori.Columns.Add(NuovaColonnaOperatore)
            Catch ex As Exception
                MsgBox( _
                    My.Resources.Resources.Errore_durante_l_aggiunta_di_una_colonna_alla_tabella_operatori_Il_sistema_ha_risposto_con_il_messaggio + ": " + ex.Message, _
                    MsgBoxStyle.Critical, _
                    My.Resources.Resources.Attenzione _
                )
            End Try


            NuovaColonnaChiamateAperteAssegnate.ValueType = "".GetType
            NuovaColonnaChiamateAperteAssegnate.DefaultCellStyle.Font = New Drawing.Font(GridOperatori.Font, GridOperatori.Font.Style Or FontStyle.Bold)
            ' Open-call counts are red and right-aligned, so they read as numbers and stand apart
            ' from the blue suspended counts.
            NuovaColonnaChiamateAperteAssegnate.DefaultCellStyle.ForeColor = Drawing.Color.Red
            NuovaColonnaChiamateAperteAssegnate.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            NuovaColonnaChiamateAperteAssegnate.HeaderText = My.Resources.Resources.Aperte
            NuovaColonnaChiamateAperteAssegnate.Name = "ChiamateAperte"
            NuovaColonnaChiamateAperteAssegnate.Visible = True

            Try
                GridOperatori.Columns.Add(NuovaColonnaChiamateAperteAssegnate)
            Catch ex As Exception
                MsgBox( _
                    My.Resources.Resources.Errore_durante_l_aggiunta_di_una_colonna_alla_tabella_operatori_Il_sistema_ha_risposto_con_il_messaggio + ": " + ex.Message, _
                    MsgBoxStyle.Critical, _
                    My.Resources.Resources.Attenzione _
                )
            End Try

            NuovaColonnaChiamateSospeseAssegnate.ValueType = "".GetType
            NuovaColonnaChiamateSospeseAssegnate.DefaultCellStyle.Font = New Drawing.Font(GridOperatori.Font, GridOperatori.Font.Style Or FontStyle.Bold)
            NuovaColonnaChiamateSospeseAssegnate.DefaultCellStyle.ForeColor = Drawing.Color.Blue
            NuovaColonnaChiamateSospeseAssegnate.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            NuovaColonnaChiamateSospeseAssegnate.HeaderText = My.Resources.Resources.Sospese
            NuovaColonnaChiamateSospeseAssegnate.Name = "ChiamateSospese"
            NuovaColonnaChiamateSospeseAssegnate.Visible = True

            Try
                GridOperatori.Columns.Add(NuovaColonnaChiamateSospeseAssegnate)
            Catch ex As Exception
                MsgBox( _
                    My.Resources.Resources.Errore_durante_l_aggiunta_di_una_colonna_alla_tabella_operatori_Il_sistema_ha_risposto_con_il_messaggio + ": " + ex.Message, _
                    MsgBoxStyle.Critical, _
                    My.Resources.Resources.Attenzione _
                )
            End Try
            '###########################################################################################################


        Else

            '###########################################################################################################
            'Cancella il contenuto delle righe e delle colonne (a parte l'intestazione delle colonne).

            GridOperatori.Rows.Clear()
            '###########################################################################################################

        End If


        ' The connection string is built from the server and database names held by the form. This
        ' connection serves only the operator list query.
        ConnessioneGruppiSupporto = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        Try

            ' If opening fails, the flag makes the whole query section below be skipped, and the
            ' grid keeps its columns with no rows.
            ConnessioneGruppiSupporto.Open()

        Catch ex As Exception

            ImpossibileLeggereGruppiSupporto = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)

            With ex
                .Message.ToString()
            End With

        End Try

        '###########################################################################################################
        'Connessione per verificare il numero di chiamate assegnate aperte e sospese.

        ConnessioneContaChiamateAperteAssegnate = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        Try

            ' A second connection is needed for the per-operator counts, because the operator
            ' reader keeps the first connection busy until it is closed.
            ConnessioneContaChiamateAperteAssegnate.Open()

        Catch ex As Exception

            ' When this connection cannot be opened, operators are still listed, but the count
            ' queries are skipped. When the first one failed as well, its message stands for both.
            ImpossibileContareChiamateAperteAssegnate = True
            If ImpossibileLeggereGruppiSupporto = False Then MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)

            With ex
                .Message.ToString()
            End With

        End Try
        '###########################################################################################################

        Try
        ' Reached only when the first connection opened. If only the count connection failed,
        ' operators are still listed but without counts.
        If ImpossibileLeggereGruppiSupporto = False Then

            ' suser_sname turns the stored NT SID into a login name, so each row brings the
            ' operator's SID, login and description, sorted by description.
            SelectSqlGruppiSupporto = "Select SIDOperatore, suser_sname(SIDOperatoreNT) as LoginOperatore, DescrizioneOperatore"
            SelectSqlGruppiSupporto += " from GruppiSupportoOperatori"
            SelectSqlGruppiSupporto += " where SIDOrganizzazione = @SIDOrganizzazione"
            SelectSqlGruppiSupporto += "   and SIDGruppoSupporto = @SIDGruppoSupporto"
            SelectSqlGruppiSupporto += " order by DescrizioneOperatore"

            ComandoGruppiSupporto = New SqlCommand(SelectSqlGruppiSupporto, ConnessioneGruppiSupporto)
            ' Both SIDs are passed as strings, which SQL Server converts when it compares them
            ' with the uniqueidentifier columns.
            ComandoGruppiSupporto.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione.ToString)
            ComandoGruppiSupporto.Parameters.AddWithValue("@SIDGruppoSupporto", Me.SIDGruppoSupporto.ToString)

            Try

                LetturaGruppiSupporto = ComandoGruppiSupporto.ExecuteReader

            Catch ex As Exception

                ' Despite its name, this flag records that the operator reader could not be
                ' opened. It sends control to the branch that shows the access-denied row.
                ImpossibileLeggereChiamateAssegnate = True

                With ex
                    .Message.ToString()
                End With

            End Try

            If ImpossibileLeggereChiamateAssegnate = False Then

                With LetturaGruppiSupporto

                    If .HasRows Then

                        Do While .Read()

                            ' Column 0 is the operator's SID. It ends up in the row's Tag, so a
                            ' selected row can be traced back to its operator.
                            SIDOperatore = .GetGuid(0)

                            'Il login dell'operatore è facoltativo.

                            Try

                                ' suser_sname gives NULL when the SID maps to no login, and
                                ' GetString throws on a null value. The placeholder then stands
                                ' in, both in the grid and as the login passed to the count
                                ' queries.
                                NTLoginOperatore = Trim(.GetString(1))

                            Catch ex As Exception

                                NTLoginOperatore = "---\---"

                            End Try

                            ' The description is read without the null guard used for the login.
                            DescrizioneOperatore = Trim(.GetString(2))

                            '###########################################################################################################
                            'Legge le chiamate aperte e sospese dell'operatore.

                            If ImpossibileContareChiamateAperteAssegnate = False Then

                                '-----------------------------------------------------------------------------------
                                'Chiamate aperte ed assegnate.
                                SelectSqlContaChiamateAperteAssegnate = "Select count(*) as ChiamateAssegnateAperte"
                                SelectSqlContaChiamateAperteAssegnate += " from StoricoChiamate"
                                ' Calls are matched by converting the assigned operator's SID to a
                                ' login and comparing it with the login read for this row. Open
                                ' means DataChiusura is null and DataAssegnazione is set.
                                SelectSqlContaChiamateAperteAssegnate += " where suser_sname(SIDOperatoreAssegnato) = @LoginOperatore"
                                SelectSqlContaChiamateAperteAssegnate += " and DataChiusura is null"
                                SelectSqlContaChiamateAperteAssegnate += " and DataAssegnazione is not null"

                                ComandoContaChiamateAperteAssegnate = New SqlCommand(SelectSqlContaChiamateAperteAssegnate, ConnessioneContaChiamateAperteAssegnate)
                                ComandoContaChiamateAperteAssegnate.Parameters.AddWithValue("@LoginOperatore", NTLoginOperatore)
                                ' The flag is reset before each count query, so one failed query
                                ' only leaves its own count unread.
                                ImpossibileLeggereConteggioChiamate = False

                                Try

                                    LetturaContaChiamateAperteAssegnate = ComandoContaChiamateAperteAssegnate.ExecuteReader

                                Catch ex As Exception

                                    ImpossibileLeggereConteggioChiamate = True

                                    With ex
                                        .Message.ToString()
                                    End With

                                End Try


                                If ImpossibileLeggereConteggioChiamate = False Then

                                    With LetturaContaChiamateAperteAssegnate

                                        If .HasRows Then

                                            .Read()

                                            ' count(*) always yields one row, so this reads the
                                            ' single value. The HasRows check simply guards the
                                            ' Read.
                                            NumeroChiamateAperteAssegnate = .GetInt32(0)

                                        End If

                                        ' The reader must be closed before the next command runs
                                        ' on the same connection, since only one reader can be
                                        ' open on it at a time.
                                        .Close()

                                    End With

                                End If

                                '-----------------------------------------------------------------------------------
                                'Chiamate sospese ed assegnate.
                                SelectSqlContaChiamateAperteAssegnate = "Select count(*) as ChiamateAssegnateSospese"
                                SelectSqlContaChiamateAperteAssegnate += " from StoricoChiamate"
                                SelectSqlContaChiamateAperteAssegnate += " where suser_sname(SIDOperatoreAssegnato) = @LoginOperatore"
                                SelectSqlContaChiamateAperteAssegnate += " and DataChiusura is null"
                                ' The two queries are independent. An unclosed call with both
                                ' DataAssegnazione and DataSospensione set counts once as open and
                                ' once as suspended, so for example one such call shows 1 in both
                                ' columns.
                                SelectSqlContaChiamateAperteAssegnate += " and DataSospensione is not null"

                                ComandoContaChiamateAperteAssegnate = New SqlCommand(SelectSqlContaChiamateAperteAssegnate, ConnessioneContaChiamateAperteAssegnate)
                                ComandoContaChiamateAperteAssegnate.Parameters.AddWithValue("@LoginOperatore", NTLoginOperatore)
                                ImpossibileLeggereConteggioChiamate = False

                                Try

                                    LetturaContaChiamateAperteAssegnate = ComandoContaChiamateAperteAssegnate.ExecuteReader

                                Catch ex As Exception

                                    ImpossibileLeggereConteggioChiamate = True

                                    With ex
                                        .Message.ToString()
                                    End With

                                End Try

                                If ImpossibileLeggereConteggioChiamate = False Then

                                    With LetturaContaChiamateAperteAssegnate

                                        If .HasRows Then

                                            .Read()

                                            NumeroChiamateSospeseAssegnate = .GetInt32(0)

                                        End If

                                        .Close()

                                    End With

                                End If

                            End If
                            '###########################################################################################################

                            'CaratterisTICHE GENERICHE DELLE CELLE.
                            GridOperatori.DefaultCellStyle.Font = New Drawing.Font(GridOperatori.Font, GridOperatori.Font.Style Or FontStyle.Regular)

                            Try
                                ' Rows.Add with no arguments appends an empty row and returns its
                                ' index. That index addresses every cell filled below.
                                IndiceNuovaRiga = GridOperatori.Rows.Add
                            Catch ex As Exception
                                MsgBox( _
                                    My.Resources.Resources.Errore_durante_l_aggiunta_di_una_riga_alla_tabella_operatori_Il_sistema_ha_risposto_con_il_messaggio + ": " + ex.Message, _
                                    MsgBoxStyle.Critical, _
                                    My.Resources.Resources.Attenzione _
                                )
                            End Try
                            With GridOperatori.Rows(IndiceNuovaRiga)

                                ' Cells are located through each column's Name rather than a fixed
                                ' position, so filling them does not depend on column order.
                                GridOperatori.Item( _
                                    GridOperatori.Columns.Item("Operatore").Index, _
                                    IndiceNuovaRiga _
                                ).Value = DescrizioneOperatore

                                GridOperatori.Item( _
                                    GridOperatori.Columns.Item("Login").Index, _
                                    IndiceNuovaRiga _
                                ).Value = NTLoginOperatore

                                ' Count cells are filled only when the count connection opened.
                                ' Otherwise they stay empty rather than showing zero.
                                If ImpossibileContareChiamateAperteAssegnate = False Then
                                GridOperatori.Item( _
                                    GridOperatori.Columns.Item("ChiamateAperte").Index, _
                                    IndiceNuovaRiga _
                                ).Value = NumeroChiamateAperteAssegnate

                                GridOperatori.Item( _
                                    GridOperatori.Columns.Item("ChiamateSospese").Index, _
                                    IndiceNuovaRiga _
                                ).Value = NumeroChiamateSospeseAssegnate
                                End If

                                ' The row's Tag stores the operator's SID, tying what is displayed
                                ' to the database key.
                                .Tag = SIDOperatore

                            End With

                        Loop

                    End If

                    ' Only the reader is closed here. The connection itself is closed in the
                    ' Finally block.
                    .Close()

                End With

            Else

                'Impossibile leggere la tabella dei gruppi di supporto.

                GridOperatori.Rows.Clear()
                ' On a failed read, the grid is disabled and shows a single bold row with the
                ' access-denied text in the Operatore column. The combo is disabled too, so no
                ' other group can be picked.
                GridOperatori.Enabled = False

                '###########################################################################################################
                'CaratterisTICHE GENERICHE DELLE CELLE.

                IndiceNuovaRiga = GridOperatori.Rows.Add

                With GridOperatori.Rows(IndiceNuovaRiga)

                    .DefaultCellStyle.Font = New Drawing.Font(GridOperatori.Font, GridOperatori.Font.Style Or FontStyle.Bold)

                    GridOperatori.Item( _
                        GridOperatori.Columns.Item("Operatore").Index, _
                        IndiceNuovaRiga _
                    ).Value = My.Resources.Resources.ACCESSO_NEGATO

                End With
                '###########################################################################################################

                ImageComboGruppiSupporto.Enabled = False

            End If

        End If

        ' AllCells makes each column as wide as its header and its widest cell. It is set after
        ' the rows are filled.
        NuovaColonnaOperatore.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        NuovaColonnaLogin.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        NuovaColonnaChiamateAperteAssegnate.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        NuovaColonnaChiamateSospeseAssegnate.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells

        Finally
            ' Both connections are closed here, also when a row cannot be read. They are opened
            ' on every selection, so each call releases its own pair.
            ConnessioneGruppiSupporto.Close()
            ConnessioneContaChiamateAperteAssegnate.Close()
        End Try


    End Sub

    ''' <summary>
    ''' Left empty: selecting a node in the object tree triggers no work here.
    ''' </summary>
    Private Sub Albero_AfterSelect( _
        ByVal sender As System.Object, _
        ByVal e As System.Windows.Forms.TreeViewEventArgs _
   ) Handles AlberoOggetto.AfterSelect

    End Sub

    ''' <summary>
    ''' Cancelling every collapse keeps any expanded branch open, so the tree can only grow in view.
    ''' </summary>
    Private Sub Albero_BeforeCollapse( _
        ByVal sender As System.Object, _
        ByVal e As System.Windows.Forms.TreeViewCancelEventArgs _
    ) Handles AlberoOggetto.BeforeCollapse

        e.Cancel = True

    End Sub

    ''' <summary>
    ''' Every label edit is cancelled before it starts, so nodes cannot be renamed in place.
    ''' </summary>
    Private Sub Albero_BeforeLabelEdit( _
        ByVal sender As System.Object, _
        ByVal e As System.Windows.Forms.NodeLabelEditEventArgs _
    ) Handles AlberoOggetto.BeforeLabelEdit

        e.CancelEdit = True

    End Sub

    ''' <summary>
    ''' Left empty: loading the contracts combo triggers no work here.
    ''' </summary>
    Private Sub ImageComboContratti_Load( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs _
    ) Handles ImageComboContratti.Load

    End Sub


#End Region

#End Region

End Class
