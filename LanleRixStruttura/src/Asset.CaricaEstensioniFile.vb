' Fills a tree node's children with the file extensions stored in the EstensioniFile table of the
' database named by that node's Tag. Both routines follow the same path: they read server,
' database, configuration and version from the parent Tag, drop earlier information nodes, open a
' connection, query the extensions sorted by name, and then either refresh a matching child or add
' a new one whose Tag copies the parent's database data. The first routine uses only the first
' row. The second uses every row and also drives an optional progress bar, the hourglass cursor
' events and suspended tree redraw. A failed query leaves a red information node, which the next
' call removes, and a failed connection shows a message box.
#Region " Imports "

Imports System.Xml.Linq
Imports System.Data
Imports System.Data.SqlClient
Imports System.Text
Imports LanleRix.ModuliStampa.Stampa
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports LanleRix.DBM

#End Region

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region " Eventi "

#End Region

#Region "METODI PRIVATI"

    '************************************************************************************
    '*** Inforam i nodi estensioni files con la prima estensione trovata nel database ***
    '*** con riferimento a NodoPadre                                                  ***
    '************************************************************************************
    Private Sub CaricaEstensioniFilePrimoValore(ByRef NodoPadre As TreeNode)
        ' NodoPadre must carry a Tag exposing the database members read below. Every remaining
        ' child must carry a Tag with TipoNodo and EstensioneFile, because both are read late
        ' bound while scanning. Only the first row of the ordered query is used, so each call adds
        ' or refreshes at most one extension node.
        Dim i As Long
        Dim UltimoIndice As Long
        Dim Nodo As New TreeNode
        Dim CurrentNodo As TreeNode

        Dim NomeServer As String
        Dim NomeDatabase As String

        Dim Configurazione As ConfigurazioneLanleRix
        Dim Versione As Version

        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader = Nothing

        Dim FindEstensione As Boolean
        Dim SP As StoredProcedures.SP

        Dim ErroreConnessione As Boolean = False
        Dim ErroreComando As Boolean = False

        Dim ErroreConnessioneDescrizione As String = ""

        Dim SQL As String

        Dim Estensione As String
        Dim CodiceIconaDinamica As Integer

        '**********************************************************
        '*** Recupera le informazione memorizzate nel "Tag" 
        '*** del nodo relative al Database.
        '**********************************************************

        NomeServer = CType(NodoPadre.Tag.NomeServer, String)
        ' Tag is accessed late bound, so the parent's Tag must expose NomeServer, NomeDataBase,
        ' ConfigurazioneLanleRix and VersioneDataBase. A missing member fails only at run time.
        NomeDatabase = CType(NodoPadre.Tag.NomeDataBase, String)
        Configurazione = CType(NodoPadre.Tag.ConfigurazioneLanleRix, ConfigurazioneLanleRix)
        Versione = NodoPadre.Tag.VersioneDataBase

        ' SP is used here only to supply the connection string passed to SqlConnection below.
        SP = New StoredProcedures.SP(ConnectionTimeOut_internal)

        '*****************************************************************************
        '*** Rimuove dal nodo gli eventuali nodi informativi
        '*****************************************************************************
        If Not NodoPadre.FirstNode Is Nothing Then
            CurrentNodo = NodoPadre.FirstNode
            ' The number of passes is fixed from the starting last index, and the next sibling is
            ' taken before Remove. Deleting the current node therefore neither shortens the loop
            ' nor breaks the walk. Example: children Info, .doc and .pdf give indices 0 to 2; Info
            ' is removed on the first pass while CurrentNodo already points at .doc.
            UltimoIndice = NodoPadre.LastNode.Index
            For i = NodoPadre.FirstNode.Index To UltimoIndice
                Nodo = CurrentNodo
                ' On the last pass there is no further sibling, so CurrentNodo is left where it
                ' is.
                If i <> UltimoIndice Then
                    CurrentNodo = CurrentNodo.NextNode
                End If
                ' Only information nodes, such as the red access-denied entries added after a
                ' failed query, are removed. Extension nodes stay so they can be matched and
                ' refreshed below.
                If Nodo.Tag.TipoNodo = TipoNodoAlberoStruttura.Informazione Then
                    Nodo.Remove()
                End If
            Next i
        End If

        '************************************************************************************
        '*** Connessione 
        '************************************************************************************
        Connessione = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDatabase))
        Try
            ' A failure to open is recorded rather than raised, so no query is attempted and the
            ' message box at the end reports the error text.
            Connessione.Open()
        Catch err As Exception
            ErroreConnessione = True
            ErroreConnessioneDescrizione = err.Message
        End Try

        If Not ErroreConnessione Then
            ' This Try has only a Finally, so the connection is closed whatever happens after
            ' opening, and any uncaught error still reaches the caller.
            Try
            SQL = "Select EstensioneFile, NoteEstensione"
            SQL += " from EstensioniFile"
            SQL += " order by EstensioneFile"

            Comando = New SqlCommand(SQL, Connessione)
            Try
                ' Only ExecuteReader errors are caught here. They turn the result into the
                ' access-denied node instead of a read.
                Reader = Comando.ExecuteReader
            Catch err As Exception
                ErroreComando = True
                ErroreConnessioneDescrizione = err.Message
            End Try

            If Not ErroreComando Then
                With Reader
                    If .HasRows Then
                        ' A single Read takes only the alphabetically first extension, and the
                        ' other rows are dropped when the reader is closed.
                        .Read()
                        ' The stored value is trimmed and later shown with a leading dot, e.g.
                        ' 'pdf  ' becomes node text '.pdf'. GetString needs a non-null value in
                        ' the column.
                        Estensione = Trim(.GetString(0))
                        ' The returned code is used directly as the node's image index and is also
                        ' stored in the Tag as TipoIcona.
                        CodiceIconaDinamica = Icone_internal.CodiceIconaDinamicaEstensioneFile(NomeServer, NomeDatabase, Estensione)

                        CurrentNodo = NodoPadre.FirstNode
                        FindEstensione = False
                        ' With no children there is nothing to match, so the node is added
                        ' straight away.
                        If NodoPadre.FirstNode Is Nothing Then
                            Nodo = NodoPadre.Nodes.Add("." & Estensione)
                            ' The new Tag repeats the parent's server, database, configuration and
                            ' version, and adds this node's own extension and icon code.
                            Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.EstensioneFile)
                            Nodo.Tag.NomeServer = NomeServer
                            Nodo.Tag.NomeDataBase = NomeDatabase
                            Nodo.Tag.ConfigurazioneLanleRix = Configurazione
                            Nodo.Tag.VersioneDataBase = Versione
                            Nodo.Tag.EstensioneFile = Estensione
                            Nodo.Tag.TipoIcona = CodiceIconaDinamica

                            Nodo.ImageIndex = CodiceIconaDinamica
                            Nodo.SelectedImageIndex = CodiceIconaDinamica
                        Else
                            '******************************************************
                            '*** Cerca estensione corrispondente nel nodo padre ***
                            '******************************************************
                            For i = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                ' The match ignores case through UCase, so an existing '.PDF' node
                                ' matches 'pdf' and its text is rewritten to '.pdf'. The loop has
                                ' no early exit, so if several children match, each one is
                                ' refreshed and Nodo ends on the last.
                                If UCase(CurrentNodo.Tag.EstensioneFile) = UCase(Estensione) Then
                                    FindEstensione = True
                                    Nodo = CurrentNodo
                                    Nodo.Text = "." & Estensione
                                    Nodo.ImageIndex = CodiceIconaDinamica
                                    Nodo.SelectedImageIndex = CodiceIconaDinamica
                                End If
                                CurrentNodo = CurrentNodo.NextNode
                            Next i
                            '*************************************
                            '*** Inserisce estensione mancante ***
                            '*************************************
                            If Not FindEstensione Then
                                ' When no child matched, a node is added with the same Tag fields
                                ' as in the empty case.
                                Nodo = NodoPadre.Nodes.Add("." & Estensione)
                                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.EstensioneFile)
                                Nodo.Tag.NomeServer = NomeServer
                                Nodo.Tag.NomeDataBase = NomeDatabase
                                Nodo.Tag.ConfigurazioneLanleRix = Configurazione
                                Nodo.Tag.VersioneDataBase = Versione
                                Nodo.Tag.EstensioneFile = Estensione
                                Nodo.Tag.TipoIcona = CodiceIconaDinamica

                                Nodo.ImageIndex = CodiceIconaDinamica
                                Nodo.SelectedImageIndex = CodiceIconaDinamica
                            End If
                        End If

                    End If
                    .Close()
                End With
            Else
                ' A query failure is shown as a red node with the forbidden-document icon. Its
                ' Informazione type lets the next load remove it.
                Nodo = NodoPadre.Nodes.Add(My.Resources.Resources.ACCESSO_NEGATO)
                Nodo.ForeColor = Color.Red
                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Informazione)
                ' IndexOfKey gives -1 when the key is not in the dynamic image list.
                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.DOCUMENTO_VIETATO)
                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.DOCUMENTO_VIETATO)

            End If
            Finally
            Connessione.Close()
            End Try
        Else
            ' This is reached only when Open failed. Information nodes have already been removed
            ' and nothing is added.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & ErroreConnessioneDescrizione, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
    End Sub

    '************************************************************************************
    '*** Carica nodi estensioni files con riferimento a NodoPadre                     ***
    '************************************************************************************
    Private Sub CaricaEstensioniFile(ByRef NodoPadre As TreeNode)
        ' i serves both the removal loop and the progress counter, which is why the sibling search
        ' below uses IndiceNodo.
        Dim i As Long
        Dim UltimoIndice As Long
        Dim IndiceNodo As Long
        Dim Nodo As New TreeNode
        Dim CurrentNodo As TreeNode

        Dim NomeServer As String
        Dim NomeDatabase As String

        Dim Configurazione As ConfigurazioneLanleRix
        Dim Versione As Version

        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader = Nothing

        Dim FindEstensione As Boolean
        Dim SP As StoredProcedures.SP

        Dim ErroreConnessione As Boolean = False
        Dim ErroreComando As Boolean = False

        Dim ErroreConnessioneDescrizione As String = ""

        Dim SQL As String = ""

        Dim Estensione As String
        Dim CodiceIconaDinamica As Integer

        Dim NumeroRecord As Long

        Dim ProgressBarLavoro As Boolean

        ' The parent is flagged as opened before any work, so the flag stays set even if loading
        ' fails later.
        NodoPadre.Tag.NodoAperto = True

        RaiseEvent MostraCursoreClessidra()

        ' BeginUpdate suspends tree redraw while many nodes are added. The Finally always pairs it
        ' with EndUpdate and restores the cursor, even when an error escapes.
        Albero.BeginUpdate()
        Try

        '**********************************************************
        '*** Recupera le informazione memorizzate nel "Tag" 
        '*** del nodo relative al Database.
        '**********************************************************

        NomeServer = CType(NodoPadre.Tag.NomeServer, String)
        NomeDatabase = CType(NodoPadre.Tag.NomeDataBase, String)
        Configurazione = CType(NodoPadre.Tag.ConfigurazioneLanleRix, ConfigurazioneLanleRix)
        Versione = NodoPadre.Tag.VersioneDataBase

        SP = New StoredProcedures.SP(ConnectionTimeOut_internal)

        '*****************************************************************************
        '*** Rimuove dal nodo gli eventuali nodi informativi
        '*****************************************************************************
        If Not NodoPadre.FirstNode Is Nothing Then
            CurrentNodo = NodoPadre.FirstNode
            UltimoIndice = NodoPadre.LastNode.Index
            For i = NodoPadre.FirstNode.Index To UltimoIndice
                Nodo = CurrentNodo
                If i <> UltimoIndice Then
                    CurrentNodo = CurrentNodo.NextNode
                End If
                If Nodo.Tag.TipoNodo = TipoNodoAlberoStruttura.Informazione Then
                    Nodo.Remove()
                End If
            Next i
        End If

        '************************************************************************************
        '*** Connessione 
        '************************************************************************************
        Connessione = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDatabase))
        Try
            Connessione.Open()
        Catch err As Exception
            ErroreConnessione = True
            ErroreConnessioneDescrizione = err.Message
        End Try

        If Not ErroreConnessione Then

            '************************************************
            '*** Evnotuale ProgressBar caricamento dati *****
            '************************************************
            If Not ProgressBarCaricamentoDati_internal Is Nothing Then
                ProgressBarLavoro = True
                ProgressBarCaricamentoDati_internal.Visible = True
                SQL = "Select count(*) as NumeroRecord"
                SQL += " from EstensioniFile"
                Comando = New SqlCommand(SQL, Connessione)
                Try
                    ' A failure here sets ErroreComando, which also skips the main query, leaving
                    ' only the unknown-forbidden information node.
                    Reader = Comando.ExecuteReader
                Catch err As Exception
                    ErroreComando = True
                    ErroreConnessioneDescrizione = err.Message
                End Try
                If Not ErroreComando Then
                    With Reader
                        If .HasRows Then
                            .Read()

                            ' count(*) returns a 32-bit integer, read with GetInt32. With 12
                            ' extensions, for example, the bar runs from 0 to 12.
                            NumeroRecord = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord

                        Else
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        ' The count reader is closed before the second command uses the same
                        ' connection, which by default allows only one open reader at a time.
                        .Close()
                    End With
                Else
                    Nodo = NodoPadre.Nodes.Add(My.Resources.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = Color.Red
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Informazione)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                End If
            Else
                ProgressBarLavoro = False
                ' Without a progress bar the flag is cleared explicitly, so the main query always
                ' runs.
                ErroreComando = False
            End If
            If Not ErroreComando Then

                '*****************************************************
                '**** ProgressBar Lavoro - Inizializzazione *********
                '*****************************************************
                If ProgressBarLavoro Then
                    ' The counter restarts at zero because i still holds the value left by the
                    ' removal loop.
                    i = 0
                    ProgressBarCaricamentoDati_internal.Value = i
                End If

                SQL = "Select EstensioneFile, NoteEstensione"
                SQL += " from EstensioniFile"
                SQL += " order by EstensioneFile"


                Comando = New SqlCommand(SQL, Connessione)
                Try
                    Reader = Comando.ExecuteReader
                Catch err As Exception
                    ErroreComando = True
                    ErroreConnessioneDescrizione = err.Message
                End Try

                If Not ErroreComando Then
                    With Reader
                        If .HasRows Then
                            While .Read()

                                '*****************************************************
                                '**** ProgressBar Lavoro - Aggiornamento record ******
                                '*****************************************************
                                If ProgressBarLavoro Then
                                    i += 1
                                    ' The cap keeps Value within Maximum, which a ProgressBar
                                    ' requires, if rows appear between the count and this query.
                                    ' With Maximum 3 and 4 rows, for example, the bar stops at 3.
                                    If i <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = i
                                    End If
                                End If

                                Estensione = Trim(.GetString(0))
                                CodiceIconaDinamica = Icone_internal.CodiceIconaDinamicaEstensioneFile(NomeServer, NomeDatabase, Estensione)

                                ' For every row the whole child list is scanned again, including
                                ' nodes added for earlier rows, so the work grows with rows times
                                ' children.
                                CurrentNodo = NodoPadre.FirstNode
                                FindEstensione = False
                                If NodoPadre.FirstNode Is Nothing Then
                                    Nodo = NodoPadre.Nodes.Add("." & Estensione)
                                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.EstensioneFile)
                                    Nodo.Tag.NomeServer = NomeServer
                                    Nodo.Tag.NomeDataBase = NomeDatabase
                                    Nodo.Tag.ConfigurazioneLanleRix = Configurazione
                                    Nodo.Tag.VersioneDataBase = Versione
                                    Nodo.Tag.EstensioneFile = Estensione
                                    Nodo.Tag.TipoIcona = CodiceIconaDinamica

                                    Nodo.ImageIndex = CodiceIconaDinamica
                                    Nodo.SelectedImageIndex = CodiceIconaDinamica
                                Else
                                    '******************************************************
                                    '*** Cerca estensione corrispondente nel nodo padre ***
                                    '******************************************************
                                    For IndiceNodo = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        ' The comparison ignores case and has no early exit, so
                                        ' every matching child is refreshed and Nodo ends on the
                                        ' last match.
                                        If UCase(CurrentNodo.Tag.EstensioneFile) = UCase(Estensione) Then
                                            FindEstensione = True
                                            Nodo = CurrentNodo
                                            Nodo.Text = "." & Estensione
                                            Nodo.ImageIndex = CodiceIconaDinamica
                                            Nodo.SelectedImageIndex = CodiceIconaDinamica
                                        End If
                                        CurrentNodo = CurrentNodo.NextNode
                                    Next IndiceNodo
                                    '*************************************
                                    '*** Inserisce estensione mancante ***
                                    '*************************************
                                    If Not FindEstensione Then
                                        ' An unmatched extension gets a new node whose Tag copies
                                        ' the parent's database data, as in the empty case.
                                        Nodo = NodoPadre.Nodes.Add("." & Estensione)
                                        Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.EstensioneFile)
                                        Nodo.Tag.NomeServer = NomeServer
                                        Nodo.Tag.NomeDataBase = NomeDatabase
                                        Nodo.Tag.ConfigurazioneLanleRix = Configurazione
                                        Nodo.Tag.VersioneDataBase = Versione
                                        Nodo.Tag.EstensioneFile = Estensione
                                        Nodo.Tag.TipoIcona = CodiceIconaDinamica

                                        Nodo.ImageIndex = CodiceIconaDinamica
                                        Nodo.SelectedImageIndex = CodiceIconaDinamica
                                    End If
                                End If

                            End While
                        End If
                        .Close()
                    End With
                Else
                    ' A failure of the main query uses the forbidden-document icon, unlike the
                    ' unknown-forbidden icon used when the count fails.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = Color.Red
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Informazione)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.DOCUMENTO_VIETATO)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.DOCUMENTO_VIETATO)

                End If
            End If
        Else
            ' This is reached only when Open failed, and the Finally below still runs to restore
            ' the tree and cursor.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & ErroreConnessioneDescrizione, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

        Finally
        ' Connessione is still Nothing if an error occurs before it is created, for example when a
        ' Tag member is missing. Closing an already closed connection raises no error.
        If Not Connessione Is Nothing Then Connessione.Close()

        '*****************************************************
        '**** ProgressBar Lavoro - Termine Lavoro ************
        '*****************************************************
        If ProgressBarLavoro Then
            ' The bar is hidden only if this call showed it.
            ProgressBarCaricamentoDati_internal.Visible = False
        End If
        Albero.EndUpdate()

        ' This pairs with the MostraCursoreClessidra event raised at the start.
        RaiseEvent MostraCursoreDefault()
        End Try

    End Sub

#End Region

End Class
