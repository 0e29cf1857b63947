' A user control that lists the assistant workstations linked to one workstation of an
' organization, and lets the user add, remove, refresh and double-click them. CaricaDati stores
' the connection data and identifiers, and RenderizzaControllo then fills the grid once through
' CaricaTabellaPostazioniAssistenti, which runs a parameterized join query and adds one row per
' record with its SID in the row Tag. Any failure to connect or query replaces the grid contents
' with a single red, disabled error row. Add and remove go through the LogiXSP_inherited
' stored-procedure wrapper, and double-click hands the selected SID to the base class.
Imports LanleRix
Imports LanleRix.Registry
Imports LanleRix.ModuloFunzioni
Imports LanleRix.IconeHardware
Imports LanleRix.StoredProcedures
Imports LanleRix.ImageControls

Imports System.Data.SqlClient

Public Class ControlloPostazioneEreditatoPostazioniAssistenti350
    Inherits _ControlloOggettoGenerico350

#Region "Costanti"
    ''' <summary>
    ''' Name of the only grid column, used both when adding the column and when looking up its index
    ''' to fill cells. The normal header and the error header share it, so that lookup works in both
    ''' states.
    ''' </summary>
    Private Const NOME_COLONNA_DESCRIZIONE_POSTAZIONE_ASSISTENTE As String = "DescrizionePostazioneAssistente"
#End Region

#Region "Variabili Globali"
    Private SIDPostazione_internal As Guid
    ''' <summary>
    ''' Rebuilt on every successful load; the error path reuses the existing instance if there is
    ''' one and creates it only when none exists yet.
    ''' </summary>
    Private ColonnaDescrizionePostazioneAssistente_internal As DataGridViewImageAndTextColumn
#End Region

#Region "Metodi Pubblici"
    ''' <summary>
    ''' Only records the parameters and sets the state flags; the database is not queried here but
    ''' on the first render that follows.
    ''' </summary>
    Public Sub CaricaDati(ByVal NomeServer As String, _
                          ByVal NomeDatabase As String, _
                          ByVal ConnectionTimeOut As Short, _
                          ByVal SIDOrganizzazione As Guid, _
                          ByVal SIDPostazione As Guid)

        Me.InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)

        SwControlloInCaricamento_inherited = True
        SwDatiCaricati_inherited = True
        ' Resetting the rendered flag makes the next RenderizzaControllo query again, so calling
        ' CaricaDati with a different workstation refreshes the grid.
        SwControlloRenderizzato_inherited = False

        SIDOrganizzazione_inherited = SIDOrganizzazione
        SIDPostazione_internal = SIDPostazione
        ' With a null workstation the control is disabled through the base property.
        If SIDPostazione_internal = GUID_NULLO Then
            Me.ControlloAbilitato = False
        End If

        SwControlloInCaricamento_inherited = False

        ' Renders at once only if the base class has marked the control as waiting to be rendered;
        ' otherwise the load is deferred until RenderizzaControllo is called.
        If SwControlloDaRenderizzare_inherited = True Then
            RenderizzaControllo()
        Else
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Shows the "not initialized" label until CaricaDati has run. After that it loads the table
    ''' only on the first render following each CaricaDati, so repeated renders do not run the query
    ''' again.
    ''' </summary>
    Public Overrides Sub RenderizzaControllo()
        MyBase.RenderizzaControllo()

        ' Marks the control as loading for the duration of the render; the flag is cleared at the
        ' end.
        SwControlloInCaricamento_inherited = True

        If SwDatiCaricati_inherited = False Then
            LabelControlloNonInizializzato.Visible = True
        Else
            LabelControlloNonInizializzato.Visible = False
            If SwControlloRenderizzato_inherited = False Then
                SwControlloRenderizzato_inherited = True
                If SwDebug = True Then MsgBox("Render! " & Me.Name)

                CaricaTabellaPostazioniAssistenti()
            End If
        End If

        SwControlloInCaricamento_inherited = False
    End Sub

    Public Overrides Sub SetFocusIniziale()
        MyBase.SetFocusIniziale()

        ButtonAggiungiPostazioneAssistente.Focus()
    End Sub
#End Region

#Region "Procedure Private"
    ''' <summary>
    ''' Sets the tab order: grid 0, add 1, remove 2, refresh 3.
    ''' </summary>
    Private Sub ControlloPostazioneEreditatoPostazioniAssistenti350_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Globalizza controlli
        GlobalizzaControlli()

        ' Imposta background label a trasparente
        LabelDescrizioneTabellaPostazioniAssistenti.BackColor = Color.Transparent

        ' Imposta tab order controlli
        Dim Counter As Int32 = 0

        GrigliaElencoPostazioniAssistenti.TabIndex = Counter
        Counter += 1
        ButtonAggiungiPostazioneAssistente.TabIndex = Counter
        Counter += 1
        ButtonRimuoviPostazioneAssistente.TabIndex = Counter
        Counter += 1
        ButtonAggiornaTabellaPostazioniAssistenti.TabIndex = Counter
    End Sub

    Private Sub GlobalizzaControlli()
        LabelDescrizioneTabellaPostazioniAssistenti.Text = My.Resources.Postazioni_assistenti
    End Sub

    ''' <summary>
    ''' Public reload of the grid, also used after an add and by the refresh button. Every call
    ''' rebuilds the grid from scratch.
    ''' </summary>
    Public Sub CaricaTabellaPostazioniAssistenti()
        Dim Connessione As SqlConnection
        Dim ComandoSql As SqlCommand
        Dim Reader As SqlDataReader = Nothing

        Dim SwErrore As Boolean
        Dim MessaggioErrore As String = ""

        Dim SelectString As String = ""

        Dim SIDPostazioneAssistente As Guid
        Dim SIDTipoPostazioneAssistente As Guid
        Dim DescrizionePostazioneAssistente As String = ""

        ' The connection string is built from server and database only; ConnectionTimeOut is not
        ' passed here.
        Connessione = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))
        Try
            Connessione.Open()

        Catch ExcetionVar As Exception
            ' A failed open is not rethrown; the message is carried to the error row shown in the
            ' final Else.
            SwErrore = True
            MessaggioErrore = ExcetionVar.Message

        End Try

        If SwErrore = False Then

            SelectString = "Select PostazioniAssistenti.SIDPostazioneAssistente, " & _
                           "Postazioni.SIDTipoPostazione, " & _
                           "Postazioni.DescrizionePostazione"
            SelectString += " from PostazioniAssistenti"
            SelectString += " inner join Postazioni"
            SelectString += "   on PostazioniAssistenti.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
            ' The join uses the assistant SID as the Postazioni key, so the description and type
            ' come from the assistant's own workstation record, not from the owning one.
            SelectString += "   and PostazioniAssistenti.SIDPostazioneAssistente = Postazioni.SIDPostazione"
            SelectString += " where PostazioniAssistenti.SIDOrganizzazione = @SIDOrganizzazione"
            SelectString += "   and PostazioniAssistenti.SIDPostazione = @SIDPostazione"
            ' Rows arrive sorted by description, but the column sort mode is Automatic, so the
            ' user can re-sort them in the grid.
            SelectString += " order by Postazioni.DescrizionePostazione"

            ComandoSql = New SqlCommand(SelectString, Connessione)
            ComandoSql.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
            ComandoSql.Parameters.AddWithValue("@SIDPostazione", SIDPostazione_internal)

            Try
                ' A query failure takes the same error path; the connection is still closed below
                ' in both branches.
                Reader = ComandoSql.ExecuteReader()

            Catch ExcetionVar As Exception
                SwErrore = True
                MessaggioErrore = ExcetionVar.Message

            End Try

            If SwErrore = False Then
                ' Clears all columns and rows first, so reloading never duplicates rows.
                AggiungiTestataTabellaPostazioniAssistenti()

                With Reader
                    If .HasRows Then
                        ' The ordinals read below must follow the column order of the SELECT;
                        ' reordering the select list requires updating them.
                        While .Read

                            ' 0 column number of SIDPostazioneAssistente in result set.
                            SIDPostazioneAssistente = .GetGuid(0)

                            ' 1 column number of SIDTipoPostazione in result set.
                            SIDTipoPostazioneAssistente = .GetGuid(1)

                            ' 2 column number of DescrizionePostazione in result set.
                            DescrizionePostazioneAssistente = Trim(.GetString(2))

                            ' Each record becomes one grid row, carrying its SID and type for the
                            ' icon lookup.
                            AggiungiRigaTabellaPostazioniAssistenti(SIDPostazioneAssistente, _
                                                                    SIDTipoPostazioneAssistente, _
                                                                    DescrizionePostazioneAssistente)

                        End While

                    End If

                    ' The reader is closed before the connection closes it at the end.
                    .Close()

                End With

                Reader = Nothing

            Else
                ' The query failed after the connection opened: show the error message instead of
                ' data.
                AggiungiTestataTabellaPostazioniAssistentiAccessoNegato(MessaggioErrore)
            End If

            Connessione.Close()

        Else
            AggiungiTestataTabellaPostazioniAssistentiAccessoNegato(MessaggioErrore)

        End If

    End Sub

    ''' <summary>
    ''' Builds the normal header: a fresh column with a 400-pixel minimum width and the "Postazione"
    ''' caption. It also re-enables the grid, which the error header disables.
    ''' </summary>
    Private Sub AggiungiTestataTabellaPostazioniAssistenti()
        ' Colonna Descrizione postazione assistente
        ColonnaDescrizionePostazioneAssistente_internal = New DataGridViewImageAndTextColumn

        ' Svuoto la griglia delle colonne e delle righe
        With GrigliaElencoPostazioniAssistenti
            .Columns.Clear()
            .Rows.Clear()

            With ColonnaDescrizionePostazioneAssistente_internal
                .MinimumWidth = 400
                .ValueType = "".GetType()
                ' FontStyle.Regular is zero, so the OR leaves the style unchanged and the cell
                ' font matches the grid font.
                .DefaultCellStyle.Font = New Font(GrigliaElencoPostazioniAssistenti.Font, _
                                                  GrigliaElencoPostazioniAssistenti.Font.Style Or FontStyle.Regular)
                .HeaderText = My.Resources.Postazione
                .Name = NOME_COLONNA_DESCRIZIONE_POSTAZIONE_ASSISTENTE
                .Visible = True
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                .SortMode = DataGridViewColumnSortMode.Automatic
            End With
            .Columns.Add(ColonnaDescrizionePostazioneAssistente_internal)

            ' Aggiusta le larghezze delle colonne
            .AutoResizeColumns()

            ' Aggiusta le altezze delle righe
            .AutoResizeRows()

            ' Abilito la griglia
            .Enabled = True

        End With
    End Sub

    ''' <summary>
    ''' Error state: one column captioned "Errore" holding a single red row with the error text and
    ''' the forbidden-workstation icon. The grid is then disabled so the row cannot be used.
    ''' </summary>
    Private Sub AggiungiTestataTabellaPostazioniAssistentiAccessoNegato(ByVal StringaErrore As String)
        Dim IndexNuovaRiga As Int32

        With GrigliaElencoPostazioniAssistenti

            .Columns.Clear()
            .Rows.Clear()

            ' Colonna Descrizione postazione assistente
            If ColonnaDescrizionePostazioneAssistente_internal Is Nothing Then
                ColonnaDescrizionePostazioneAssistente_internal = New DataGridViewImageAndTextColumn
            End If
            ColonnaDescrizionePostazioneAssistente_internal.ValueType = "".GetType()
            ColonnaDescrizionePostazioneAssistente_internal.DefaultCellStyle.Font = New Font(.Font, .Font.Style Or FontStyle.Regular)
            ColonnaDescrizionePostazioneAssistente_internal.HeaderText = My.Resources.Errore
            ColonnaDescrizionePostazioneAssistente_internal.Name = NOME_COLONNA_DESCRIZIONE_POSTAZIONE_ASSISTENTE
            ColonnaDescrizionePostazioneAssistente_internal.Visible = True
            ColonnaDescrizionePostazioneAssistente_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ColonnaDescrizionePostazioneAssistente_internal.SortMode = DataGridViewColumnSortMode.Automatic
            .Columns.Add(ColonnaDescrizionePostazioneAssistente_internal)

            IndexNuovaRiga = .Rows.Add()
            With .Rows(IndexNuovaRiga)
                ' The cell is cast to the custom image-and-text cell type so that text and icon
                ' can be set separately.
                With CType(GrigliaElencoPostazioniAssistenti(GrigliaElencoPostazioniAssistenti.Columns(NOME_COLONNA_DESCRIZIONE_POSTAZIONE_ASSISTENTE).Index, IndexNuovaRiga), DataGridViewImageAndTextCell)
                    .Style.ForeColor = Color.Red
                    .Testo = StringaErrore
                    .Immagine = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_POSTAZIONE_VIETATA)
                End With
            End With

            ' Aggiusta le larghezze delle colonne
            .AutoResizeColumns()

            ' Disabilito la griglia
            .Enabled = False

        End With
    End Sub

    ''' <summary>
    ''' Adds one data row. The Tag holds the assistant SID, which remove and double-click read back.
    ''' The icon index comes from a lookup by workstation type that receives the server, database
    ''' and organization for each row.
    ''' </summary>
    Private Sub AggiungiRigaTabellaPostazioniAssistenti(ByVal SIDPostazioneAssistente As Guid, _
                                                        ByVal SIDTipoPostazioneAssistente As Guid, _
                                                        ByVal DescrizioneAssistente As String)

        Dim Icone As New Icone
        Dim IndexNuovaRiga As Int32

        With GrigliaElencoPostazioniAssistenti
            IndexNuovaRiga = .Rows.Add()

            ' Aggiungo la riga
            With .Rows(IndexNuovaRiga)
                ' Aggiungo l'ID al tag
                .Tag = SIDPostazioneAssistente
                ' Minimum height of 22 pixels, which the row keeps even after the automatic resize
                ' below.
                .MinimumHeight = 22

                ' Aggiungo la descrizione
                With CType(GrigliaElencoPostazioniAssistenti(GrigliaElencoPostazioniAssistenti.Columns(NOME_COLONNA_DESCRIZIONE_POSTAZIONE_ASSISTENTE).Index, IndexNuovaRiga), DataGridViewImageAndTextCell)
                    .Testo = DescrizioneAssistente
                    .Immagine = Icone_inherited.ImageListDinamica.Images(Icone_inherited.CodiceIconaDinamicaPerSIDTipoPostazione(NomeServer_inherited, _
                                                                                                                                 NomeDatabase_inherited, _
                                                                                                                                 SIDOrganizzazione_inherited, _
                                                                                                                                 SIDTipoPostazioneAssistente))

                End With
            End With

            ' Aggiusta le altezze delle righe
            .AutoResizeRows()

            ' Aggiusta le larghezze delle colonne
            .AutoResizeColumns()

        End With

    End Sub

    ''' <summary>
    ''' Opens the workstation search dialog; a null GUID result means nothing was chosen, and then
    ''' nothing happens.
    ''' </summary>
    Private Sub ButtonAggiungiPostazioneAssistente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAggiungiPostazioneAssistente.Click
        Dim SIDResult As Guid

        Dim Form As New FormRicercaPostazione

        SIDResult = Form.ShowDialogConDati(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited, SIDOrganizzazione_inherited)

        If SIDResult <> GUID_NULLO Then
            ' Links the chosen workstation as an assistant of SIDPostazione_internal within the
            ' current organization.
            LogiXSP_inherited.SPPostazioneAssistenteAggiungi(NomeServer_inherited, _
                                                             NomeDatabase_inherited, _
                                                             False, _
                                                             SIDOrganizzazione_inherited, _
                                                             SIDPostazione_internal, _
                                                             SIDResult)

            ' On success the whole table is reloaded, so the new row appears with its description
            ' and icon. On failure the wrapper's error description is shown.
            If LogiXSP_inherited.ErroreProcedura = False Then
                CaricaTabellaPostazioniAssistenti()
                MsgBox(My.Resources.La_postazione_assistente_è_stata_aggiunta_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
            Else
                MsgBox(LogiXSP_inherited.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Removes the assistant of the current row after confirmation, taking its SID from the row
    ''' Tag. It does nothing when the grid has no rows.
    ''' </summary>
    Private Sub ButtonRimuoviPostazioneAssistente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRimuoviPostazioneAssistente.Click
        Dim SIDPostazioneAssistente As Guid = GUID_NULLO

        If GrigliaElencoPostazioniAssistenti.Rows.Count > 0 Then
            If GrigliaElencoPostazioniAssistenti.CurrentRow.Index >= 0 Then

                SIDPostazioneAssistente = GrigliaElencoPostazioniAssistenti.Rows(GrigliaElencoPostazioniAssistenti.CurrentRow.Index).Tag

                ' The confirmation shows the trimmed value of the first cell of the current row.
                If MsgBox(My.Resources.Confermi_la_rimozione_della_postazione_assistente & _
                          " '" & Trim(GrigliaElencoPostazioniAssistenti.CurrentRow.Cells(0).Value) & "'?", _
                          MsgBoxStyle.Question + MsgBoxStyle.YesNo, _
                          My.Resources.Attenzione) = MsgBoxResult.Yes Then

                    LogiXSP_inherited.SPPostazioneAssistenteRimuovi(NomeServer_inherited, _
                                                                    NomeDatabase_inherited, _
                                                                    False, _
                                                                    SIDOrganizzazione_inherited, _
                                                                    SIDPostazione_internal, _
                                                                    SIDPostazioneAssistente)

                    If LogiXSP_inherited.ErroreProcedura = False Then
                        MsgBox(My.Resources.La_postazione_assistente_è_stata_rimossa_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
                        ' On success only the local row is removed; the table is not queried
                        ' again.
                        GrigliaElencoPostazioniAssistenti.Rows.Remove(GrigliaElencoPostazioniAssistenti.CurrentRow)
                    Else
                        MsgBox(LogiXSP_inherited.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

                    End If
                End If
            End If
        End If

    End Sub

    Private Sub ButtonAggiornaTabellaPostazioniAssistenti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAggiornaTabellaPostazioniAssistenti.Click
        ' Manual refresh; it always queries again, regardless of the render flags.
        CaricaTabellaPostazioniAssistenti()
    End Sub

    Private Sub GrigliaElencoPostazioniAssistenti_CellContentClick(ByVal sender As Object, _
                                                                ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) _
                                                                Handles GrigliaElencoPostazioniAssistenti.CellContentClick
    End Sub

    Private Sub GrigliaElencoPostazioniAssistenti_CellContentDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GrigliaElencoPostazioniAssistenti.CellContentDoubleClick

    End Sub

    ''' <summary>
    ''' Reads the current row's SID. Header double-clicks (RowIndex -1) are ignored; otherwise the
    ''' SID is passed to the base-class modify request.
    ''' </summary>
    Private Sub GrigliaElencoPostazioniAssistenti_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GrigliaElencoPostazioniAssistenti.CellDoubleClick
        Dim SIDPostazioneAssistente_locale As Guid

        If GrigliaElencoPostazioniAssistenti.RowCount > 0 Then
            SIDPostazioneAssistente_locale = GrigliaElencoPostazioniAssistenti.CurrentRow.Tag
            If e.RowIndex >= 0 Then
                ' Clicco sul oggetto vero e proprio
                EseguiEventoClasseBaseRichiestaModificaPuntatoreOggetto(SIDPostazioneAssistente_locale)
            End If
        End If
    End Sub
#End Region

End Class
