' Fills the children of a tree node from the database. CaricaRegioniAree lists the areas of one
' region and organization pair, and CaricaTecniciPrimoValore adds a single technician. Both read
' server, database, configuration and version from the parent node's Tag and copy them into each
' new child's Tag, so a child can later open its own connection. An existing child with the same
' identifier is renamed rather than added twice. A failed query adds a red text node, while a
' failed connection shows a message box instead.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl
#Region " Routines Interne dell'albero "
    ''' <summary>
    ''' Expects the parent's Tag to expose NomeServer, NomeDataBase, ConfigurazioneLanleRix,
    ''' VersioneDataBase, SIDRegione and SIDOrganizzazione. It marks the parent as opened before
    ''' anything else. Painting and the hourglass cursor are switched off again only in the Finally
    ''' block at the end, so BeginUpdate and EndUpdate stay paired.
    ''' </summary>
    Private Sub CaricaRegioniAree(ByRef NodoPadre As TreeNode)
        Dim Nodo As New TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim Configurazione As ConfigurazioneLanleRix
        Dim VersioneDataBase As Version
        Dim IndiceNodo As Long
        Dim IndiceUltimoNodo As Long
        Dim IndiceTmp As Long
        Dim NodoTmp As TreeNode
        Dim Trovato As Boolean
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Lettore As SqlDataReader = Nothing
        Dim ErroreLettura As Boolean
        Dim ErroreConnessione As Boolean
        Dim MessaggioErrore As String
        Dim Query As String
        Dim CodiceRegg, CodiceOrg, CodiceRep As Guid
        Dim DescrizioneOrg, DescrizioneArea As String
        Dim Numero As Long
        Dim BarraCaricamento As Boolean
        ' SP is used only to build the connection string with the control's timeout.
        Dim SP As New SP(ConnectionTimeOut_internal)
        'Segnalo che sto aprendo il nodo padre
        NodoPadre.Tag.NodoAperto = True
        'Segnalo che si devono attivare i nodi "Hour Glass"
        RaiseEvent MostraCursoreClessidra()
        'Inibisce la visualizzazione della struttura
        Albero.BeginUpdate()
        'Prendo le informazioni dal nodo padre
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        Configurazione = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase
        'Rimuove i nodi di tipo testo se esistono
        If NodoPadre.FirstNode IsNot Nothing Then
            ' The next sibling is taken before Nodo.Remove() runs, because a removed node is
            ' detached and its NextNode would no longer walk the parent's children. The index
            ' range is fixed up front, so the loop runs once per original child. For children
            ' A(text), B(area), C(text), indices 0 to 2 give three passes and leave only B. This
            ' also clears red access-denied nodes left by an earlier load.
            NodoTmp = NodoPadre.FirstNode
            IndiceNodo = NodoPadre.FirstNode.Index
            IndiceUltimoNodo = NodoPadre.LastNode.Index
            For IndiceTmp = IndiceNodo To IndiceUltimoNodo
                Nodo = NodoTmp
                If IndiceTmp <> IndiceUltimoNodo Then
                    NodoTmp = NodoTmp.NextNode
                End If
                ' Every child is assumed to carry a Tag with TipoNodo. A child with no Tag would
                ' fail here.
                If Nodo.Tag.TipoNodo = TipoNodoAlberoStruttura.Testo Then
                    Nodo.Remove()
                End If
            Next
        End If
        'Apre la connessione
        Connessione = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        ' The outer Try/Finally makes sure the reader and connection are closed, the progress bar
        ' is hidden and the tree is repainted even if an exception escapes the steps below.
        Try
        ' Only the open is caught here. The message is kept so the Else branch can show it in a
        ' message box.
        Try
            Connessione.Open()
        Catch exc As Exception
            ErroreConnessione = True
            MessaggioErrore = exc.Message
        End Try
        If ErroreConnessione = False Then
            ' The progress bar is optional. Only when it is set does a count query run first to
            ' size it.
            If ProgressBarCaricamentoDati_internal IsNot Nothing Then
                BarraCaricamento = True
                ProgressBarCaricamentoDati_internal.Visible = True
                ' The count uses the same joins and filter as the list query, so Maximum should
                ' equal the number of rows read later.
                Query = "Select count(*) as NumeroRecord"
                Query = Query & " from QueryRentadorRegioniComponenti"
                Query = Query & " inner join Organizzazioni"
                Query = Query & "   on QueryRentadorRegioniComponenti.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                Query = Query & " inner join Aree"
                Query = Query & "   on (QueryRentadorRegioniComponenti.SIDOrganizzazione = Aree.SIDOrganizzazione"
                Query = Query & "   and QueryRentadorRegioniComponenti.SIDArea = Aree.SIDArea)"
                Query = Query & " where QueryRentadorRegioniComponenti.SIDRegione = @SIDRegione"
                Query = Query & "   and QueryRentadorRegioniComponenti.SIDOrganizzazione = @SIDOrganizzazione"
                Comando = New SqlCommand(Query, Connessione)
                ' The Guid identifiers are sent as their string form and compared against the SID
                ' columns by the server.
                Comando.Parameters.AddWithValue("@SIDRegione", NodoPadre.Tag.SIDRegione.ToString)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                Try
                    Lettore = Comando.ExecuteReader
                Catch exc As Exception
                    ErroreLettura = True
                    MessaggioErrore = exc.Message
                End Try
                If ErroreLettura = False Then
                    With Lettore
                        If .HasRows = True Then
                            .Read()
                            ' count(*) returns an int, hence GetInt32.
                            Numero = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = Numero
                        Else
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        .Close()
                    End With
                Else
                    ' If the count fails, ErroreLettura stays True, so the list query below is
                    ' skipped entirely and only this red node is added.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = Color.Red
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Testo)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_AREA_VIETATA)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_AREA_VIETATA)
                End If
            Else
                ' Without a progress bar both flags are cleared explicitly, so the list query
                ' always runs.
                BarraCaricamento = False
                ErroreLettura = False
            End If
            If ErroreLettura = False Then
                If BarraCaricamento = True Then
                    ' IndiceTmp is reused as the row counter for the progress bar, starting from
                    ' 0.
                    IndiceTmp = 0
                    ProgressBarCaricamentoDati_internal.Value = IndiceTmp
                End If
                ' Rows come back ordered by organization and then by area description, so new
                ' nodes are appended in that order. Nodes that already exist keep their position.
                Query = "Select QueryRentadorRegioniComponenti.SIDRegione as SIDRegione,"
                Query = Query & " QueryRentadorRegioniComponenti.SIDOrganizzazione as SIDOrganizzazione,"
                Query = Query & " QueryRentadorRegioniComponenti.SIDArea as SIDArea,"
                Query = Query & " Organizzazioni.DescrizioneOrganizzazione as DescrizioneOrganizzazione,"
                Query = Query & " Aree.DescrizioneArea as DescrizioneArea"
                Query = Query & " from QueryRentadorRegioniComponenti"
                Query = Query & " inner join Organizzazioni"
                Query = Query & "   on QueryRentadorRegioniComponenti.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                Query = Query & " inner join Aree"
                Query = Query & "   on (QueryRentadorRegioniComponenti.SIDOrganizzazione = Aree.SIDOrganizzazione"
                Query = Query & "   and QueryRentadorRegioniComponenti.SIDArea = Aree.SIDArea)"
                Query = Query & " where QueryRentadorRegioniComponenti.SIDRegione = @SIDRegione"
                Query = Query & "   and QueryRentadorRegioniComponenti.SIDOrganizzazione = @SIDOrganizzazione"
                Query = Query & " order by Organizzazioni.DescrizioneOrganizzazione,"
                Query = Query & "    Aree.DescrizioneArea"
                Comando = New SqlCommand(Query, Connessione)
                Comando.Parameters.AddWithValue("@SIDRegione", NodoPadre.Tag.SIDRegione.ToString)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                Try
                    Lettore = Comando.ExecuteReader
                Catch exc As Exception
                    ErroreLettura = True
                    MessaggioErrore = exc.Message
                End Try
                If ErroreLettura = False Then
                    With Lettore
                        If .HasRows = True Then
                            While .Read
                                If BarraCaricamento = True Then
                                    IndiceTmp = IndiceTmp + 1
                                    ' The rows can change between the count and the list query,
                                    ' and a Value above Maximum would throw. With Maximum 3, a
                                    ' fourth row gives IndiceTmp 4 and the bar stays at 3.
                                    If IndiceTmp <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = IndiceTmp
                                    End If
                                End If
                                ' The column ordinals follow the select list: region,
                                ' organization, area, then the two descriptions.
                                CodiceRegg = .GetGuid(0)
                                CodiceOrg = .GetGuid(1)
                                CodiceRep = .GetGuid(2)
                                DescrizioneOrg = Trim(.GetString(3))
                                DescrizioneArea = Trim(.GetString(4))
                                'Verifica che il nodo non esista già
                                NodoTmp = NodoPadre.FirstNode
                                Trovato = False
                                If NodoPadre.FirstNode IsNot Nothing Then
                                    For IndiceNodo = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        If NodoTmp.Tag.SIDArea.ToString = CodiceRep.ToString Then
                                            Trovato = True
                                            Nodo = NodoTmp
                                            Nodo.Text = DescrizioneArea
                                        End If
                                        NodoTmp = NodoTmp.NextNode
                                    Next
                                End If
                                ' A new area node inherits the parent's connection data and stores
                                ' all three identifiers for later loads.
                                If Trovato = False Then
                                    'Aggiunge il nodo
                                    Nodo = NodoPadre.Nodes.Add(DescrizioneArea)
                                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Area)
                                    Nodo.Tag.NomeServer = NomeServer
                                    Nodo.Tag.NomeDataBase = NomeDataBase
                                    Nodo.Tag.ConfigurazioneLanleRix = Configurazione
                                    Nodo.Tag.VersioneDataBase = VersioneDataBase
                                    Nodo.Tag.SIDRegione = CodiceRegg
                                    Nodo.Tag.SIDOrganizzazione = CodiceOrg
                                    Nodo.Tag.SIDArea = CodiceRep
                                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_AREA)
                                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_AREA)
                                End If
                            End While
                        End If
                        ' The Finally block calls Close again on this reader, which is harmless
                        ' once it is already closed.
                        .Close()
                    End With
                Else
                    ' A failed list query leaves one red text node with the forbidden-area icon.
                    ' The removal at the start of the next load clears it.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = Color.Red
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Testo)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_AREA_VIETATA)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_AREA_VIETATA)
                End If
            End If
        Else
            ' On a connection failure no node is added. The user only sees the exception message.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
            If Not Lettore Is Nothing Then Lettore.Close()
            Connessione.Close()
        ' The bar is hidden only when this method made it visible.
        If BarraCaricamento = True Then ProgressBarCaricamentoDati_internal.Visible = False
        'Abilita la visualizzazione della struttura
        Albero.EndUpdate()
        'Segnalo che si devono disattivare i nodi "Hour Glass"
        RaiseEvent MostraCursoreDefault()
        End Try
    End Sub
    ''' <summary>
    ''' Adds one technician under the parent: the first row of QueryRentadorTecnici by
    ''' DescrizioneTecnico. Unlike the area load, it raises no cursor events and does not block tree
    ''' painting.
    ''' </summary>
    Private Sub CaricaTecniciPrimoValore(ByRef NodoPadre As TreeNode)
        Dim Nodo As New TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim Configurazione As ConfigurazioneLanleRix
        Dim VersioneDataBase As Version
        ' Unlike the area load, the loop index here is Integer.
        Dim IndiceTmp As Integer
        Dim Trovato As Boolean
        Dim NodoTmp As TreeNode
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Lettore As SqlDataReader = Nothing
        Dim ErroreLettura As Boolean
        Dim ErroreConnessione As Boolean
        Dim MessaggioErrore As String
        Dim Query As String
        Dim SID As Guid
        Dim DescrizioneTecnico As String
        Dim SP As New SP(ConnectionTimeOut_internal)
        'Prendo le informazioni dal nodo padre
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        Configurazione = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase
        'Apre la connessione
        Connessione = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        Try
        Try
            Connessione.Open()
        Catch exc As Exception
            ErroreConnessione = True
            MessaggioErrore = exc.Message
        End Try
        If ErroreConnessione = False Then
            ' The query has no filter, so the parent's identifiers play no part. Only the first
            ' row in DescrizioneTecnico order is read, at the Read below.
            Query = "Select SIDTecnico, DescrizioneTecnico"
            Query = Query & " from QueryRentadorTecnici"
            Query = Query & " order by DescrizioneTecnico"
            Comando = New SqlCommand(Query, Connessione)
            Try
                Lettore = Comando.ExecuteReader
            Catch exc As Exception
                ' No message is kept here. A failed query is reported only through the red node.
                ErroreLettura = True
            End Try
            If ErroreLettura = False Then
                With Lettore
                    ' An empty result adds nothing and leaves the existing children untouched.
                    If .HasRows = True Then
                        .Read()
                        SID = .GetGuid(0)
                        DescrizioneTecnico = Trim(.GetString(1))
                        'Verifica che il nodo non esista già
                        NodoTmp = NodoPadre.FirstNode
                        Trovato = False
                        ' With no children the node is added directly. Otherwise the existing
                        ' children are scanned for the same SIDTecnico first.
                        If NodoPadre.FirstNode Is Nothing Then
                            'Aggiunge il nodo
                            Nodo = NodoPadre.Nodes.Add(DescrizioneTecnico)
                            Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Tecnico)
                            Nodo.Tag.NomeServer = NomeServer
                            Nodo.Tag.NomeDataBase = NomeDataBase
                            Nodo.Tag.ConfigurazioneLanleRix = Configurazione
                            Nodo.Tag.VersioneDataBase = VersioneDataBase
                            Nodo.Tag.SIDTecnico = SID
                            Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_TECNICO)
                            Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_TECNICO)
                        Else
                            ' Every child's Tag must expose SIDTecnico. Unlike the area load, text
                            ' nodes are not removed beforehand.
                            For IndiceTmp = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                If NodoTmp.Tag.SIDTecnico.ToString = SID.ToString Then
                                    Trovato = True
                                    Nodo = NodoTmp
                                    Nodo.Text = DescrizioneTecnico
                                End If
                                NodoTmp = NodoTmp.NextNode
                            Next
                            If Trovato = False Then
                                'Aggiunge il nodo
                                Nodo = NodoPadre.Nodes.Add(DescrizioneTecnico)
                                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Tecnico)
                                Nodo.Tag.NomeServer = NomeServer
                                Nodo.Tag.NomeDataBase = NomeDataBase
                                Nodo.Tag.ConfigurazioneLanleRix = Configurazione
                                Nodo.Tag.VersioneDataBase = VersioneDataBase
                                Nodo.Tag.SIDTecnico = SID
                                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_TECNICO)
                                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_TECNICO)
                            End If
                        End If
                    End If
                    .Close()
                End With
            Else
                ' A failed query adds a red text node with the forbidden-technician icon. Earlier
                ' text nodes are not cleared by this method.
                Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                Nodo.ForeColor = Color.Red
                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Testo)
                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_TECNICO_VIETATO)
                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_TECNICO_VIETATO)
            End If
        Else
            ' Same connection-error message as the area load, built from the exception text caught
            ' at the open.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
            ' Here Finally only has to close the reader and connection, since this method never
            ' touches the progress bar, tree painting or cursor.
            If Not Lettore Is Nothing Then Lettore.Close()
            Connessione.Close()
        End Try
    End Sub
#End Region
End Class
