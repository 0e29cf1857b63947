' Refreshes the children of a technical-role node in the tree with the workstations linked to that
' role in the structure database. The parent node's Tag supplies the server, database,
' configuration, version and the four SIDs that select the rows. First any placeholder children
' are dropped. Then, if a progress bar is present, the matching rows are counted to size it.
' Finally the joined rows are read in description order: each one updates the child with the same
' SIDPostazione or becomes a new child whose Tag copies the parent's keys. A failed connection is
' reported in a message box, a failed query adds a red access-denied child, and the Finally block
' always restores the tree, bar and cursor.
Imports LanleRix.DBM.DBManager
Imports LanleRix.DBM.QueryRunner
Imports LanleRix.ModuliComuni.GestoreIcone
Imports BrariDex.MetodiRemoti
Imports LanleRixCon.MetodiRemoti
Imports LanleRix.StoredProcedures

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region "Albero"
#End Region


#Region "Procedure Private"
    ''' <summary>
    ''' NodoPadre.Tag is used late-bound, so its object must expose NodoAperto, NomeServer,
    ''' NomeDataBase, ConfigurazioneLanleRix, VersioneDataBase, SIDOrganizzazione,
    ''' SIDGruppoDiServizi, SIDServizioEnterprise and SIDRuoloTecnico, or the call fails at run
    ''' time.
    ''' </summary>
    Private Sub CaricaPostazioniDentroRuoliTecnici(ByRef NodoPadre As TreeNode)
        Dim NodoFiglio As New TreeNode
        Dim NomeServer As String = ""       'Nome del server
        Dim NomeDBStruttura As String = ""  'Nome del database struttura
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As Version
        Dim i As Long                   'Un contatore per scorrere i nodi
        Dim j As Long
        Dim LimiteNodiPresenti As Long  'Per indicare l'ultimo nodo nell'albero
        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim MessaggioDiErrore As String = ""
        Dim SqlStr As String
        Dim Reader As SqlClient.SqlDataReader = Nothing
        ' Assigning Nothing to a Boolean gives False, so the flag starts as "no problems".
        Dim ConProblemi As Boolean = Nothing
        Dim NodoCorrente As TreeNode
        Dim SIDOrganizzazione As Guid
        Dim SIDPostazione As Guid
        Dim SIDTipoPostazione As Guid
        Dim Descrizione As String
        Dim ContatoreRecord As Long    'Numero di record della tabella
        Dim NodoTrovato As Boolean
        ' Starts as False through Nothing; set to True only when a progress bar exists, and read
        ' again in Finally to hide the bar.
        Dim BarraCaricamentoUtilizzata As Boolean = Nothing
        Dim CodiceIcona As Integer

        ' Used here only to build the connection string from the server and database names.
        Dim sp As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        'Catturo l'evento perchè si riapre un ramo dell'albero e il thread deve controllare se nuovi rami
        'sono stati inseriti in tale nodo e caricarli nuovamente.
        NodoPadre.Tag.NodoAperto = True

        ' The hourglass cursor and BeginUpdate are paired with MostraCursoreDefault and EndUpdate
        ' in Finally, so every exit path restores them.
        RaiseEvent MostraCursoreClessidra()

        Albero.BeginUpdate()
        Try

        NomeServer = NodoPadre.Tag.NomeServer
        NomeDBStruttura = NodoPadre.Tag.NomeDataBase

        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        ' Placeholder children (ItemDiLinguetta), such as an access-denied node left by an earlier
        ' call, are removed so they do not pile up. Workstation children stay and are matched
        ' again below.
        If NodoPadre.FirstNode IsNot Nothing Then
            NodoCorrente = NodoPadre.FirstNode
            LimiteNodiPresenti = NodoPadre.LastNode.Index
            For i = NodoPadre.FirstNode.Index To LimiteNodiPresenti
                ' The next sibling is taken before any Remove, because a removed node no longer
                ' leads to its old neighbours. LimiteNodiPresenti is fixed at the start, so the
                ' loop runs once per original child even as indices shift.
                NodoFiglio = NodoCorrente
                If i <> LimiteNodiPresenti Then
                    NodoCorrente = NodoCorrente.NextNode
                End If
                If NodoFiglio.Tag.TipoNodo = TipoNodoAlberoStruttura.ItemDiLinguetta Then
                    NodoFiglio.Remove()
                End If
            Next i
        End If

        ' Opening happens in its own Try so a connection failure only sets the flag and message,
        ' which are shown by the MsgBox at the end instead of throwing.
        Connessione = New SqlClient.SqlConnection(sp.StringaConnessione(NomeServer, NomeDBStruttura))
        Try
            Connessione.Open()
        Catch ex As Exception
            ConProblemi = True
            MessaggioDiErrore = ex.Message
        End Try

        If ConProblemi = False Then
            ' The progress bar is optional. Without it the count query is skipped entirely and
            ' loading goes straight to the main query.
            If ProgressBarCaricamentoDati_internal IsNot Nothing Then
                BarraCaricamentoUtilizzata = True
                ProgressBarCaricamentoDati_internal.Visible = True
                'Conta le postazioni del ruolo tecnico:
                SqlStr = "Select count(*) as NumeroRecord"
                SqlStr = SqlStr & " from SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni"
                SqlStr = SqlStr & " where SIDOrganizzazione = @SIDOrganizzazione"
                SqlStr = SqlStr & "   and SIDGruppoDiServizi = @SIDGruppoDiServizi"
                SqlStr = SqlStr & "   and SIDServizioEnterprise = @SIDServizioEnterprise"
                SqlStr = SqlStr & "   and SIDRuoloTecnico = @SIDRuoloTecnico"

                Comando = New SqlClient.SqlCommand(SqlStr, Connessione)
                ' The SIDs are passed as text, and the server converts them when comparing with
                ' the key columns. The same four values are bound again for the main query.
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                Comando.Parameters.AddWithValue("@SIDGruppoDiServizi", NodoPadre.Tag.SIDGruppoDiServizi.ToString)
                Comando.Parameters.AddWithValue("@SIDServizioEnterprise", NodoPadre.Tag.SIDServizioEnterprise.ToString)
                Comando.Parameters.AddWithValue("@SIDRuoloTecnico", NodoPadre.Tag.SIDRuoloTecnico.ToString)

                Try
                    Reader = Comando.ExecuteReader()
                Catch ex As Exception 'Qui non dovrebbe entrare mai
                    ConProblemi = True
                    MessaggioDiErrore = ex.Message
                End Try
                If ConProblemi = False Then
                    With Reader
                        ' A count(*) returns a single row. GetInt32 matches its int type and sets
                        ' the bar's upper bound.
                        If .HasRows = True Then
                            .Read()
                            'Il db server può gestire tranquillamente i nomi in maiuscolo o minuscolo, senza problemi.
                            ContatoreRecord = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = ContatoreRecord
                        Else
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        .Close()
                    End With
                Else
                    'Ci sono problemi di accesso:
                    NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    ' The access-denied node is tagged ItemDiLinguetta, so the next call removes
                    ' it in the cleanup loop above.
                    NodoFiglio.ForeColor = Drawing.Color.Red
                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.ItemDiLinguetta)
                    NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                    NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                End If
            Else
                BarraCaricamentoUtilizzata = False
                ' Without a bar the flag is forced back to False, so the main query still runs.
                ConProblemi = False
            End If

            If ConProblemi = False Then

                'Se la barrà è stata aggiornata, inizializzano contatore:
                If BarraCaricamentoUtilizzata = True Then
                    ' The outer loop counter i is reused as the progress position, starting from
                    ' zero.
                    i = 0
                    ProgressBarCaricamentoDati_internal.Value = i
                End If

                'Carica tutte le postazioni del ruolo tecnico:
                SqlStr = "select Postazioni.SIDOrganizzazione, Postazioni.SIDPostazione,"
                SqlStr = SqlStr & "   Postazioni.SIDTipoPostazione, Postazioni.DescrizionePostazione"
                SqlStr = SqlStr & " from SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni"
                SqlStr = SqlStr & " inner join Postazioni"
                SqlStr = SqlStr & "   on SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                SqlStr = SqlStr & "   and SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDPostazione = Postazioni.SIDPostazione"
                SqlStr = SqlStr & " where SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDOrganizzazione = @SIDOrganizzazione"
                SqlStr = SqlStr & "   and SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDGruppoDiServizi = @SIDGruppoDiServizi"
                SqlStr = SqlStr & "   and SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDServizioEnterprise = @SIDServizioEnterprise"
                SqlStr = SqlStr & "   and SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDRuoloTecnico = @SIDRuoloTecnico"
                ' Rows arrive sorted by description, so children created in this call are appended
                ' in alphabetical order among themselves.
                SqlStr = SqlStr & " order by Postazioni.DescrizionePostazione"

                Comando = New SqlClient.SqlCommand(SqlStr, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                Comando.Parameters.AddWithValue("@SIDGruppoDiServizi", NodoPadre.Tag.SIDGruppoDiServizi.ToString)
                Comando.Parameters.AddWithValue("@SIDServizioEnterprise", NodoPadre.Tag.SIDServizioEnterprise.ToString)
                Comando.Parameters.AddWithValue("@SIDRuoloTecnico", NodoPadre.Tag.SIDRuoloTecnico.ToString)

                Try
                    Reader = Comando.ExecuteReader()
                Catch ex As Exception 'Qui non dovrebbe entrare mai
                    ConProblemi = True
                    MessaggioDiErrore = ex.Message
                End Try
                If ConProblemi = False Then
                    With Reader
                        If .HasRows = True Then
                            Do While .Read
                                'Il db server può gestire tranquillamente i nomi in maiuscolo o minuscolo, senza problemi.
                                If BarraCaricamentoUtilizzata = True Then
                                    i = i + 1
                                    ' The value is capped at Maximum because ProgressBar throws if
                                    ' Value exceeds it. For example, with a count of 3 and four
                                    ' rows read, the bar shows 1, 2, 3 and then stays at 3.
                                    If i <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = i
                                    End If
                                End If
                                SIDOrganizzazione = .GetGuid(0)
                                SIDPostazione = .GetGuid(1)
                                SIDTipoPostazione = .GetGuid(2)
                                ' Trim removes padding, such as from a fixed-length column, before
                                ' the text is shown and compared.
                                Descrizione = Trim(.GetString(3))

                                'Controllo se e' cambiata la tipologia della postazioni, e' necessario aggiornarne l'icona nell'albero.
                                CodiceIcona = Icone_internal.CodiceIconaDinamicaPerSIDTipoPostazione(NomeServer, NomeDBStruttura, SIDOrganizzazione, SIDTipoPostazione)

                                ' FirstNode is re-read for every row, so a child added for an
                                ' earlier row is also searched for later rows.
                                NodoCorrente = NodoPadre.FirstNode

                                NodoTrovato = False

                                'Non ci sono nodi, quindi il nodo postazione va inserito per la prima volta:
                                If NodoPadre.FirstNode Is Nothing Then
                                    ' This is reached only for the first row when the parent has
                                    ' no children left after cleanup. The Tag gets the parent's
                                    ' keys plus this row's workstation and type.
                                    NodoFiglio = NodoPadre.Nodes.Add(Descrizione)
                                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.PostazioneDinamica)

                                    NodoFiglio.Tag.NomeServer = NomeServer
                                    NodoFiglio.Tag.NomeDataBase = NomeDBStruttura

                                    NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
                                    NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NodoFiglio.Tag.SIDGruppoDiServizi = NodoPadre.Tag.SIDGruppoDiServizi
                                    NodoFiglio.Tag.SIDServizioEnterprise = NodoPadre.Tag.SIDServizioEnterprise
                                    NodoFiglio.Tag.SIDRuoloTecnico = NodoPadre.Tag.SIDRuoloTecnico
                                    NodoFiglio.Tag.SIDPostazione = SIDPostazione
                                    NodoFiglio.Tag.SIDTipoPostazione = SIDTipoPostazione

                                    NodoFiglio.ImageIndex = CodiceIcona
                                    NodoFiglio.SelectedImageIndex = CodiceIcona
                                Else
                                    'Ci sono dei nodi, quindi occorre controllare per ogni singolo nodo se il nodo postazione e'
                                    'gia' presente (tenendo conto anche del SIDTipoPostazione) oppure se non va ancora inserito:
                                    For j = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        ' Every child is compared by SIDPostazione with no early
                                        ' exit, so all matching children get the new description,
                                        ' type and icon. This refreshes the icon when a
                                        ' workstation's type has changed.
                                        If CType(NodoCorrente.Tag.SIDPostazione, Guid) = SIDPostazione Then
                                            NodoTrovato = True
                                            NodoFiglio = NodoCorrente
                                            NodoFiglio.Text = Descrizione
                                            NodoFiglio.Tag.SIDTipoPostazione = SIDTipoPostazione
                                            NodoFiglio.Tag.SIDPostazione = SIDPostazione
                                            NodoFiglio.ImageIndex = CodiceIcona
                                            NodoFiglio.SelectedImageIndex = CodiceIcona
                                        End If
                                        ' Advancing per index keeps NodoCorrente in step with j
                                        ' across the current child count.
                                        NodoCorrente = NodoCorrente.NextNode
                                    Next j

                                    'Il nodo non e' stato trovato, quindi occorre crearlo:
                                    'Nota, il nodo va aggiunto perchè è la prima volta che va aggiunto.
                                    If NodoTrovato = False Then
                                        ' This is the same construction as the empty-parent
                                        ' branch, used when no existing child has this
                                        ' SIDPostazione.
                                        NodoFiglio = NodoPadre.Nodes.Add(Descrizione)
                                        NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.PostazioneDinamica)

                                        NodoFiglio.Tag.NomeServer = NomeServer
                                        NodoFiglio.Tag.NomeDataBase = NomeDBStruttura

                                        NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
                                        NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        NodoFiglio.Tag.SIDGruppoDiServizi = NodoPadre.Tag.SIDGruppoDiServizi
                                        NodoFiglio.Tag.SIDServizioEnterprise = NodoPadre.Tag.SIDServizioEnterprise
                                        NodoFiglio.Tag.SIDRuoloTecnico = NodoPadre.Tag.SIDRuoloTecnico
                                        NodoFiglio.Tag.SIDPostazione = SIDPostazione
                                        NodoFiglio.Tag.SIDTipoPostazione = SIDTipoPostazione

                                        NodoFiglio.ImageIndex = CodiceIcona
                                        NodoFiglio.SelectedImageIndex = CodiceIcona
                                    End If
                                End If
                            Loop
                        End If
                        ' The reader must be closed so the connection can be closed in Finally.
                        .Close()
                    End With
                Else
                    'Ci sono problemi di accesso:
                    NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    ' This is the same red placeholder as after a failed count query, here after
                    ' the main query could not execute.
                    NodoFiglio.ForeColor = Drawing.Color.Red
                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.ItemDiLinguetta)
                    NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                    NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                End If
            End If

        Else
            ' The connection never opened, so no tree changes beyond the placeholder cleanup are
            ' made. Only the server message is shown.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioDiErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

        Finally
        ' The connection is closed on every path, including exceptions raised while filling the
        ' tree.
        If Not Connessione Is Nothing Then Connessione.Close()

        If BarraCaricamentoUtilizzata = True Then
            ProgressBarCaricamentoDati_internal.Visible = False
        End If

        ' EndUpdate balances the BeginUpdate at the start, so the tree repaints even if loading
        ' failed.
        Albero.EndUpdate()

        RaiseEvent MostraCursoreDefault()
        End Try

    End Sub
#End Region


End Class
