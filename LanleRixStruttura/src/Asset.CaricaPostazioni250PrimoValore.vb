' Refreshes a tree node whose Tag carries server, database and organisation, area, site, building,
' floor and room identifiers, by querying the Postazioni table for workstations matching those
' identifiers. Connection details and identifiers are read late-bound from the parent's Tag, and
' each new child copies them plus its own workstation identifier. Only the first row of the sorted
' result becomes a node: it either renames an existing child with the same identifier or is
' appended as a new machine node. A failed query adds a red access-denied leaf, while a failed
' connection shows a message box and leaves the tree as it was after old access-denied leaves were
' removed.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region "Routines"
#Region "Servizio"
    ''' <summary>
    ''' NodoPadre is passed ByRef but only its children are changed. Its Tag must expose every
    ''' property read below, or late binding fails at run time.
    ''' </summary>
    Private Sub CaricaPostazioni250PrimoValore(ByRef NodoPadre As TreeNode)
        Dim NodoFiglio As New TreeNode
        Dim PostazioneTrovata As Boolean
        Dim i As Integer
        Dim NomeServer As String
        Dim NomeDB As String
        Dim ConfigurazioneLanleRix As StoredProcedures.ConfigurazioneLanleRix
        Dim VersioneDb As Version
        Dim MyReader As SqlDataReader = Nothing
        Dim Sql As String
        Dim SIDPostazione As Guid
        Dim NomePostazione As String
        Dim Errore As Boolean
        Dim MessaggioErrore As String
        Dim Nodo As TreeNode
        Dim SP As New StoredProcedures.SP(ConnectionTimeOut_internal)
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDB = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDb = NodoPadre.Tag.VersioneDataBase

        'Elimino eventuali nodi di accesso negato
        For i = NodoPadre.Nodes.Count - 1 To 0 Step -1
            ' Walks backwards so that removing a child does not shift the indexes still to be
            ' visited; this clears access-denied leaves left by an earlier failed call.
            If NodoPadre.Nodes(i).Tag.TipoNodo = TipoNodoAlberoStruttura.nodoForzatoLeaf Then
                NodoPadre.Nodes(i).Remove()
            End If
        Next

        ' Opening is kept apart from the query so a connection failure can be reported without
        ' adding anything to the tree.
        Dim mdCn As New SqlConnection(SP.StringaConnessione(NomeServer, NomeDB))

        Try

            mdCn.Open()

        Catch ex As Exception

            ' True here skips the whole query block and leads to the message box at the end.
            Errore = True
            MessaggioErrore = ex.Message

        End Try

        If Not Errore Then
            Try
            ' Cerca le postazioni
            'Costruzione della select SQL

            Sql = "Select " _
                  & "SIDPostazione, " _
                  & "DescrizionePostazione"

            Sql = Sql & " from Postazioni"

            ' Every filter is a parameter, and the ordering by description decides which
            ' workstation comes first in the result.
            Sql = Sql & " where " _
                & "SIDOrganizzazione = @SIDOrganizzazione"
            Sql = Sql & "   and " _
                & "SIDArea = @SIDArea"
            Sql = Sql & "   and " _
                & "SIDSito = @SIDSito"
            Sql = Sql & "   and " _
                & "SIDBuilding = @SIDBuilding"
            Sql = Sql & "   and " _
                & "SIDPiano = @SIDPiano"
            Sql = Sql & "   and " _
                & "SIDRoom = @SIDRoom"
            Sql = Sql & " order by DescrizionePostazione"

            'Preparazione dei comandi sql da far eseguire al SGBD
            Dim MyCommand As New SqlCommand(Sql, mdCn)
            ' Each identifier is passed as its ToString text, so AddWithValue infers string
            ' parameters rather than GUID ones.
            MyCommand.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
            MyCommand.Parameters.AddWithValue("@SIDArea", NodoPadre.Tag.SIDArea.ToString)
            MyCommand.Parameters.AddWithValue("@SIDSito", NodoPadre.Tag.SIDSito.ToString)
            MyCommand.Parameters.AddWithValue("@SIDBuilding", NodoPadre.Tag.SIDBuilding.ToString)
            MyCommand.Parameters.AddWithValue("@SIDPiano", NodoPadre.Tag.SIDPiano.ToString)
            MyCommand.Parameters.AddWithValue("@SIDRoom", NodoPadre.Tag.SIDRoom.ToString)

            Try

                MyReader = MyCommand.ExecuteReader()

            Catch ex As Exception
                ' Unlike a connection failure, a failure here is shown in the tree as an
                ' access-denied leaf.
                Errore = True
                MessaggioErrore = ex.Message
            End Try

            If Not Errore Then
                With MyReader
                    ' Aggiunge le postazioni sul TV
                    If .HasRows Then
                        ' Read is called once, so only the first workstation in description order
                        ' is processed even when several rows match; the rest are dropped when the
                        ' reader closes.
                        .Read()
                        ' Column 0 must be a GUID and column 1 a non-null string. Otherwise
                        ' GetGuid or GetString throws outside the inner Try, and the exception
                        ' propagates after the Finally closes the connection.
                        SIDPostazione = .GetGuid(0)

                        NomePostazione = Trim(.GetString(1))
                        Nodo = NodoPadre.[FirstNode]
                        PostazioneTrovata = False

                        If NodoPadre.FirstNode Is Nothing Then
                            'Se il nodo non contiene nessun figlio inserisce
                            'La postazione
                            NodoFiglio = NodoPadre.Nodes.Add(NomePostazione)
                            ' The new machine node holds the full identifier chain from
                            ' organisation down to workstation, alongside the parent's connection
                            ' data.
                            NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.nodoMacchina)
                            NodoFiglio.Tag.NomeServer = NomeServer
                            NodoFiglio.Tag.NomeDataBase = NomeDB
                            NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            NodoFiglio.Tag.VersioneDataBase = VersioneDb


                            NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            NodoFiglio.Tag.SIDArea = NodoPadre.Tag.SIDArea
                            NodoFiglio.Tag.SIDSito = NodoPadre.Tag.SIDSito
                            NodoFiglio.Tag.SIDBuilding = NodoPadre.Tag.SIDBuilding
                            NodoFiglio.Tag.SIDPiano = NodoPadre.Tag.SIDPiano
                            NodoFiglio.Tag.SIDRoom = NodoPadre.Tag.SIDroom
                            NodoFiglio.Tag.SIDPostazione = SIDPostazione

                            'Imposta la prima icona flat.
                            NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE)

                            'Imposta la secondo icona per le tree view.
                            NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE)
                        Else
                            ' The index range only counts iterations; Nodo walks from the first
                            ' child via NextNode. The search does not stop at a match, so the last
                            ' matching child wins. Example: children A and B, where B's
                            ' SIDPostazione equals the returned one, so B is renamed to the
                            ' trimmed description and nothing is added.
                            For i = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                ' Cerca se la macchina e' già stata inserita nel tree-view
                                If Nodo.Tag.SIDPostazione.ToString = SIDPostazione.ToString Then
                                    PostazioneTrovata = True
                                    NodoFiglio = Nodo
                                    NodoFiglio.Text = NomePostazione
                                End If
                                Nodo = Nodo.[NextNode]
                            Next
                            ' Existing children are never removed here, so nodes for workstations
                            ' absent from the result stay in the tree.
                            If PostazioneTrovata = False Then
                                ' Se non la trova la inserisce
                                NodoFiglio = NodoPadre.Nodes.Add(NomePostazione)
                                NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.nodoMacchina)
                                NodoFiglio.Tag.NomeServer = NomeServer
                                NodoFiglio.Tag.NomeDataBase = NomeDB
                                NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoFiglio.Tag.VersioneDataBase = VersioneDb

                                NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NodoFiglio.Tag.SIDArea = NodoPadre.Tag.SIDArea
                                NodoFiglio.Tag.SIDSito = NodoPadre.Tag.SIDSito
                                NodoFiglio.Tag.SIDBuilding = NodoPadre.Tag.SIDBuilding
                                NodoFiglio.Tag.SIDPiano = NodoPadre.Tag.SIDPiano
                                NodoFiglio.Tag.SIDRoom = NodoPadre.Tag.SIDRoom
                                NodoFiglio.Tag.SIDPostazione = SIDPostazione

                                'Imposta la prima icona flat.
                                NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE)

                                'Imposta la secondo icona per le tree view.
                                NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE)
                            End If
                        End If
                    End If
                    ' Reached only when the query ran; the connection itself is closed in the
                    ' Finally.
                    .Close()
                End With
            Else
                ' Tagged nodoForzatoLeaf so the removal loop at the start of the next call
                ' discards it.
                NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                NodoFiglio.ForeColor = System.Drawing.Color.Red

                NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.nodoForzatoLeaf)

                'Imposta la prima icona flat.
                NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)

                'Imposta la secondo icona per le tree view.
                NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
            End If
            Finally
            ' Runs whether the query succeeded, failed or threw while reading, so the opened
            ' connection is closed in each case.
            mdCn.Close()
            End Try
        Else
            ' Reached only when opening the connection failed.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore,
                  vbOKOnly,
                  My.Resources.Attenzione)

        End If

    End Sub
#End Region
#End Region
End Class
