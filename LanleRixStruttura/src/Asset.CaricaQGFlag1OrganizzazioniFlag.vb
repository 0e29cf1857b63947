' Fills nodes of the Asset control's tree from SQL Server. Each loader takes a parent node whose
' late-bound Tag supplies the server, database, configuration and version, opens its own
' connection, runs a fixed query and adds or updates child nodes under that parent. New children
' get a TipoNodo tag that carries the parent's connection context plus the keys read for their
' row. A failed connection shows a message box, and a failed query adds a red access-denied node
' in place of data. Children that already exist are matched by key and relabelled rather than
' duplicated, so calling a loader again on the same parent refreshes it.
Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region "Declaration"

#End Region


    ''' <summary>
    ''' Loads the flag types of one organization within one QGFlag1 group under NodoPadre. When a
    ''' progress bar is supplied, a count query runs first to size it. Tree drawing is suspended and
    ''' the wait cursor is shown for the whole load, and the outer Finally restores both and closes
    ''' the reader and connection on every path.
    ''' </summary>
    Private Sub CaricaQGFlag1OrganizzazioniFlag(ByRef NodoPadre As System.Windows.Forms.TreeNode)
        Dim Nodo As New System.Windows.Forms.TreeNode
        Dim NomeServer As String
        Dim NomeDB As String
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        Dim Versione As Version
        Dim i As Long
        Dim j As Long
        Dim TrovatoNodo As Boolean
        Dim NodoAppoggio As System.Windows.Forms.TreeNode
        Dim SQLConnection As System.Data.SqlClient.SqlConnection
        Dim SQLCommand As System.Data.SqlClient.SqlCommand
        Dim SQLDataReader As System.Data.SqlClient.SqlDataReader = Nothing
        Dim Errore1 As Boolean
        Dim Errore2 As Boolean
        Dim DescrizioneErrore As String
        Dim QueryString As String
        Dim SIDQGFlag1 As System.Guid
        Dim SIDOrganizzazione As System.Guid
        Dim SIDFlag1 As System.Guid
        Dim DescrizioneFlag1 As String

        Dim NumeroRecord As Long
        Dim eseguiProgressBar As Boolean
        ' Built with the control's connection timeout and used here only to produce the connection
        ' string.
        Dim SP As New LanleRix.StoredProcedures.SP(Me.ConnectionTimeOut_internal)


        ' This is set before the connection is tried, so it stays set even when loading fails.
        ' NodoPadre.Tag is read late-bound and must expose NodoAperto, NomeServer, NomeDataBase,
        ' ConfigurazioneLanleRix, VersioneDataBase, SIDQGFlag1 and SIDOrganizzazione.
        NodoPadre.Tag.NodoAperto = True

        RaiseEvent MostraCursoreClessidra()
        ' Paired with EndUpdate in the Finally, so the tree repaints once instead of once per
        ' added node.
        Me.Albero.BeginUpdate()
        Try

        NomeServer = NodoPadre.Tag.NomeServer
        NomeDB = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        Versione = NodoPadre.Tag.VersioneDataBase


        ' Clears access-denied placeholders left by an earlier failed load so that retries do not
        ' pile them up; other children are kept and refreshed below.
        If Not NodoPadre.FirstNode Is Nothing Then      ' è inizializzato
            NodoAppoggio = NodoPadre.FirstNode
            ' j holds the last index before any removal, so the loop runs exactly once for each
            ' original child.
            j = NodoPadre.LastNode.Index
            For i = NodoPadre.FirstNode.Index To j
                Nodo = NodoAppoggio
                If i <> j Then
                    ' The next sibling is taken before Remove runs, because a removed node no
                    ' longer links to its former sibling. On the last pass it is not advanced, so
                    ' NodoAppoggio is never Nothing inside the loop.
                    NodoAppoggio = NodoAppoggio.NextNode
                End If
                If Nodo.Tag.TipoNodo = LanleRix.StoredProcedures.TipoNodoAlberoStruttura.ACCESSO_VIETATO Then
                    Nodo.Remove()
                End If
            Next i
        End If

        ' An Open failure is recorded instead of thrown, so the method falls through to the
        ' message box in the final Else while the Finally still restores the tree and cursor.
        SQLConnection = New System.Data.SqlClient.SqlConnection(SP.StringaConnessione(NomeServer, NomeDB))
        Try
            SQLConnection.Open()
        Catch Err As System.Exception
            Errore1 = True
            DescrizioneErrore = Err.Message
        End Try

        If Errore1 = False Then
            ' The count query runs only when a progress bar was supplied; without one, the data
            ' query runs directly.
            If Not (Me.ProgressBarCaricamentoDati_internal Is Nothing) Then
                eseguiProgressBar = True
                ProgressBarCaricamentoDati_internal.Visible = True
                'CONTO LE OCCORRENZE
                QueryString = "Select count(*) as NumeroRecord"
                ' The FROM and WHERE clauses match the data query below, so the count equals the
                ' rows it will return. The inner joins drop component rows whose organization, or
                ' whose flag type for that organization, is missing.
                QueryString = QueryString & " from QueryRentadorQGFlag1Componenti"
                QueryString = QueryString & " inner join Organizzazioni"
                QueryString = QueryString & "   on QueryRentadorQGFlag1Componenti.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                QueryString = QueryString & " inner join TipiFlag1"
                QueryString = QueryString & "   on (QueryRentadorQGFlag1Componenti.SIDOrganizzazione = TipiFlag1.SIDOrganizzazione"
                QueryString = QueryString & "   and QueryRentadorQGFlag1Componenti.SIDFlag1 = TipiFlag1.SIDFlag1)"
                QueryString = QueryString & " where QueryRentadorQGFlag1Componenti.SIDQGFlag1 = @SIDQGFlag1"
                QueryString = QueryString & "   and QueryRentadorQGFlag1Componenti.SIDOrganizzazione = @SIDOrganizzazione"

                'Valuto i dati 
                SQLCommand = New System.Data.SqlClient.SqlCommand(QueryString, SQLConnection)
                ' Both keys come from the parent's Tag, and AddWithValue infers the SQL type from
                ' the Guid values.
                SQLCommand.Parameters.AddWithValue("@SIDQGFlag1", NodoPadre.Tag.SIDQGFlag1)
                SQLCommand.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione)
                Try
                    SQLDataReader = SQLCommand.ExecuteReader()
                Catch Err As Exception
                    Errore2 = True
                    DescrizioneErrore = Err.Message
                End Try

                If Errore2 = False Then
                    With SQLDataReader
                        If .HasRows Then
                            Call .Read()
                            ' count(*) returns an int, hence GetInt32; for example, a result of 3
                            ' sets Maximum to 3.
                            NumeroRecord = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord
                        Else       'non ci sono dati
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        ' The reader must be closed before the same connection runs the second
                        ' command, since a connection allows only one open reader unless multiple
                        ' active result sets are enabled.
                        Call .Close()
                    End With
                Else  'ho acceso vietato ai dati
                    ' A count failure stops the load: Errore2 stays True, so the data query is
                    ' skipped and only this red placeholder is added. The next call removes it.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = Drawing.Color.Red
                    Nodo.Tag = New LanleRix.Forms.TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.ACCESSO_VIETATO)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)
                End If
            Else
                ' Errore2 is reset here so that the data query still runs when no progress bar
                ' exists.
                eseguiProgressBar = False
                Errore2 = False

            End If

            If Errore2 = False Then
                If eseguiProgressBar = True Then
                    i = 0
                    ' Restarts the bar at 0, since it may still hold a value from an earlier load.
                    ProgressBarCaricamentoDati_internal.Value = i
                End If

                'PRELEVO I DATI E LI AGGIUNGO
                QueryString = "Select QueryRentadorQGFlag1Componenti.SIDQGFlag1 as SIDQGFlag1,"
                QueryString = QueryString & " QueryRentadorQGFlag1Componenti.SIDOrganizzazione as SIDOrganizzazione,"
                QueryString = QueryString & " QueryRentadorQGFlag1Componenti.SIDFlag1 as SIDFlag1,"
                QueryString = QueryString & " TipiFlag1.DescrizioneFlag1 as DescrizioneFlag1"
                QueryString = QueryString & " from QueryRentadorQGFlag1Componenti"
                QueryString = QueryString & " inner join Organizzazioni"
                QueryString = QueryString & "   on QueryRentadorQGFlag1Componenti.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                QueryString = QueryString & " inner join TipiFlag1"
                QueryString = QueryString & "   on (QueryRentadorQGFlag1Componenti.SIDOrganizzazione = TipiFlag1.SIDOrganizzazione"
                QueryString = QueryString & "   and QueryRentadorQGFlag1Componenti.SIDFlag1 = TipiFlag1.SIDFlag1)"
                QueryString = QueryString & " where QueryRentadorQGFlag1Componenti.SIDQGFlag1 = @SIDQGFlag1"
                QueryString = QueryString & "   and QueryRentadorQGFlag1Componenti.SIDOrganizzazione = @SIDOrganizzazione"
                'aggiungo l'ordinamento
                QueryString = QueryString & " order by TipiFlag1.DescrizioneFlag1"

                'Valuto i dati 
                SQLCommand = New System.Data.SqlClient.SqlCommand(QueryString, SQLConnection)
                SQLCommand.Parameters.AddWithValue("@SIDQGFlag1", NodoPadre.Tag.SIDQGFlag1)
                SQLCommand.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione)
                Try
                    SQLDataReader = SQLCommand.ExecuteReader()
                Catch Err As Exception
                    Errore2 = True
                    DescrizioneErrore = Err.Message
                End Try

                If Errore2 = False Then
                    With SQLDataReader
                        If .HasRows Then
                            Do While .Read()

                                If eseguiProgressBar = True Then
                                    i = i + 1
                                    ' Value is capped at Maximum because a higher value throws,
                                    ' and rows can outnumber the earlier count if the data changes
                                    ' between the two queries. With Maximum 3 and a fourth row, i
                                    ' becomes 4 and Value stays at 3.
                                    If i <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = i
                                    End If
                                End If
                                SIDQGFlag1 = .GetGuid(0)
                                SIDOrganizzazione = .GetGuid(1)
                                SIDFlag1 = .GetGuid(2)
                                ' Trim removes padding around the description so the label
                                ' displays without it.
                                DescrizioneFlag1 = Trim(.GetString(3))

                                NodoAppoggio = NodoPadre.FirstNode
                                TrovatoNodo = False
                                ' With no children yet, every row is new; otherwise the existing
                                ' siblings are searched for the same SIDFlag1.
                                If NodoPadre.FirstNode Is Nothing Then		'ancora nessuno
                                    Nodo = NodoPadre.Nodes.Add(DescrizioneFlag1)
                                    ' The new tag copies the parent's connection context and the
                                    ' row's three keys, so the child holds everything needed to
                                    ' query beneath it.
                                    Nodo.Tag = New LanleRix.Forms.TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.QGFlag1_OrganizzazioniFlag)
                                    Nodo.Tag.NomeServer = NomeServer
                                    Nodo.Tag.NomeDataBase = NomeDB
                                    Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    Nodo.Tag.VersioneDataBase = Versione
                                    Nodo.Tag.SIDQGFlag1 = SIDQGFlag1
                                    Nodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                                    Nodo.Tag.SIDFlag1 = SIDFlag1
                                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                                Else		'proseguo e cerco
                                    For j = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        ' Comparing the string forms matches equal GUIDs. The loop
                                        ' does not stop at a match, so it visits every sibling and
                                        ' NodoAppoggio is Nothing after the last one.
                                        If NodoAppoggio.Tag.SIDFlag1.ToString = SIDFlag1.ToString Then		'è già caricato
                                            TrovatoNodo = True
                                            Nodo = NodoAppoggio
                                            Nodo.Text = DescrizioneFlag1 	 'Può essere diversa perchè eredita la descrizione nel caso di non definita
                                        End If
                                        NodoAppoggio = NodoAppoggio.NextNode
                                    Next j
                                    ' The row's flag is not yet present, so it is appended after
                                    ' the existing children.
                                    If TrovatoNodo = False Then 	'quindi non è presente
                                        Nodo = NodoPadre.Nodes.Add(DescrizioneFlag1)
                                        Nodo.Tag = New LanleRix.Forms.TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.QGFlag1_OrganizzazioniFlag)
                                        Nodo.Tag.NomeServer = NomeServer
                                        Nodo.Tag.NomeDataBase = NomeDB
                                        Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        Nodo.Tag.VersioneDataBase = Versione
                                        Nodo.Tag.SIDQGFlag1 = SIDQGFlag1
                                        Nodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                                        Nodo.Tag.SIDFlag1 = SIDFlag1
                                        Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                                        Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                                    End If
                                End If
                            Loop
                        Else       'non ci sono dati
                            'per ora non faccio niente
                        End If
                        Call .Close()
                    End With
                Else  'ho acceso vietato ai dati
                    ' A failed data query adds the same red placeholder as a failed count query,
                    ' next to any rows an earlier call had already loaded.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = Drawing.Color.Red
                    Nodo.Tag = New LanleRix.Forms.TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.ACCESSO_VIETATO)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)
                End If
            End If
        Else
            ' Style 0 gives a box with only an OK button. The text joins the localized prefix with
            ' the exception message recorded when Open failed.
            Call MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio + ": " & DescrizioneErrore, 0 + 0, My.Resources.Attenzione)
        End If

        Finally
        ' The Nothing checks stop the Finally from throwing when an exception occurred before
        ' these objects existed, for example while reading NodoPadre.Tag. EndUpdate and the cursor
        ' event below then still run.
        If Not SQLDataReader Is Nothing Then SQLDataReader.Close()
        If Not SQLConnection Is Nothing Then SQLConnection.Close()
        ' The bar is hidden only if this call showed it.
        If eseguiProgressBar = True Then ProgressBarCaricamentoDati_internal.Visible = False
        Me.Albero.EndUpdate()
        RaiseEvent MostraCursoreDefault()
        End Try
    End Sub

    ''' <summary>
    ''' Adds one QGFlag2 node under NodoPadre from the first row of QueryRentadorQGFlag2 in
    ''' description order, or relabels the child that already holds that SIDQGFlag2. It takes the
    ''' same connection context from the parent Tag and handles failures the same way as
    ''' CaricaQGFlag1OrganizzazioniFlag, but uses no progress bar, cursor events or BeginUpdate.
    ''' </summary>
    Private Sub CaricaQGFlag2PrimoValore(ByRef NodoPadre As System.Windows.Forms.TreeNode)
        Dim Nodo As New System.Windows.Forms.TreeNode
        Dim NomeServer As String
        Dim NomeDB As String
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        Dim Versione As Version
        Dim i As Integer
        Dim TrovatoNodo As Boolean
        Dim NodoAppoggio As System.Windows.Forms.TreeNode
        Dim SQLConnection As System.Data.SqlClient.SqlConnection
        Dim SQLCommand As System.Data.SqlClient.SqlCommand
        Dim SQLDataReader As System.Data.SqlClient.SqlDataReader = Nothing
        Dim Errore1 As Boolean
        Dim Errore2 As Boolean
        Dim DescrizioneErrore As String
        Dim QueryString As String
        Dim SIDQGFlag2 As System.Guid
        Dim DescrizioneQGFlag2 As String
        Dim SP As New LanleRix.StoredProcedures.SP(Me.ConnectionTimeOut_internal)

        NomeServer = NodoPadre.Tag.NomeServer
        NomeDB = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        Versione = NodoPadre.Tag.VersioneDataBase

        ' The Try/Finally that closes the connection is entered only after Open succeeds. After a
        ' failed Open, only the message box follows.
        SQLConnection = New System.Data.SqlClient.SqlConnection(SP.StringaConnessione(NomeServer, NomeDB))
        Try
            SQLConnection.Open()
        Catch Err As System.Exception
            Errore1 = True
            DescrizioneErrore = Err.Message
        End Try

        If Errore1 = False Then


            Try
            QueryString = "Select SIDQGFlag2, DescrizioneQGFlag2"
            QueryString = QueryString & " from QueryRentadorQGFlag2"
            ' The query has no WHERE clause, so the result depends only on the parent's server and
            ' database, not on any of its keys.
            QueryString = QueryString & " order by DescrizioneQGFlag2"

            'Valuto i dati 
            SQLCommand = New System.Data.SqlClient.SqlCommand(QueryString, SQLConnection)
            Try
                SQLDataReader = SQLCommand.ExecuteReader()
            Catch Err As Exception
                Errore2 = True
                DescrizioneErrore = Err.Message
            End Try

            If Errore2 = False Then
                With SQLDataReader
                    If .HasRows Then
                        ' Only one Read is performed, so only the row that sorts first by
                        ' DescrizioneQGFlag2 is used; any further rows are ignored.
                        Call .Read()
                        SIDQGFlag2 = .GetGuid(0)
                        DescrizioneQGFlag2 = Trim(.GetString(1))

                        NodoAppoggio = NodoPadre.FirstNode
                        TrovatoNodo = False
                        If NodoPadre.FirstNode Is Nothing Then      'ancora nessuno
                            Nodo = NodoPadre.Nodes.Add(DescrizioneQGFlag2)
                            ' This tag type carries only SIDQGFlag2 alongside the copied
                            ' connection context.
                            Nodo.Tag = New LanleRix.Forms.TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.QGFlag2_PrimoValore)
                            Nodo.Tag.NomeServer = NomeServer
                            Nodo.Tag.NomeDataBase = NomeDB
                            Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            Nodo.Tag.VersioneDataBase = Versione
                            Nodo.Tag.SIDQGFlag2 = SIDQGFlag2
                            Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_FLAG)
                            Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_FLAG)
                        Else        'proseguo e cerco
                            For i = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                ' Same string-form GUID comparison as for flags; all siblings are
                                ' scanned even after a match.
                                If NodoAppoggio.Tag.SIDQGFlag2.ToString = SIDQGFlag2.ToString Then      'è già caricato
                                    TrovatoNodo = True
                                    Nodo = NodoAppoggio
                                    Nodo.Text = DescrizioneQGFlag2      'Può essere diversa perchè eredita la descrizione nel caso di non definita
                                End If
                                NodoAppoggio = NodoAppoggio.NextNode
                            Next i
                            If TrovatoNodo = False Then     'quindi non è presente
                                Nodo = NodoPadre.Nodes.Add(DescrizioneQGFlag2)
                                Nodo.Tag = New LanleRix.Forms.TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.QGFlag2_PrimoValore)
                                Nodo.Tag.NomeServer = NomeServer
                                Nodo.Tag.NomeDataBase = NomeDB
                                Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                Nodo.Tag.VersioneDataBase = Versione
                                Nodo.Tag.SIDQGFlag2 = SIDQGFlag2
                                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_FLAG)
                                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_FLAG)
                            End If
                        End If
                    Else       'non ci sono dati
                        'per ora non faccio niente
                    End If
                    Call .Close()
                End With
            Else  'ho acceso vietato ai dati
                ' Red placeholder using the QG flag's forbidden icon; it marks a query failure,
                ' not a connection failure.
                Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                Nodo.ForeColor = Drawing.Color.Red
                Nodo.Tag = New LanleRix.Forms.TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.ACCESSO_VIETATO)
                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_FLAG_VIETATO)
                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_FLAG_VIETATO)
            End If
            Finally
                If Not SQLDataReader Is Nothing Then SQLDataReader.Close()
                ' SQLConnection cannot be Nothing here, because this Try is reached only after
                ' Open succeeded.
                SQLConnection.Close()
            End Try
        Else
            Call MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio + ": " & DescrizioneErrore, 0 + 0, My.Resources.Attenzione)
        End If
    End Sub

End Class
