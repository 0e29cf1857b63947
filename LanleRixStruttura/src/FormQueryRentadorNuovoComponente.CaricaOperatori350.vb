Imports LanleRix.StoredProcedures

Partial Public Class FormQueryRentadorNuovoComponente
    Inherits System.Windows.Forms.Form

#Region "Dichiarazioni Property interne e funzioni di accesso"
    'Timeout della connessione
#End Region

#Region "Funzioni private - Albero"
    ''' <summary>
    ''' Rebuilds the operator children of a support group node from GruppiSupportoOperatori. Server,
    ''' database and the four group keys come from the parent's Tag, whose members are resolved at
    ''' run time. NodoAperto is set before anything is loaded, so it stays True even when the
    ''' connection fails and the node is left empty. A failed query leaves one red access-denied
    ''' node instead of operators.
    ''' </summary>
    Private Sub CaricaOperatori350(ByRef NodoPadre As TreeNode)
        Dim Nodo As New TreeNode
        Dim nodo1 As New TreeNode
        Dim Nodo2 As New TreeNode
        Dim NomeServer As String
        Dim NomeDB As String
        Dim i As Long
        Dim j As Long
        Dim Trovato As Boolean
        Dim nodoCorrente As TreeNode

        'Verifica del successo dell'Apertura della connessione
        Dim ErroreDB As Boolean = False

        'Conterrà l'eventuale messaggio di errore
        Dim MessaggioErrore As String = ""

        'Le stringhe SQL servono a contenere le stringhe contenenti
        'le query da inviare al database
        Dim stringasql As String = ""
        Dim stringasqledata As String = ""

        'Conterrà il SIDOrganizzazione dell'operatore
        Dim SIDOrganizzazione As Guid = GUID_NULLO

        'Conterrà il SIDTipoGruppoSupporto1 dell'operatore
        Dim SIDTipoGruppoSupporto1 As Guid = GUID_NULLO

        'Conterrà il SIDTipoGruppoSupporto2 dell'operatore
        Dim SIDTipoGruppoSupporto2 As Guid = GUID_NULLO

        'Conterrà il SIDGruppoSupporto dell'operatore
        Dim SIDGruppoSupporto As Guid = GUID_NULLO

        'Conterranno i valori reali letti dalla tabella
        Dim SIDOperatoreNT As Byte()
        Dim DescrizioneOperatore As String = ""
        Dim LoginOperatore As String = ""

        Dim Numero As Long

        Dim ProgressBarAttivata As Boolean

        Dim objSP As New LanleRix.StoredProcedures.SP(Me.ConnectionTimeOut_internal)

        'Oggetti per l'accesso al database
        Dim Connessione As System.Data.SqlClient.SqlConnection
        Dim Istruzione As System.Data.SqlClient.SqlCommand
        Dim myReader As System.Data.SqlClient.SqlDataReader

        'Segnala che il nodo è stato aperto
        NodoPadre.Tag.NodoAperto = True

        'Cambia il cursore
        Albero.Cursor = System.Windows.Forms.Cursors.WaitCursor

        ' Redraw is held back while the old children are removed and the new ones added. It is
        ' paired with EndUpdate at the end of the method, together with restoring the cursor.
        Albero.BeginUpdate()
        Try

        'Legge il nome del server della struttura
        NomeServer = NodoPadre.Tag.NomeServer

        'Legge il nome del database della struttura
        NomeDB = NodoPadre.Tag.NomeDataBase

        'Legge il SIDOrganizzazione della struttura
        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione

        'Legge il SIDTipoGruppoSupporto1 della struttura
        SIDTipoGruppoSupporto1 = NodoPadre.Tag.SIDTipoGruppoSupporto1

        'Legge il SIDTipoGruppoSupporto2 della struttura
        SIDTipoGruppoSupporto2 = NodoPadre.Tag.SIDTipoGruppoSupporto2

        'Legge il SIDGruppoSupporto della struttura
        SIDGruppoSupporto = NodoPadre.Tag.SIDGruppoSupporto

        'Cancella i nodi figli già presenti
        If NodoPadre.FirstNode Is Nothing = False Then

            'Parte dal primo nodo figlio
            nodoCorrente = NodoPadre.FirstNode

            'Indice dell'ultimo nodo figlio
            j = NodoPadre.LastNode.Index

            'Cicla su tutti i nodi figli
            For i = NodoPadre.FirstNode.Index To j

                'Memorizzazione del nodo da cancellare
                Nodo = nodoCorrente

                'Passaggio al nodo successivo
                If i <> j Then nodoCorrente = nodoCorrente.NextNode()

                'Cancellazione del nodo
                Nodo.Remove()

            Next i

        End If

        'Crea un nuovo oggetto SqlConnection
        Connessione = New System.Data.SqlClient.SqlConnection(objSP.StringaConnessione(NomeServer, NomeDB))

        'Apre la connessione
        Try
            ' On failure, nothing else touches the database. The children are already gone, and
            ' the error is reported in a message box further down.
            Connessione.Open()
        Catch objException As Exception
            ErroreDB = True
            MessaggioErrore = objException.Message
        End Try

        'Verifica del superamento della connessione
        If ErroreDB = False Then

            'Se è attiva la ProgressBar ne regola il numero di tick
            If ProgressBarCaricamentoDati_internal Is Nothing = False Then

                'Segnala che la progress è abilitata
                ProgressBarAttivata = True

                'Abilita la ProgressBar
                ProgressBarCaricamentoDati_internal.Visible = True

                'Scrive la stringa SQL di selezione del numero di record
                stringasqledata = "Select count(*) as NumeroRecord"
                ' This filter and its four parameters must stay the same as the operator query
                ' below. Otherwise the progress Maximum no longer matches the rows actually read.
                stringasqledata = stringasqledata & " from GruppiSupportoOperatori"
                stringasqledata = stringasqledata & " where SIDOrganizzazione = @SIDOrganizzazione"
                stringasqledata = stringasqledata & "   and SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
                stringasqledata = stringasqledata & "   and SIDTipoGruppoSupporto2 = @SIDTipoGruppoSupporto2"
                stringasqledata = stringasqledata & "   and SIDGruppoSupporto = @SIDGruppoSupporto"

                'Crea un nuovo oggetto SqlCommand
                Istruzione = New System.Data.SqlClient.SqlCommand(stringasqledata, Connessione)
                Istruzione.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Istruzione.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1)
                Istruzione.Parameters.AddWithValue("@SIDTipoGruppoSupporto2", SIDTipoGruppoSupporto2)
                Istruzione.Parameters.AddWithValue("@SIDGruppoSupporto", SIDGruppoSupporto)

                'Esegue la query
                Try
                    ' If the count query fails, the access-denied node is added and ErroreDB stays
                    ' True. The operator query is then skipped, and the connection is still
                    ' closed.
                    myReader = Istruzione.ExecuteReader()
                Catch objException As Exception
                    ErroreDB = True
                    MessaggioErrore = objException.Message
                End Try

                'Verifica il superamento della connessione
                If ErroreDB = False Then

                    'Verifica se contiene la riga
                    With myReader
                        ' count(*) with no group by returns a single int row. GetInt32 matches
                        ' that type, so CInt never overflows when Numero is passed to Maximum.
                        If .HasRows = True Then

                            'Legge la riga
                            .Read()

                            'Legge il numero di record
                            Numero = .GetInt32(0)

                            'Regola il massimo valore della ProgressBar
                            ProgressBarCaricamentoDati_internal.Maximum = CInt(Numero)

                        Else

                            'Nessun record
                            ProgressBarCaricamentoDati_internal.Maximum = 0

                        End If
                        ' The count reader is closed here, before the operator query runs on the
                        ' same connection. A SqlConnection serves only one open reader at a time
                        ' unless multiple active result sets are enabled.
                        .Close()
                    End With

                Else

                    'Aggiunge il nodo
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = Color.Red
                    'Carica il nodo
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoAccessoNegato)
                    'Seleziona l'icona del nodo operatore vietato
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE_VIETATO)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE_VIETATO)

                End If

            Else

                'Segnala che la progress non è attivata
                ProgressBarAttivata = False
                ErroreDB = False

            End If

            'Verifica se il pregresso della ProgressBar a dato errori
            If ErroreDB = False Then

                'Azzera gli update dell'eventuale ProgressBar
                If ProgressBarAttivata = True Then
                    ' The bar restarts from 0 on every load and advances by one for each row read.
                    i = 0

                    'Azzera lo status della barra di progressione
                    ProgressBarCaricamentoDati_internal.Value = CInt(i)
                End If

                'Scrive la stringa SQL
                stringasql = "Select SIDOperatoreNT, DescrizioneOperatore, suser_sname(SIDOperatoreNT) as LoginOperatore"
                stringasql = stringasql & " from GruppiSupportoOperatori"
                stringasql = stringasql & " where SIDOrganizzazione = @SIDOrganizzazione"
                stringasql = stringasql & "   and SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
                stringasql = stringasql & "   and SIDTipoGruppoSupporto2 = @SIDTipoGruppoSupporto2"
                stringasql = stringasql & "   and SIDGruppoSupporto = @SIDGruppoSupporto"

                ' Because the children are cleared first, nodes appear in the order the rows
                ' arrive, sorted by description. Renaming a node that matched an earlier row does
                ' not move it.
                stringasql = stringasql & " order by DescrizioneOperatore"

                'Crea un nuovo oggetto SqlCommand
                Istruzione = New System.Data.SqlClient.SqlCommand(stringasql, Connessione)
                Istruzione.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Istruzione.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1)
                Istruzione.Parameters.AddWithValue("@SIDTipoGruppoSupporto2", SIDTipoGruppoSupporto2)
                Istruzione.Parameters.AddWithValue("@SIDGruppoSupporto", SIDGruppoSupporto)

                'Esegue la query
                Try
                    ' A failure here produces the same access-denied node as a failure of the
                    ' count query. No message box is shown for query errors, only for a failed
                    ' connection.
                    myReader = Istruzione.ExecuteReader()
                Catch objException As Exception
                    ErroreDB = True
                    MessaggioErrore = objException.Message
                End Try

                'Verifica il superamento della connessione
                If ErroreDB = False Then

                    With myReader
                        If .HasRows = True Then

                            'Cicla di lettura
                            While .Read()

                                'Aggiorna la ProgressBar
                                If ProgressBarAttivata = True Then
                                    i += 1
                                    ' The row count comes from a separate, earlier query, so more
                                    ' rows can arrive than were counted. Setting Value above
                                    ' Maximum throws ArgumentOutOfRangeException, so the bar
                                    ' simply stops at Maximum once the count is reached.
                                    If i <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = CInt(i)
                                    End If
                                End If

                                'Legge i dati dal recordset e li copia nelle rispettive variabili
                                SIDOperatoreNT = .GetValue(0)
                                ' GetString throws on a NULL description, and this read has no
                                ' handler of its own, unlike the login below.
                                DescrizioneOperatore = Trim(.GetString(1))
                                'Se dopo un aggiornamento dell'albero mancasse il database master, 
                                'Riuscirebbe a decodificare il nome dell'operatore, ma essendo il 
                                'database inaccessibile non riesce a decodificare il SID dell'operatore 

                                Try
                                    ' suser_sname returns NULL when the server cannot map the
                                    ' stored SID to a login. GetString throws on NULL, and the
                                    ' placeholder login keeps the operator in the list.
                                    LoginOperatore = Trim(.GetString(2))
                                Catch objException As Exception
                                    LoginOperatore = "---\---"
                                End Try

                                'Parte dal primo nodo figlio
                                nodoCorrente = NodoPadre.FirstNode

                                ' Children were removed on entry, so the first row always takes
                                ' the add branch. Later rows are matched against the nodes already
                                ' added by StringaSIDOperatoreNT. Rows sharing a SID therefore end
                                ' up as one node carrying the text of the last such row.
                                Trovato = False

                                'Verifica se è alla prima escursione
                                If NodoPadre.FirstNode Is Nothing = True Then

                                    'Aggiunge il nodo
                                    Nodo = NodoPadre.Nodes.Add(DescrizioneOperatore & " (" & LoginOperatore & ")")
                                    'Carica il nodo
                                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoOperatoreGruppiSupporto)
                                    'Carica le informazioni sull'operatore
                                    Nodo.Tag.NomeServer = NomeServer
                                    Nodo.Tag.NomeDataBase = NomeDB
                                    Nodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                                    Nodo.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                    Nodo.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                                    Nodo.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                                    ' This string is the key used to find an existing node for the
                                    ' same operator. Both add branches must build it with
                                    ' BinaryToSQLString from the same column.
                                    Nodo.Tag.StringaSIDOperatoreNT = BinaryToSQLString(SIDOperatoreNT)

                                    'Seleziona l'icona dell'operatore
                                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE)
                                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE)

                                Else

                                    'Cicla coi nodi dell'albero
                                    For j = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index

                                        'Verifica se c'è già il nodo relativo
                                        If nodoCorrente.Tag.StringaSIDOperatoreNT = BinaryToSQLString(SIDOperatoreNT) Then
                                            Trovato = True

                                            'Memorizza il nodo trovato
                                            Nodo = nodoCorrente

                                            'Aggiorna la descrizione del nodo
                                            Nodo.Text = DescrizioneOperatore & " (" & LoginOperatore & ")"

                                        End If

                                        'Visita il nodo successivo
                                        nodoCorrente = nodoCorrente.NextNode

                                    Next j

                                    'Verifica se non è stato trovato nell'albero
                                    If Trovato = False Then

                                        'Aggiunge il nodo
                                        Nodo = NodoPadre.Nodes.Add(DescrizioneOperatore & " (" & LoginOperatore & ")")
                                        'Carica il nodo
                                        Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoOperatoreGruppiSupporto)
                                        'Carica le informazioni sull'operatore
                                        Nodo.Tag.NomeServer = NomeServer
                                        Nodo.Tag.NomeDataBase = NomeDB
                                        Nodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                                        Nodo.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                        Nodo.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                                        Nodo.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                                        Nodo.Tag.StringaSIDOperatoreNT = BinaryToSQLString(SIDOperatoreNT)

                                        'Seleziona l'icona dell'operatore
                                        Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE)
                                        Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE)

                                    End If

                                End If

                            End While

                        End If
                        ' The reader is closed even when no rows came back, before the connection
                        ' itself is closed.
                        .Close()
                    End With

                Else

                    'Aggiunge il nodo
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = Color.Red
                    'Carica il nodo
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoAccessoNegato)
                    'Seleziona l'icona del nodo operatore vietato
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE_VIETATO)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE_VIETATO)

                End If

            End If

        Else

            ' Shown only when the connection cannot be opened. In that case no access-denied node
            ' is added.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)

        End If

        Finally
        If Connessione IsNot Nothing Then Connessione.Close()
        'Disabilita la ProgressBar
        If ProgressBarAttivata = True Then
            ' ProgressBarAttivata is True only when the bar was made visible above, so it is
            ' hidden only in that case.
            ProgressBarCaricamentoDati_internal.Visible = False
        End If

        'Ripristina il cursore
        Albero.EndUpdate()
        Albero.Cursor = System.Windows.Forms.Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Adds or renames the single node for the system flag type of the parent's organisation.
    ''' Unlike the operator load, existing children are not cleared, and the cursor and redraw are
    ''' left as they are. NodoAperto is not set here either.
    ''' </summary>
    Private Sub CaricaTipiFlag1PrimoValore(ByRef NodoPadre As TreeNode)
        Dim Nodo As New TreeNode
        Dim NomeServer As String
        Dim NomeDB As String
        Dim i As Integer
        Dim Trovato As Boolean
        Dim nodoCorrente As TreeNode

        'Verifica del successo dell'Apertura della connessione
        Dim ErroreDB As Boolean

        'Conterrà l'eventuale messaggio di errore
        Dim MessaggioErrore As String = ""

        'Le stringhe SQL servono a contenere le stringhe contenenti
        'le query da inviare al database
        Dim stringasql As String = ""

        'Conterranno i valori reali letti dalla tabella
        Dim SIDFlag1 As Guid
        Dim DescrizioneFlag1 As String

        'Oggetti per l'accesso al database
        Dim Connessione As System.Data.SqlClient.SqlConnection
        Dim Istruzione As System.Data.SqlClient.SqlCommand
        Dim myReader As System.Data.SqlClient.SqlDataReader

        'Legge il nome del server della struttura
        NomeServer = NodoPadre.Tag.NomeServer

        'Legge il nome del database della struttura
        NomeDB = NodoPadre.Tag.NomeDataBase

        Dim objSP As New LanleRix.StoredProcedures.SP(Me.ConnectionTimeOut_internal)

        'Crea un nuovo oggetto SqlConnection
        Connessione = New System.Data.SqlClient.SqlConnection(objSP.StringaConnessione(NomeServer, NomeDB))

        'Apre la connessione
        Try
            Connessione.Open()
        Catch objException As Exception
            ErroreDB = True
            MessaggioErrore = objException.Message
        End Try

        'Verifica del superamento della connessione
        If ErroreDB = False Then
            Try

            'Scrive la stringa SQL di selezione dei record
            stringasql = "Select SIDFlag1, DescrizioneFlag1"
            stringasql = stringasql & " from TipiFlag1"
            stringasql = stringasql & " where SIDOrganizzazione = @SIDOrganizzazione"
            stringasql = stringasql & "   and SIDFlag1 = @SIDFlag1"

            'Crea un nuovo oggetto SqlCommand
            Istruzione = New System.Data.SqlClient.SqlCommand(stringasql, Connessione)
            Istruzione.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione)
            ' Only the GUID_SISTEMA flag is requested, and only the first row is read. Each call
            ' therefore adds or renames at most one node.
            Istruzione.Parameters.AddWithValue("@SIDFlag1", GUID_SISTEMA)

            'Esegue la query
            Try
                myReader = Istruzione.ExecuteReader()
            Catch objException As Exception
                ' MessaggioErrore is not filled on this path. The red access-denied node is the
                ' only sign of the failure.
                ErroreDB = True
            End Try

            'Verifica il superamento della connessione
            If ErroreDB = False Then

                With myReader
                    ' When the organisation has no system flag row, no node is added and nothing
                    ' is reported.
                    If .HasRows = True Then

                        'Legge la riga
                        .Read()

                        'Legge i dati dal recordset e li copia nelle rispettive variabili
                        SIDFlag1 = .GetGuid(0)
                        DescrizioneFlag1 = Trim(.GetString(1))

                        'Parte dal primo nodo figlio
                        nodoCorrente = NodoPadre.FirstNode

                        ' Existing children are compared by the text form of SIDFlag1. Repeated
                        ' calls rename the matching node rather than adding a duplicate, and
                        ' children with other SIDFlag1 values are left untouched.
                        Trovato = False

                        'Verifica se è alla prima escursione
                        If NodoPadre.FirstNode Is Nothing = True Then

                            'Aggiunge il nodo
                            Nodo = NodoPadre.Nodes.Add(DescrizioneFlag1)
                            'Carica il nodo
                            Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoTipoFlag1)
                            'Carica le informazioni sul flag
                            Nodo.Tag.NomeServer = NomeServer
                            Nodo.Tag.NomeDataBase = NomeDB
                            Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            Nodo.Tag.SIDFlag1 = SIDFlag1
                            'Seleziona l'icona flag
                            Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                            Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)

                        Else

                            'Cicla coi nodi dell'albero
                            For i = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index

                                'Verifica se c'è già il nodo relativo
                                If nodoCorrente.Tag.SIDFlag1.ToString() = SIDFlag1.ToString() Then
                                    Trovato = True

                                    'Memorizza il nodo trovato
                                    Nodo = nodoCorrente

                                    'Aggiorna la descrizione del nodo
                                    Nodo.Text = DescrizioneFlag1

                                End If

                                'Visita il nodo successivo
                                nodoCorrente = nodoCorrente.NextNode

                            Next i

                            'Verifica se non è stato trovato nell'albero
                            If Trovato = False Then

                                'Aggiunge il nodo
                                Nodo = NodoPadre.Nodes.Add(DescrizioneFlag1)
                                'Carica il nodo
                                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoTipoFlag1)
                                'Carica le informazioni sul flag
                                Nodo.Tag.NomeServer = NomeServer
                                Nodo.Tag.NomeDataBase = NomeDB
                                Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                Nodo.Tag.SIDFlag1 = SIDFlag1
                                'Seleziona l'icona flag
                                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)

                            End If

                        End If

                    End If
                End With

            Else

                'Aggiunge il nodo
                Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                Nodo.ForeColor = Color.Red
                'Carica il nodo
                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoAccessoNegato)
                'Seleziona l'icona del flag vietato
                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)
                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)

            End If

            Finally
            'Chiude il database
            Connessione.Close()
            End Try

        Else

            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)

        End If

    End Sub

#End Region

End Class
