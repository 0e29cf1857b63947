' Fills a TreeView branch with the support groups and operators read from SQL Server, merging the
' rows into child nodes that already exist instead of adding duplicates. CaricaGruppiSupporto350
' reads the server, database and filter SIDs from the parent node's Tag. It optionally runs a
' count query to size the progress bar, then reads the matching groups ordered by description and,
' for each one, adds or refreshes a child node and passes that node to
' CaricaOperatori350PrimoValore. Each group node's Tag gets the same server, database and SID
' values, which are the fields CaricaOperatori250PrimoValore reads back from its own parent node
' to build its query. Both loaders show a failed query as a red ACCESSO_NEGATO node and a failed
' connection as a message box. Tag members are reached late-bound, so every Tag used here must
' expose the fields the code reads and writes.
Imports System.Data.SqlClient
Imports System.Security.AccessControl

Imports System.ServiceProcess
Imports LanleRix.Registry
Imports LanleRix.ModuliComuni.Reflection

Imports LanleRix.StoredProcedures
Imports LanleRix.ImageControls
Imports LanleRix.Forms
Imports LanleRix.ModuliStampa

Imports LanleRix.IconeHardware


Partial Public Class FormQueryRentadorNuovoComponente
    Inherits System.Windows.Forms.Form


#Region " Variabili Private e Public (Inizio) "

#End Region


#Region " Procedure e Funzioni ricorsive (Inizio) "

    ''' <summary>
    ''' Loads the support groups under NodoPadre, whose Tag must already carry NomeServer,
    ''' NomeDataBase, SIDOrganizzazione, SIDTipoGruppoSupporto1 and SIDTipoGruppoSupporto2.
    ''' NodoAperto is set to True before any query runs, so the node counts as opened even when the
    ''' connection or a query fails. The method can run again on the same node, because existing
    ''' children are updated in place rather than re-added.
    ''' </summary>
    Private Sub CaricaGruppiSupporto350(ByRef NodoPadre As TreeNode)
        '---------------------------------------------------------------
        Dim NuovoNodo As New TreeNode
        '---------------------------------------------------------------
        Dim NomeServer As String
        '---------------------------------------------------------------
        Dim NomeDataBase As String
        '---------------------------------------------------------------
        Dim conta As Long
        '---------------------------------------------------------------
        Dim TrovatoGiaInElenco As Boolean
        '---------------------------------------------------------------
        Dim ChildNode As TreeNode
        '---------------------------------------------------------------
        Dim Connessione As SqlClient.SqlConnection = Nothing
        '---------------------------------------------------------------
        Dim ComandoSql As SqlClient.SqlCommand
        '---------------------------------------------------------------
        Dim MyDataReader As SqlClient.SqlDataReader
        '---------------------------------------------------------------
        Dim ErroreAperturaConnessione As Boolean = False
        '---------------------------------------------------------------
        Dim DescrizioneErrore As String = ""
        '---------------------------------------------------------------
        Dim SqlStr As String = ""
        '---------------------------------------------------------------
        Dim SIDOrganizzazione As Guid = GUID_NULLO
        '---------------------------------------------------------------
        Dim SIDTipoGruppoSupporto1 As Guid = GUID_NULLO
        '---------------------------------------------------------------
        Dim SIDTipoGruppoSupporto2 As Guid = GUID_NULLO
        '---------------------------------------------------------------
        Dim SIDGruppoSupporto As Guid = GUID_NULLO
        '---------------------------------------------------------------
        Dim DescrizioneGruppoSupporto As String = ""
        '---------------------------------------------------------------
        Dim NumeroRecord As Long
        '---------------------------------------------------------------
        Dim UsaProgressBar As Boolean
        '---------------------------------------------------------------
        Dim MyStringSQL As New SP(Me.ConnectionTimeOut_internal)
        '---------------------------------------------------------------
        ' Indico che il nodo è stato aperto
        '---------------------------------------------
        NodoPadre.Tag.NodoAperto = True
        ' Imposto le icone e le trasparenze dei nodi
        '--------------------------------------------
        Me.Albero.Cursor = Cursors.WaitCursor
        ' BeginUpdate stops the tree from redrawing while many nodes are added. The matching
        ' EndUpdate sits in the Finally block, so the tree is repainted and the cursor restored
        ' even if an exception escapes this Try, which has no Catch of its own.
        Me.Albero.BeginUpdate()
        ' Anything thrown inside this block that is not caught locally, such as a GetString
        ' failure on a row, propagates to the caller, but only after the Finally block has closed
        ' the connection and reset the UI.
        Try
        '---------------------------------------------
        NomeServer = NodoPadre.Tag.NomeServer
        '---------------------------------------------
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        '---------------------------------------------
        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
        '---------------------------------------------
        SIDTipoGruppoSupporto1 = NodoPadre.Tag.SIDTipoGruppoSupporto1
        '---------------------------------------------
        SIDTipoGruppoSupporto2 = NodoPadre.Tag.SIDTipoGruppoSupporto2
        '---------------------------------------------
        Connessione = New SqlClient.SqlConnection( _
            MyStringSQL.StringaConnessione(NomeServer, NomeDataBase) _
            )
        ' Connessione
        '--------------
        Try
            ' A failed Open is not rethrown. It only sets the flag and keeps the message, and the
            ' Else branch at the end of the outer If shows that message in a MsgBox.
            Connessione.Open()
        Catch exErrore As Exception
            '---------------------------------------------
            ErroreAperturaConnessione = True
            '---------------------------------------------
            DescrizioneErrore = exErrore.Message
            '---------------------------------------------
        End Try
        ' Everything below runs only on an open connection, and Connessione.Close is called both
        ' at the end of this branch and again in Finally. Closing an already closed SqlConnection
        ' is allowed, so the double call does no harm.
        If Not ErroreAperturaConnessione Then
            ' The count query exists only to size the progress bar, so it is skipped entirely when
            ' the form has no progress bar.
            If Me.ProgressBarCaricamentoDati_internal IsNot Nothing Then
                ' UsaProgressBar decides both whether the bar is advanced inside the read loop and
                ' whether Finally hides it again.
                UsaProgressBar = True
                ' Mostro la progress bar
                '------------------------
                Me.ProgressBarCaricamentoDati_internal.Visible = True
                ' Imposto a " ?? "[05/01/2009] il numero massimo dei gruppi supporto da leggere per la read base
                '-----------------------------------------------------------------------------------------------
                SqlStr = "Select count(*) as NumeroRecord"
                ' --- 
                SqlStr = SqlStr & " from GruppiSupporto"
                ' --- 
                SqlStr += " where SIDOrganizzazione = @SIDOrganizzazione"
                ' Filtro il nome della classe
                '-----------------------------
                SqlStr += "   and SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
                ' Filtro il gruppo padre
                '------------------------
                SqlStr += "   and SIDTipoGruppoSupporto2 = @SIDTipoGruppoSupporto2"
                ' Query
                '--------
                ComandoSql = New SqlClient.SqlCommand(SqlStr, Connessione)
                ' The three filter values are bound as parameters, and the same three values are
                ' bound again on the second command so that both queries select the same set of
                ' rows.
                ComandoSql.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                ComandoSql.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1)
                ComandoSql.Parameters.AddWithValue("@SIDTipoGruppoSupporto2", SIDTipoGruppoSupporto2)
                ' ExecuteReader
                '----------------
                Try
                    ' On failure the same flag used for the connection is reused, so the Else at
                    ' 148 adds the access-denied node and the check at 159 then skips the main
                    ' query as well.
                    MyDataReader = ComandoSql.ExecuteReader()
                Catch exErrore As Exception
                    ErroreAperturaConnessione = True
                    DescrizioneErrore = exErrore.Message
                End Try
                ' The count query always returns exactly one row, so the HasRows branch is the
                ' normal path and the Else branch is only a fallback.
                If Not ErroreAperturaConnessione Then
                    With MyDataReader
                        If .HasRows Then
                            .Read()
                            ' COUNT(*) yields an int in SQL Server, which is why GetInt32 is used.
                            ' The value is kept in a Long and narrowed back to Integer for the
                            ' bar's Maximum.
                            NumeroRecord = .GetInt32(0)
                            ' Inserisco il valore del max della progress bar [05/01/2009]
                            Me.ProgressBarCaricamentoDati_internal.Maximum = CType(NumeroRecord, Integer)
                        Else
                            ' With Maximum 0, the guard at 209 stops every later Value assignment,
                            ' because conta starts at 1 inside the loop.
                            Me.ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        ' The reader must be closed before the next ExecuteReader runs on the same
                        ' connection, since one connection cannot serve two open readers unless
                        ' multiple active result sets are enabled.
                        .Close()
                    End With
                Else
                    ' The count query failed, so a red placeholder node with the forbidden-group
                    ' icon stands in for the groups. Its Tag is an IndefinitoAlbero TipoNodo
                    ' rather than a group node. DescrizioneErrore is kept but not shown in this
                    ' case.
                    NuovoNodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NuovoNodo.ForeColor = System.Drawing.Color.Red
                    NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.IndefinitoAlbero)
                    ' IndexOfKey returns -1 when the key is missing from the image list, and the
                    ' node then shows no specific image.
                    NuovoNodo.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                    NuovoNodo.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                End If
            Else
                ' Without a progress bar there is no count query. The flag is reset here so that
                ' the main query at 159 still runs.
                UsaProgressBar = False
                ErroreAperturaConnessione = False
            End If
            If Not ErroreAperturaConnessione Then
                If UsaProgressBar Then
                    ' Imposto il valore della progress bar a "zero"
                    '-----------------------------------------------
                    conta = 0
                    ' The bar is reset to zero before the rows are read, so a previous load's
                    ' position does not carry over.
                    Me.ProgressBarCaricamentoDati_internal.Value = CType(conta, Integer)
                End If
                ' Ricerco tutti i GruppiSupporto appartenenti a quell'organizzazione e a quella classe
                '-----------------------------------------------------------------------------------------------
                ' Qry Base
                '-----------
                SqlStr = "Select SIDGruppoSupporto, DescrizioneGruppoSupporto"
                ' --- 
                SqlStr += " from GruppiSupporto"
                ' --- 
                SqlStr += " where SIDOrganizzazione = @SIDOrganizzazione"
                ' Filtro il nome della classe
                '-----------------------------
                SqlStr += "   and SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
                ' Filtro il gruppo padre
                '------------------------
                SqlStr += "   and SIDTipoGruppoSupporto2 = @SIDTipoGruppoSupporto2"
                ' Quindi, ordino per DescrizioneGruppoSupporto
                '-----------------------------------------------
                SqlStr += " order by DescrizioneGruppoSupporto"
                ' Query
                '--------
                ComandoSql = New SqlClient.SqlCommand(SqlStr, Connessione)
                ComandoSql.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                ComandoSql.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1)
                ComandoSql.Parameters.AddWithValue("@SIDTipoGruppoSupporto2", SIDTipoGruppoSupporto2)
                ' ExecuteReader
                '----------------
                Try
                    ' A failure of the main query is handled just like a failed count query: one
                    ' access-denied node is added in the Else at 292 and the existing children are
                    ' left as they are.
                    MyDataReader = ComandoSql.ExecuteReader()
                Catch exErrore As Exception
                    ErroreAperturaConnessione = True
                    DescrizioneErrore = exErrore.Message
                End Try
                ' Rows arrive ordered by DescrizioneGruppoSupporto, but that order only decides
                ' the position of newly added nodes. Matched nodes keep their current position and
                ' only get new text.
                If Not ErroreAperturaConnessione Then
                    With MyDataReader
                        If .HasRows Then
                            ' conta counts only the rows read, and the bar follows it.
                            Do While .Read()
                                ' The count and the read are two separate queries, so their row
                                ' numbers can differ. For example, if the count was 3 and a fourth
                                ' group appears before the second query, conta reaches 4 and the
                                ' guard at 209 skips that assignment instead of setting Value
                                ' above Maximum, which a WinForms ProgressBar rejects with an
                                ' exception.
                                If UsaProgressBar Then
                                    ' Aggiorno la ProgressBar
                                    '------------------------
                                    conta += 1
                                    ' ... imposto il valore attuale della progress bar
                                    '----------------------------------------------------
                                    If conta <= Me.ProgressBarCaricamentoDati_internal.Maximum Then
                                        ' If fewer rows come back than were counted, the bar
                                        ' simply stops short of Maximum and is then hidden in
                                        ' Finally.
                                        Me.ProgressBarCaricamentoDati_internal.Value = CType(conta, Integer)
                                    End If
                                End If
                                ' Column 0 must be a uniqueidentifier for GetGuid, and this SID is
                                ' the key used to match rows with existing child nodes.
                                SIDGruppoSupporto = .GetGuid(0)
                                ' The group whose SID equals GUID_SISTEMA gets the Predefinito
                                ' resource text in parentheses after its description, for example
                                ' "Name (Predefinito)". Every other group shows its trimmed
                                ' description alone.
                                If SIDGruppoSupporto = GUID_SISTEMA Then
                                    ' GetString throws when the description column is NULL. The
                                    ' exception is not caught here, so it leaves the method
                                    ' through Finally.
                                    DescrizioneGruppoSupporto = Trim(.GetString(1)) & " (" & My.Resources.Predefinito & ")"
                                Else
                                    DescrizioneGruppoSupporto = Trim(.GetString(1))
                                End If
                                ' ChildNode walks the existing children through NextNode while the
                                ' For loop below only counts the iterations, so the loop runs once
                                ' for each child currently under NodoPadre.
                                ChildNode = NodoPadre.FirstNode
                                TrovatoGiaInElenco = False
                                ' When the parent has no children yet, there is nothing to match
                                ' against and the node is added directly.
                                If NodoPadre.FirstNode Is Nothing Then
                                    ' Possibile utilizzo dell'oggetto per collegarsi al Servizio
                                    '-------------------------------------------------------------
                                    NuovoNodo = NodoPadre.Nodes.Add(DescrizioneGruppoSupporto)
                                    ' The new node's Tag is a GruppoSupportoAlbero TipoNodo. It
                                    ' receives the connection data and every SID so that loaders
                                    ' working from this node can run their queries using only its
                                    ' Tag.
                                    NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.GruppoSupportoAlbero)
                                    ' Imposto il nome del servizio
                                    '------------------------------
                                    NuovoNodo.Tag.NomeServer = NomeServer
                                    ' Imposto il nome del servizio
                                    '------------------------------
                                    NuovoNodo.Tag.NomeDataBase = NomeDataBase
                                    ' Imposto le propriety del nodo
                                    '--------------------------------
                                    NuovoNodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                                    NuovoNodo.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                    NuovoNodo.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                                    ' SIDGruppoSupporto is what the duplicate search in the Else
                                    ' branch compares on a later reload of the same parent.
                                    NuovoNodo.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                                    ' Imposto le icone e le trasparenze dei nodi
                                    '--------------------------------------------
                                    NuovoNodo.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                                    ' The same icon key is used for the normal and selected state,
                                    ' so selecting the node does not change its picture.
                                    NuovoNodo.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                                Else
                                    ' ----------------------------------------------------------------------------
                                    ' Controlliamo all'interno del nodo se esiste già al posto di accodarlo 
                                    ' ----------------------------------------------------------------------------
                                    For contaFigli As Integer = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        ' prendo in esame il secondo nodo
                                        '---------------------------------
                                        If CType(ChildNode.Tag.SIDGruppoSupporto, Guid) = SIDGruppoSupporto Then
                                            ' Ho trovato il servizio già nell'elenco, quindi, non lo aggiungo ma aggiorno solo la descrizione del nodo
                                            '-------------------------------------------------------------------------------------------------------
                                            TrovatoGiaInElenco = True
                                            ' Mi posiziono sul nodo corretto
                                            '--------------------------------
                                            NuovoNodo = ChildNode
                                            ' Aggiorno la Descrizione
                                            '------------------------
                                            NuovoNodo.Text = DescrizioneGruppoSupporto
                                        End If
                                        ' There is no exit on a match, so the scan always visits
                                        ' every child. If two children carry the same SID,
                                        ' NuovoNodo ends up as the last one and the text of both
                                        ' is updated.
                                        ChildNode = ChildNode.NextNode
                                    Next contaFigli
                                    ' Non ho trovato il Record nell'elenco, quindi, aggiungo il nuovo nodo
                                    '----------------------------------------------------------------------
                                    If Not TrovatoGiaInElenco Then
                                        ' Possibile utilizzo dell'oggetto per collegarsi al Servizio
                                        '-------------------------------------------------------------
                                        NuovoNodo = NodoPadre.Nodes.Add(DescrizioneGruppoSupporto)
                                        ' Same Tag setup as the empty-parent branch at 225,
                                        ' applied when the scan found no child with this SID.
                                        NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.GruppoSupportoAlbero)
                                        ' Imposto il nome del servizio
                                        '------------------------------
                                        NuovoNodo.Tag.NomeServer = NomeServer
                                        ' Imposto il nome del servizio
                                        '------------------------------
                                        NuovoNodo.Tag.NomeDataBase = NomeDataBase
                                        ' Imposto le propriety del nodo
                                        '--------------------------------
                                        NuovoNodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                                        NuovoNodo.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                        NuovoNodo.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                                        ' Children already under the parent but missing from the
                                        ' current result are left in place. The reload only adds
                                        ' or renames nodes and never removes them.
                                        NuovoNodo.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                                        ' Imposto le icone e le trasparenze dei nodi
                                        '--------------------------------------------
                                        NuovoNodo.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                                        NuovoNodo.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                                    End If
                                End If
                                ' Runs once for each row, after NuovoNodo has been set to either
                                ' the matched child or the newly added one, so the call always
                                ' receives the node for the current group.
                                CaricaOperatori350PrimoValore(NuovoNodo)
                            Loop
                        End If
                        ' The reader is closed before the connection close that follows, and it is
                        ' still reached when the query returned no rows.
                        .Close()
                    End With
                Else
                    ' E' stata respinta la connessione al database.
                    NuovoNodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    ' Same access-denied placeholder as at 149, here for a failed main query.
                    ' Because nothing is removed, it appears beside any group nodes added by
                    ' earlier loads.
                    NuovoNodo.ForeColor = System.Drawing.Color.Red
                    NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.IndefinitoAlbero)
                    NuovoNodo.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                    NuovoNodo.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                End If
            End If
            ' -----------------------------------------------------------------------------------
            ' ... Chiudo la connessione
            '---------------------------
            Connessione.Close()
            ' -----------------------------------------------------------------------------------
        Else
            ' E' stata respinta la connessione al database
            MsgBox( _
                My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & DescrizioneErrore, _
                MsgBoxStyle.OkOnly, My.Resources.Attenzione _
                )
        End If
        Finally
        ' Connessione stays Nothing only if the SqlConnection constructor itself threw, for
        ' example on a malformed connection string. In that case the check avoids a
        ' NullReferenceException inside Finally.
        If Connessione IsNot Nothing Then Connessione.Close()
        ' Only a bar that this method made visible is hidden again, so a form without a progress
        ' bar is left alone.
        If UsaProgressBar Then
            ' Nascondo la progress bar
            '---------------------------
            Me.ProgressBarCaricamentoDati_internal.Visible = False
        End If
        '---------------------------------------------
        Me.Albero.EndUpdate()
        '---------------------------------------------
        Me.Albero.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Reads the operators of the support group in NodoPadre.Tag, and only the first row in
    ''' DescrizioneOperatore order is turned into a child node, shown as "description (login)". It
    ''' neither sets NodoAperto nor changes the cursor or BeginUpdate state, and when the group has
    ''' no operators it adds nothing.
    ''' </summary>
    Private Sub CaricaOperatori250PrimoValore(ByRef NodoPadre As TreeNode)
        '---------------------------------------------------------------
        Dim NuovoNodo As New TreeNode
        '---------------------------------------------------------------
        Dim NomeServer As String
        '---------------------------------------------------------------
        Dim NomeDataBase As String
        '---------------------------------------------------------------
        Dim ChildNode1 As TreeNode = New TreeNode
        '---------------------------------------------------------------
        Dim ChildNode As TreeNode = New TreeNode
        '---------------------------------------------------------------
        Dim Connessione As SqlClient.SqlConnection
        '---------------------------------------------------------------
        Dim ComandoSql As SqlClient.SqlCommand
        '---------------------------------------------------------------
        Dim MyDataReader As SqlClient.SqlDataReader
        '---------------------------------------------------------------
        Dim SqlStr As String = ""
        '---------------------------------------------------------------
        Dim conta As Integer
        '---------------------------------------------------------------
        Dim TrovatoGiaInElenco As Boolean
        '---------------------------------------------------------------
        Dim ErroreAperturaConnessione As Boolean
        '---------------------------------------------------------------
        Dim ErroreAperturaRecordSet As Boolean
        '---------------------------------------------------------------
        Dim DescrizioneErrore As String
        '---------------------------------------------------------------
        Dim VO_SQL As New SP(Me.ConnectionTimeOut_internal)
        '---------------------------------------------------------------
        Dim SIDOperatore As Guid
        '---------------------------------------------------------------
        Dim DescrizioneOperatore As String
        '---------------------------------------------------------------
        Dim LoginOperatore As String
        '---------------------------------------------------------------
        NomeServer = NodoPadre.Tag.NomeServer
        '---------------------------------------------------------------
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ' Connessione
        '--------------
        Connessione = New SqlClient.SqlConnection( _
            VO_SQL.StringaConnessione(NomeServer, NomeDataBase) _
            )
        ' Connessione
        '--------------
        Try
            ' DescrizioneErrore gets a value only in this Catch and in the Catch at 405. The
            ' MsgBox in the outer Else reads it only after the first of these has run.
            Connessione.Open()
        Catch exErrore As Exception
            '---------------------------------------------
            ErroreAperturaConnessione = True
            '---------------------------------------------
            DescrizioneErrore = exErrore.Message
            '---------------------------------------------
        End Try
        ' On a failed connection this method shows the message and exits, so no placeholder node
        ' is added under NodoPadre.
        If Not ErroreAperturaConnessione Then
            ' The Try exists only for its Finally, which closes the connection whichever path the
            ' query takes. Exceptions are not caught here and still reach the caller.
            Try
            ' Qry Base
            '------------------
            '-----------------------------------------------------------------------------
            '-----------------------------------------------------------------------------
            '-----------------------------------------------------------------------------
            SqlStr = "Select SIDOperatore, DescrizioneOperatore, suser_sname(SIDOperatoreNT) as LoginOperatore"
            ' suser_sname is the SQL Server function that turns the stored Windows SID in
            ' SIDOperatoreNT into a login name. It yields NULL when the SID cannot be resolved,
            ' which is handled at 415.
            SqlStr += " from GruppiSupportoOperatori"
            SqlStr += " where SIDOrganizzazione = @SIDOrganizzazione"
            ' The group SID comes from the parent's Tag, which CaricaGruppiSupporto350 fills in
            ' when it creates group nodes.
            SqlStr += "   and SIDGruppoSupporto = @SIDGruppoSupporto"
            ' ... indico di ordinare per DescrizioneOperatore
            '-------------------------------------------------
            SqlStr += " order by DescrizioneOperatore"
            ' A fresh SqlCommand is built on each call, and the values are bound as parameters
            ' rather than concatenated into the SQL text.
            ComandoSql = New SqlClient.SqlCommand(SqlStr, Connessione)
            ComandoSql.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione)
            ' Both parameter values are read late-bound from the Tag, so their type is whatever
            ' the Tag holds. CaricaGruppiSupporto350 stores Guid values there.
            ComandoSql.Parameters.AddWithValue("@SIDGruppoSupporto", NodoPadre.Tag.SIDGruppoSupporto)
            ' ExecuteReader
            '----------------
            Try
                ' ErroreAperturaRecordSet is kept separate from the connection flag because the
                ' connection is already open at this point. Only the query failed, so this case
                ' gets a placeholder node instead of a message box.
                MyDataReader = ComandoSql.ExecuteReader()
            Catch exErrore As Exception
                ErroreAperturaRecordSet = True
                DescrizioneErrore = exErrore.Message
            End Try
            If Not ErroreAperturaRecordSet Then
                With MyDataReader
                    ' Only one Read is done, so at most one operator is loaded per call. The
                    ' reader is never explicitly closed and is left to the connection close in
                    ' Finally.
                    If .HasRows Then
                        .Read()
                        ' GetGuid and the GetString at 414 are unguarded, so a NULL SIDOperatore
                        ' or DescrizioneOperatore throws out of the method after Finally has
                        ' closed the connection.
                        SIDOperatore = .GetGuid(0)
                        DescrizioneOperatore = Trim(.GetString(1))
                        ' GetString throws on a NULL value, which is what suser_sname returns for
                        ' an unresolved SID. The Catch replaces that case with the literal
                        ' placeholder below, so the node text still reads "description (---\---)".
                        Try
                            LoginOperatore = Trim(.GetString(2))
                        Catch ex As Exception
                            LoginOperatore = "---\---"
                        End Try
                        ' Same add-or-update scheme as the group loader: if no child exists the
                        ' node is added directly, otherwise every child is scanned for a matching
                        ' SIDOperatore.
                        ChildNode = NodoPadre.FirstNode
                        TrovatoGiaInElenco = False
                        If NodoPadre.FirstNode Is Nothing Then
                            ' Possibile utilizzo dell'oggetto per collegarsi al Servizio
                            '-------------------------------------------------------------
                            NuovoNodo = NodoPadre.Nodes.Add(DescrizioneOperatore & " (" & LoginOperatore & ")")
                            ' The operator node inherits server, database, organization and group
                            ' from the parent's Tag and adds its own SIDOperatore, the key matched
                            ' on the next reload.
                            NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.OperatoreAlbero)
                            ' Imposto il nome del servizio
                            '------------------------------
                            NuovoNodo.Tag.NomeServer = NomeServer
                            ' Imposto il nome del servizio
                            '------------------------------
                            NuovoNodo.Tag.NomeDataBase = NomeDataBase
                            ' Imposto le propriety del nodo
                            '--------------------------------
                            NuovoNodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            NuovoNodo.Tag.SIDGruppoSupporto = NodoPadre.Tag.SIDGruppoSupporto
                            ' SIDOperatore is the value that the scan loop compares, as text,
                            ' against this node's Tag on a later call.
                            NuovoNodo.Tag.SIDOperatore = SIDOperatore
                            ' Imposto le icone e le trasparenze dei nodi
                            '--------------------------------------------
                            NuovoNodo.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_OPERATORE)
                            NuovoNodo.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_OPERATORE)
                        Else
                            ' ----------------------------------------------------------------------------
                            ' Controlliamo all'interno del nodo se esiste già al posto di accodarlo 
                            ' ----------------------------------------------------------------------------
                            For conta = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                ' prendo in esame il secondo nodo
                                '---------------------------------
                                If ChildNode.Tag.SIDOperatore.ToString = SIDOperatore.ToString Then
                                    ' Ho trovato il servizio già nell'elenco, quindi, non lo aggiungo ma aggiorno solo la descrizione del nodo
                                    '-------------------------------------------------------------------------------------------------------
                                    TrovatoGiaInElenco = True
                                    ' Mi posiziono sul nodo corretto
                                    '--------------------------------
                                    NuovoNodo = ChildNode
                                    ' Aggiorno la Descrizione
                                    '------------------------
                                    NuovoNodo.Text = DescrizioneOperatore & " (" & LoginOperatore & ")"
                                End If
                                ' The SIDs are compared through ToString rather than as Guid
                                ' values. As in the group loader, the scan visits every child
                                ' without stopping at the first match.
                                ChildNode = ChildNode.NextNode
                            Next conta
                            ' Non ho trovato il Record nell'elenco, quindi, aggiungo il nuovo nodo
                            '----------------------------------------------------------------------
                            If Not TrovatoGiaInElenco Then
                                ' Possibile utilizzo dell'oggetto per collegarsi al Servizio
                                '-------------------------------------------------------------
                                NuovoNodo = NodoPadre.Nodes.Add(DescrizioneOperatore & " (" & LoginOperatore & ")")
                                ' Reached only when no existing child carries this operator's SID.
                                ' The node is appended after the existing children, in the same
                                ' way as in the empty-parent case.
                                NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.OperatoreAlbero)
                                ' Imposto il nome del servizio
                                '------------------------------
                                NuovoNodo.Tag.NomeServer = NomeServer
                                ' Imposto il nome del servizio
                                '------------------------------
                                NuovoNodo.Tag.NomeDataBase = NomeDataBase
                                ' Imposto le propriety del nodo
                                '--------------------------------
                                NuovoNodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NuovoNodo.Tag.SIDGruppoSupporto = NodoPadre.Tag.SIDGruppoSupporto
                                ' Copying the SIDs from the parent's Tag keeps this node usable by
                                ' code that reads its Tag without climbing back to the parent.
                                NuovoNodo.Tag.SIDOperatore = SIDOperatore
                                ' Imposto le icone e le trasparenze dei nodi
                                '--------------------------------------------
                                NuovoNodo.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_OPERATORE)
                                ' The OPERATORE icon is used for both states here, and the
                                ' forbidden variant is kept for the failed-query node.
                                NuovoNodo.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_OPERATORE)
                            End If
                        End If
                    End If
                End With
            Else
                ' E' stata respinta la connessione al database.
                NuovoNodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                ' A failed operator query adds one red ACCESSO_NEGATO node with an
                ' IndefinitoAlbero Tag and the forbidden-operator icon, and the error text itself
                ' is not shown.
                NuovoNodo.ForeColor = System.Drawing.Color.Red
                NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.IndefinitoAlbero)
                NuovoNodo.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_OPERATORE_VIETATO)
                NuovoNodo.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_OPERATORE_VIETATO)
            End If
            ' -----------------------------------------------------------------------------------
            ' ... Chiudo la connessione
            '---------------------------
            Finally
            ' Finally runs on every path past a successful Open, including exceptions from the
            ' reads above, so the connection is always returned. The failed-open path never
            ' reaches this Try.
            Connessione.Close()
            End Try
            ' -----------------------------------------------------------------------------------
        Else
            ' MsgBox
            ' E' stata respinta la connessione al database
            '-----------------------------------------------
            MsgBox( _
                My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " _
                & DescrizioneErrore, _
                MsgBoxStyle.OkOnly, _
                My.Resources.Attenzione _
                )
            ' -----------------------------------------------------------------------------------
            Exit Sub
        End If
    End Sub

#End Region


End Class
