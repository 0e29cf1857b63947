Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports LanleRix.Registry

''' <summary>
''' Panel listing the members of one SQL Server database role, with add, remove and permissions
''' actions. SQL logins are shown in red bold.
''' </summary>
Public Class AppartenenzaARuolo
    ' Nome Server
    Dim NomeServerInterno As String
    ' Nome DataBase
    Dim NomeDataBaseInterno As String
    ' Timeout della connessione al DataBase
    Dim ConnectionTimeOutInterno As Short
    ' Nome dell'oggetto
    Dim NomeOggettoInterno As String
    ' Le colonne della grid membri
    Dim ColonnaNomeOggetto As DataGridViewColumn
    Dim ColonnaTipoOggetto As DataGridViewColumn
    ' Le colonne relative ai permessi
    Dim ColonnaDirittoAlter As DataGridViewColumn
    Dim ColonnaDirittoControl As DataGridViewColumn
    Dim ColonnaDirittoDelete As DataGridViewColumn
    Dim ColonnaDirittoExecute As DataGridViewColumn
    Dim ColonnaDirittoInsert As DataGridViewColumn
    Dim ColonnaDirittoReferences As DataGridViewColumn
    Dim ColonnaDirittoSelect As DataGridViewColumn
    Dim ColonnaDirittoTakeOwnership As DataGridViewColumn
    Dim ColonnaDirittoUpdate As DataGridViewColumn
    Dim ColonnaDirittoViewDefinition As DataGridViewColumn
    ' Le variabili relative alla tabella/stored procedure/funzione/view
    Dim NomeTabellaSPFunzioneView As String
    Dim TipoTabellaSPFunzioneView As String
    ' I vari tipi di diritti
    Dim TipoDirittoAlter As TipoDirittoDatabase
    Dim TipoDirittoControl As TipoDirittoDatabase
    Dim TipoDirittoDelete As TipoDirittoDatabase
    Dim TipoDirittoExecute As TipoDirittoDatabase
    Dim TipoDirittoInsert As TipoDirittoDatabase
    Dim TipoDirittoReferences As TipoDirittoDatabase
    Dim TipoDirittoSelect As TipoDirittoDatabase
    Dim TipoDirittoTakeOwnership As TipoDirittoDatabase
    Dim TipoDirittoUpdate As TipoDirittoDatabase
    Dim TipoDirittoViewDefinition As TipoDirittoDatabase
    ' Le variabili relative alla sp_helprolemember
    Dim HelpRoleMemberDBRole As String
    Dim HelpRoleMemberMemberName As String
    Dim HelpRoleMemberMemberSID() As Byte
    Dim HelpRoleMemberMemberSIDStringa As String
    Dim HelpRoleMemberTipoMembro As String
    Public Event DatiModificati()

    ''' <summary>
    ''' Each flag becomes True on the first paint of its tab and is never reset.
    ''' </summary>
    Dim SwPrimaVoltaVisualizzaTabPermessi As Boolean = False
    Dim SwPrimaVoltaVisualizzaTabMembri As Boolean = False

    Private Sub TabPagePermessi_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        If Not SwPrimaVoltaVisualizzaTabPermessi Then
            SwPrimaVoltaVisualizzaTabPermessi = True
        End If
    End Sub

    ''' <summary>
    ''' Columns and rows are auto-sized once, on the first paint of the tab, when the grid has its
    ''' real size.
    ''' </summary>
    Private Sub TabPageMembri_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles TabPageMembri.Paint
        'RIDIMENSIONA LE COLONNE AL PRIMO PAINT
        If Not SwPrimaVoltaVisualizzaTabMembri Then
            SwPrimaVoltaVisualizzaTabMembri = True
            GrigliaDatiMembri.AutoResizeColumns()
            GrigliaDatiMembri.AutoResizeRows()
        End If
    End Sub

    Private Sub AppartenenzaARuolo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Resource texts set here replace the texts applied by the designer.
        Call GlobalizzaControlli()

        ' Colora le etichette
        Me.LabelDescrizioneNomeOggetto.BackColor = System.Drawing.SystemColors.Control
        ' The designer gives these labels a pink background, and at runtime they are reset to the
        ' system control color.
        Me.LabelDescrizioneTipoOggetto.BackColor = System.Drawing.SystemColors.Control
        Me.LabelTipoOggetto.BackColor = System.Drawing.SystemColors.Control

        ' Tab order: Permessi 0, grid 1, Nuovo 2, Elimina 3.
        Dim NumeroTab As Integer

        ' Setta le proprietà tab index
        NumeroTab = 0
        ' Pulsante permessi
        Me.ButtonPermessi.TabIndex = NumeroTab
        NumeroTab = NumeroTab + 1
        ' Griglia membri del ruolo
        Me.GrigliaDatiMembri.TabIndex = NumeroTab
        NumeroTab = NumeroTab + 1
        ' Pulsante Nuovo
        Me.ButtonNuovo.TabIndex = NumeroTab
        NumeroTab = NumeroTab + 1
        ' Pulsante Elimina
        Me.ButtonElimina.TabIndex = NumeroTab
    End Sub

    Public Sub GlobalizzaControlli()
        Me.TabPageMembri.Text = My.Resources.Membri
        Me.LabelDescrizioneNomeOggetto.Text = My.Resources.Oggetto
        Me.LabelDescrizioneTipoOggetto.Text = My.Resources.Tipo
        Me.ButtonPermessi.Text = My.Resources.Mostra_permessi
        Me.LabelTipoOggetto.Text = My.Resources.Ruolo_SQL_Server
    End Sub

    ''' <summary>
    ''' Only stores the connection data. CaricaTabellaMembri must be called afterwards to fill the
    ''' grid.
    ''' </summary>
    Public Sub CaricaDati(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, _
                             ByVal NomeOggettoDataBase As String)

        ' Salva i dati sul server e sul database
        Me.NomeServerInterno = Server
        Me.NomeDataBaseInterno = DataBase
        Me.ConnectionTimeOutInterno = ConnTimeOut
        Me.NomeOggettoInterno = NomeOggettoDataBase

    End Sub


    ''' <summary>
    ''' Loads the role members into the grid. If the connection cannot be opened, an error box is
    ''' shown and the grid is left as it was.
    ''' </summary>
    Public Sub CaricaTabellaMembri()

        Dim SqlConnectionDatabase As System.Data.SqlClient.SqlConnection
        Dim SqlCommandDatabase As System.Data.SqlClient.SqlCommand
        Dim SqlDataReaderDatabase As System.Data.SqlClient.SqlDataReader
        Dim ErroreDatabase As Boolean
        Dim MessaggioErroreDatabase As String = ""
        Dim ComandoSql As String = ""
        Dim IconeHardware As New Icone
        ' The SP instance supplies both the connection string and the SID conversion used below.
        Dim StoredProceduresDatabase As New SP(ConnectionTimeOutInterno)

        ' Intestazione della form
        LabelNomeOggetto.Text = NomeOggettoInterno

        ' Apre la connessione
        SqlConnectionDatabase = New System.Data.SqlClient.SqlConnection(StoredProceduresDatabase.StringaConnessione(NomeServerInterno, NomeDataBaseInterno))
        Try
            SqlConnectionDatabase.Open()
        Catch ex As Exception
            ErroreDatabase = True
            MessaggioErroreDatabase = ex.Message
        End Try
        ' Prosegue solo se non ci sono stati errori in apertura della connessione
        If ErroreDatabase = False Then

            ' Scrive la testata della tabella contenente l'elenco dei membri del ruolo
            Call AggiungiTestataTabellaMembri()

            ' PRIMA SELECT TABELLA --------------------------------------------------------------
            ComandoSql = "execute sp_helprolemember @NomeRuolo"

            ' sp_helprolemember returns DbRole, MemberName and MemberSID in that order, so the
            ' reader below depends on ordinals 0, 1 and 2 keeping that layout.
            SqlCommandDatabase = New System.Data.SqlClient.SqlCommand(ComandoSql, SqlConnectionDatabase)
            ' A Nothing role name is sent as an empty string so the parameter always carries a
            ' value.
            SqlCommandDatabase.Parameters.AddWithValue("@NomeRuolo", If(NomeOggettoInterno, ""))

            Try
                ' Esegue il comando
                SqlDataReaderDatabase = SqlCommandDatabase.ExecuteReader
            Catch ex As Exception
                ErroreDatabase = True
                MessaggioErroreDatabase = ex.Message
            End Try

            ' Prosegue solo se non ci sono stati errori in esecuzione del comando
            If ErroreDatabase = False Then

                ' scrive le righe relative alle tabelle
                With SqlDataReaderDatabase

                    If .HasRows Then

                        While .Read

                            'Ruolo
                            HelpRoleMemberDBRole = .GetString(0)
                            'Nome del membro
                            HelpRoleMemberMemberName = .GetString(1)
                            'SID del membro
                            HelpRoleMemberMemberSID = CType(.GetValue(2), Byte())

                            ' Vede se un membro SQL oppure no
                            If Len(StoredProceduresDatabase.SIDToString(HelpRoleMemberMemberSID)) <= 32 Then
                                ' The member kind is inferred only from the length of the string
                                ' SIDToString returns. Up to 32 characters counts as a SQL login,
                                ' and anything longer as a Windows (NT) principal.
                                HelpRoleMemberTipoMembro = "SQL"
                            Else
                                HelpRoleMemberTipoMembro = "NT"
                            End If

                            ' Scrive la riga della tabella relativa al membro
                            Call ScriviRigaTabellaMembri()

                        End While

                        ' Chiude il data reader relativo al membro
                        .Close()

                    End If

                End With

            Else ' Avverte di esserci stato un errore in esecuzione
                MsgBox(MessaggioErroreDatabase, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

            ' Adatta la larghezza delle colonne
            GrigliaDatiMembri.AutoResizeColumns()

            ' Adatta l'altezza delle righe
            GrigliaDatiMembri.AutoResizeRows()

            ' Chiude la connessione
            SqlConnectionDatabase.Close()

        Else ' Avverte di esserci stato un errore
            MsgBox(MessaggioErroreDatabase, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        ' Visualizza o nasconde il pulsante di rimozione dell'elemento dal ruolo
        If GrigliaDatiMembri.Rows.Count > 0 Then
            ButtonElimina.Enabled = True
        Else
            ButtonElimina.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the grid from scratch with two columns. Name must be added first, because other
    ''' methods address it as column 0.
    ''' </summary>
    Public Sub AggiungiTestataTabellaMembri()
        ' Svuota la griglia
        GrigliaDatiMembri.Columns.Clear()
        GrigliaDatiMembri.Rows.Clear()

        Dim Riga As New DataGridViewRow

        ' Aggiunge le colonne nella GridView
        ColonnaNomeOggetto = New DataGridViewTextBoxColumn
        ColonnaNomeOggetto.ValueType = "".GetType
        ' FontStyle.Regular is 0, so Or-ing it leaves the grid font style unchanged.
        ColonnaNomeOggetto.DefaultCellStyle.Font = New Font(GrigliaDatiMembri.Font, GrigliaDatiMembri.Font.Style Or FontStyle.Regular)
        ColonnaNomeOggetto.HeaderText = My.Resources.Nome
        ColonnaNomeOggetto.Name = "NomeOggetto"
        ColonnaNomeOggetto.Visible = True
        GrigliaDatiMembri.Columns.Add(ColonnaNomeOggetto)

        ColonnaTipoOggetto = New DataGridViewTextBoxColumn
        ColonnaTipoOggetto.ValueType = "".GetType
        ColonnaTipoOggetto.DefaultCellStyle.Font = New Font(GrigliaDatiMembri.Font, GrigliaDatiMembri.Font.Style Or FontStyle.Regular)
        ColonnaTipoOggetto.HeaderText = My.Resources.Tipo
        ColonnaTipoOggetto.Name = "TipoOggetto"
        ColonnaTipoOggetto.Visible = True
        GrigliaDatiMembri.Columns.Add(ColonnaTipoOggetto)

    End Sub

    ''' <summary>
    ''' Writes one grid row from the HelpRoleMember fields. Callers must set
    ''' HelpRoleMemberMemberName and HelpRoleMemberTipoMembro first, and the two columns must
    ''' already exist, because cells are found by column name.
    ''' </summary>
    Public Sub ScriviRigaTabellaMembri()

        ' Istanzia le icone
        Dim IconeHardware As New Icone

        ' Aggiunge una riga del database alla tabella
        Dim Riga As Integer
        Riga = GrigliaDatiMembri.Rows.Add

        ' Riempie la tabella dei membri
        GrigliaDatiMembri.Rows(Riga).Tag = HelpRoleMemberMemberName
        With GrigliaDatiMembri

            Dim CellaDatabase As DataGridViewCell

            ' Aggiunge il nome del membro
            CellaDatabase = .Item(.Columns("NomeOggetto").Index, Riga)
            CellaDatabase.Value = HelpRoleMemberMemberName
            CellaDatabase.Tag = HelpRoleMemberMemberName

            ' Aggiunge il tipo di membro
            CellaDatabase = .Item(.Columns("TipoOggetto").Index, Riga)
            CellaDatabase.Value = HelpRoleMemberTipoMembro
            CellaDatabase.Tag = HelpRoleMemberTipoMembro

            ' Only SQL logins get red bold text. Style Or Bold keeps any other style the grid font
            ' already has.
            If HelpRoleMemberTipoMembro = "SQL" Then
                ' Lo colora in rosso
                CellaDatabase.Style.ForeColor = Color.Red
                ' Lo fa diventare bold
                CellaDatabase.Style.Font = New Font(GrigliaDatiMembri.Font, GrigliaDatiMembri.Font.Style Or FontStyle.Bold)
            End If

        End With

        ' Fa apparire il pulsante Elimina
        ButtonElimina.Enabled = True

    End Sub

    Private Sub GrigliaDatiMembri_CellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles GrigliaDatiMembri.CellMouseDown

    End Sub

    Private Sub GrigliaDatiMembri_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GrigliaDatiMembri.MouseDown
        ' Any button press on a row selects it and makes it current, so Rimuovi and Elimina act on
        ' the row under the cursor.
        Dim infoVoceRightClick As DataGridView.HitTestInfo = GrigliaDatiMembri.HitTest(e.X, e.Y)

        If infoVoceRightClick.RowIndex >= 0 Then
            GrigliaDatiMembri.ClearSelection()
            GrigliaDatiMembri.Rows(infoVoceRightClick.RowIndex).Selected = True
            GrigliaDatiMembri.CurrentCell = GrigliaDatiMembri.Item(Math.Max(infoVoceRightClick.ColumnIndex, 0), infoVoceRightClick.RowIndex)
            If GrigliaDatiMembri.Rows.Count > 0 Then
                ToolStripMenuItemAggiungi.Visible = True
                ToolStripMenuItemRimuovi.Visible = True
            Else
                ToolStripMenuItemAggiungi.Visible = True
                ToolStripMenuItemRimuovi.Visible = False
            End If
        Else
            ToolStripMenuItemAggiungi.Visible = True
            ToolStripMenuItemRimuovi.Visible = False
        End If
        ' The context menu opens only on the right button, after the menu items were shown or
        ' hidden above.
        If e.Button = MouseButtons.Right Then         ' Se è stato premuto il bottone destro in griglia
            ContextMenuStripAggiungiMembri.Show(GrigliaDatiMembri, e.Location) ' Visualizza il menu contestuale personalizzato
        End If
    End Sub

    Private Sub ToolStripMenuItemAggiungi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemAggiungi.Click
        Call AggiungiNuovoMembro()
    End Sub

    Private Sub ToolStripMenuItemRimuovi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemRimuovi.Click
        Call EliminaVecchioMembro()
    End Sub

    Private Sub GrigliaDatiMembri_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GrigliaDatiMembri.CellContentClick

    End Sub

    Private Sub ButtonNuovo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNuovo.Click
        Call AggiungiNuovoMembro()
    End Sub

    Private Sub ButtonElimina_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonElimina.Click
        Call EliminaVecchioMembro()
    End Sub

    ''' <summary>
    ''' This method runs no SQL itself. It only adds the chosen member to the grid. An empty answer
    ''' from the dialog means nothing is added.
    ''' </summary>
    Public Sub AggiungiNuovoMembro()

        Dim Elementi As New FormAggiungiElementiAlRuolo
        Dim RispostaAggiungiMembroDatiChiave As String
        Dim CellaNomeOggetto As DataGridViewCell
        Dim NNtoRowsDatiMod As Integer
        Dim ElementoPresente As Boolean = False

        ' Visualizza la form di aggiunta dei membri
        RispostaAggiungiMembroDatiChiave = Elementi.ShowDialogConDati(NomeServerInterno, NomeDataBaseInterno, ConnectionTimeOutInterno, NomeOggettoInterno)

        'Gestione della risposta
        If RispostaAggiungiMembroDatiChiave <> "" Then
            HelpRoleMemberMemberName = RispostaAggiungiMembroDatiChiave
            ' A member added here is always typed "NT" whatever its SID, so it is never
            ' highlighted until the table is reloaded from the database.
            HelpRoleMemberTipoMembro = "NT"

            ' Verifica l'eventuale presenza dell'elemento tra i membri del ruolo
            For NNtoRowsDatiMod = 0 To GrigliaDatiMembri.Rows.Count - 1
                CellaNomeOggetto = GrigliaDatiMembri.Item(0, NNtoRowsDatiMod)
                ' The duplicate check is case-insensitive on column 0, so "Admin" matches "ADMIN".
                ' The loop does not stop at the first match.
                If UCase(CellaNomeOggetto.Value) = UCase(RispostaAggiungiMembroDatiChiave) Then
                    ElementoPresente = True
                    MsgBox(My.Resources.L_elemento_è_già_associato_a_questo_ruolo, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                End If
            Next

            ' Se membro non presente lo aggiunge al gruppo
            If ElementoPresente = False Then
                Call ScriviRigaTabellaMembri()
                ' Adatta la larghezza delle colonne
                GrigliaDatiMembri.AutoResizeColumns()
                ' Adatta l'altezza delle righe
                GrigliaDatiMembri.AutoResizeRows()
            End If
        End If

    End Sub

    Public Sub EliminaVecchioMembro()

        Dim SqlConnectionDatabase As System.Data.SqlClient.SqlConnection
        Dim SqlCommandDatabase As System.Data.SqlClient.SqlCommand
        Dim ErroreConnessione As Boolean
        Dim ErroreEsecuzione As Boolean
        Dim MessaggioErrore As String = ""
        Dim ComandoSql As String
        Dim StoredProcedures As New SP(ConnectionTimeOutInterno)
        ' The name comes from the Tag of column 0 of the current row, so column 0 must stay the
        ' member name column. The method needs a current row. The Elimina button is disabled
        ' whenever the grid is empty.
        Dim NomeMembroDaEliminare As String

        ' Prende il nome del membro da eliminare
        Dim RigaMembroDaEliminare As DataGridViewRow = GrigliaDatiMembri.CurrentRow
        NomeMembroDaEliminare = RigaMembroDaEliminare.Cells(0).Tag

        ' Vede se confermare la rimozione del membro
        If MsgBox(My.Resources.Vuoi_rimuovere_l_oggetto & " '" & NomeMembroDaEliminare & "' " & My.Resources.dal_database, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then

            ' Apre la connessione
            SqlConnectionDatabase = New System.Data.SqlClient.SqlConnection(StoredProcedures.StringaConnessione(NomeServerInterno, NomeDataBaseInterno))
            Try
                SqlConnectionDatabase.Open()
            Catch ex As Exception
                ErroreConnessione = True
                MessaggioErrore = ex.Message
            End Try

            ' Prosegue solo se non ci sono stati errori in apertura della connessione
            If ErroreConnessione = False Then

                ' Crea il comando SQL di cancellazione del membro dal ruolo
                ComandoSql = "execute sp_droprolemember @NomeRuolo, @NomeMembro"

                ' Prepara il comando SQL di cancellazione del membro dal ruolo
                SqlCommandDatabase = New System.Data.SqlClient.SqlCommand(ComandoSql, SqlConnectionDatabase)
                ' Nothing values become empty strings so both parameters always carry a value.
                SqlCommandDatabase.Parameters.AddWithValue("@NomeRuolo", If(NomeOggettoInterno, ""))
                SqlCommandDatabase.Parameters.AddWithValue("@NomeMembro", If(NomeMembroDaEliminare, ""))

                Try
                    ' Esegue il comando SQL di cancellazione
                    SqlCommandDatabase.ExecuteNonQuery()
                Catch ex As Exception
                    ErroreEsecuzione = True
                    MessaggioErrore = ex.Message
                End Try

                ' Visualizza la parte di dati solo se non ci sono stati errori di esecuzione
                If ErroreEsecuzione = False Then

                    ' The grid row is removed only after sp_droprolemember succeeded, so the grid
                    ' never loses a member the database still holds.
                    MsgBox(My.Resources.Elemento_rimosso_correttamente, MsgBoxStyle.OkOnly + MsgBoxStyle.Information, My.Resources.Attenzione)

                    ' Rimuove la riga della tabella
                    GrigliaDatiMembri.Rows.Remove(RigaMembroDaEliminare)

                Else ' Avverte di esserci stato un errore in esecuzione
                    MsgBox(MessaggioErrore, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If

            Else ' Avverte di esserci stato un errore in connessione
                MsgBox(MessaggioErrore, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

            ' Chiude la connessione
            SqlConnectionDatabase.Close()

            ' Se l'ultimo elemento da eliminare rimuove anche il pulsante Elimina
            If GrigliaDatiMembri.Rows.Count < 1 Then
                ButtonElimina.Enabled = False
            End If

        End If

    End Sub

    ''' <summary>
    ''' Opens the permissions dialog for this object as an SQL Server role.
    ''' </summary>
    Private Sub ButtonPermessi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPermessi.Click
        Dim Permessi As New FormDirittiDiAccessoOggettoDataBase
        Permessi.ShowDialogConDati(NomeServerInterno, NomeDataBaseInterno, ConnectionTimeOutInterno, NomeOggettoInterno, TipoOggettoDatabase.RuoloSQL)
    End Sub

End Class
