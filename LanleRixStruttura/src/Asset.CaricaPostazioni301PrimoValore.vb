' Extends the Asset user control with a routine that fills a room node of the structure tree with
' one workstation read from the database. The parent node's Tag supplies the server, database,
' configuration, version and the organization, area, site, building, floor and room identifiers,
' and these are copied onto the child node's Tag. The routine first clears earlier access-denied
' placeholders and opens a connection. It then picks a query, adding a year filter for the exit
' room, and either adds or renames one workstation node. If the query fails it adds a red
' access-denied node, while a failed connection is reported in a message box.
Imports LanleRix.Forms
Imports LanleRix.StoredProcedures

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl


#Region "Dichiarazioni private"

#End Region

#Region "Dichiarazioni pubbliche"

#Region "Delegates ereditati da altre DLL"

#End Region

#Region "Eventi ereditati da altre DLL"

#End Region

#End Region

    ''' <summary>
    ''' Only the first row of the ordered result is read, so each call adds or updates at most one
    ''' workstation node. NodoPadre is passed ByRef but never reassigned; only its child nodes
    ''' change. Tag is late bound, so a parent Tag lacking any member read here fails at run time,
    ''' not at compile time.
    ''' </summary>
    Private Sub CaricaPostazioni301PrimoValore(ByRef NodoPadre As TreeNode)


        Dim nodoFiglio As New TreeNode
        Dim nomeserver As String
        Dim nomedatabase As String
        Dim configurazione As ConfigurazioneLanleRix
        Dim versione As System.Version
        Dim numerofigli As Integer
        Dim alreadyexist As Boolean
        Dim firstnode As TreeNode
        Dim connessioneSQL As SqlClient.SqlConnection
        Dim comandoSQL As SqlClient.SqlCommand
        Dim RS As SqlClient.SqlDataReader = Nothing
        Dim GestioneErrore As Boolean
        Dim MessaggioErrore As String
        Dim querystring As String
        Dim FiltroAnno As Boolean
        Dim SIDPostazione As Guid
        Dim TipoPostazione As TipoPostazioneLegacy
        Dim NomePostazione As String
        Dim UsernameDominio As String

        ' SP is used only to build the connection string, with the control's own connection
        ' timeout.
        Dim SP As New LanleRix.StoredProcedures.SP(Me.ConnectionTimeOut_internal)

        ' These context values are copied onto every child node created below.
        nomeserver = NodoPadre.Tag.NomeServer
        nomedatabase = NodoPadre.Tag.NomeDataBase
        configurazione = NodoPadre.Tag.ConfigurazioneLanleRix
        versione = NodoPadre.Tag.VersioneDataBase

        'Elimino eventuali nodi di accesso negato
        For numerofigli = NodoPadre.Nodes.Count - 1 To 0 Step -1
            ' The loop runs backwards so that Remove does not shift the indexes of nodes still to
            ' be visited. Clearing placeholders first means a failed query below leaves at most
            ' one fresh access-denied node instead of accumulating them.
            If NodoPadre.Nodes(numerofigli).Tag.TipoNodo = TipoNodoAlberoStruttura.CondivisioneVietata Then
                NodoPadre.Nodes(numerofigli).Remove()
            End If
        Next

        'provo a connettermi al database
        connessioneSQL = New SqlClient.SqlConnection(SP.StringaConnessione(nomeserver, nomedatabase))

        ' A failed open is recorded instead of thrown; GestioneErrore then skips the whole query
        ' block and only the message box runs.
        Try
            connessioneSQL.Open()
        Catch ex As Exception
            GestioneErrore = True
            MessaggioErrore = ex.Message
        End Try

        If Not GestioneErrore Then
            Try

            ' For the exit room the query keeps only workstations whose year of last move, as
            ' returned by FNWorkstationLastMove, equals the node's AnnoScaricamento; FiltroAnno
            ' remembers that this extra parameter must be bound.
            If CType(NodoPadre.Tag.SIDRoom, Guid) = GUID_ROOM_USCITA Then

                querystring = "Select SIDPostazione, Contenitore, DescrizionePostazione, suser_sname(SIDUtenteDominioAssociato)"
                querystring = querystring & " from Postazioni"
                querystring = querystring & " where SIDOrganizzazione = @SIDOrganizzazione"
                querystring = querystring & "   and SIDArea = @SIDArea"
                querystring = querystring & "   and SIDSito = @SIDSito"
                querystring = querystring & "   and SIDBuilding = @SIDBuilding"
                querystring = querystring & "   and SIDPiano = @SIDPiano"
                querystring = querystring & "   and SIDRoom = @SIDRoom"
                ' Both queries exclude the two reserved workstation identifiers, which are
                ' embedded in the text as strings rather than passed as parameters.
                querystring = querystring & "   and SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                querystring = querystring & "   and SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                querystring = querystring & "   and year(dbo.FNWorkstationLastMove(SIDOrganizzazione, SIDPostazione)) = @AnnoScaricamento"
                querystring = querystring & " order by DescrizionePostazione"
                FiltroAnno = True

            Else

                ' Same query without the year condition, so every workstation of the room is a
                ' candidate.
                querystring = "Select SIDPostazione, Contenitore, DescrizionePostazione, suser_sname(SIDUtenteDominioAssociato)"
                querystring = querystring & " from Postazioni"
                querystring = querystring & " where SIDOrganizzazione = @SIDOrganizzazione"
                querystring = querystring & "   and SIDArea = @SIDArea"
                querystring = querystring & "   and SIDSito = @SIDSito"
                querystring = querystring & "   and SIDBuilding = @SIDBuilding"
                querystring = querystring & "   and SIDPiano = @SIDPiano"
                querystring = querystring & "   and SIDRoom = @SIDRoom"
                querystring = querystring & "   and SIDPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
                querystring = querystring & "   and SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                querystring = querystring & " order by DescrizionePostazione"

            End If

            comandoSQL = New SqlClient.SqlCommand(querystring, connessioneSQL)
            comandoSQL.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione)
            comandoSQL.Parameters.AddWithValue("@SIDArea", NodoPadre.Tag.SIDArea)
            comandoSQL.Parameters.AddWithValue("@SIDSito", NodoPadre.Tag.SIDSito)
            comandoSQL.Parameters.AddWithValue("@SIDBuilding", NodoPadre.Tag.SIDBuilding)
            comandoSQL.Parameters.AddWithValue("@SIDPiano", NodoPadre.Tag.SIDPiano)
            comandoSQL.Parameters.AddWithValue("@SIDRoom", NodoPadre.Tag.SIDRoom)
            ' Binding @AnnoScaricamento only here keeps the parameter list matched to the query
            ' text that was chosen.
            If FiltroAnno Then
                comandoSQL.Parameters.AddWithValue("@AnnoScaricamento", NodoPadre.Tag.AnnoScaricamento)
            End If

            ' A query failure is not shown to the user; it leads to the access-denied node in the
            ' Else branch below.
            Try
                RS = comandoSQL.ExecuteReader
            Catch ex As Exception
                GestioneErrore = True
                MessaggioErrore = ex.Message
            End Try

            If Not GestioneErrore Then

                With RS

                    If .HasRows Then

                        ' Only the first row is consumed, which is the first workstation in
                        ' DescrizionePostazione order; an empty result adds nothing.
                        .Read()

                        SIDPostazione = .GetGuid(0)

                        ' The Contenitore column is read as a Boolean: False gives a plain
                        ' workstation and True a container, which later selects the icon.
                        If .GetBoolean(1) = False Then
                            TipoPostazione = TipoPostazioneLegacy.POSTAZIONE
                        Else
                            TipoPostazione = TipoPostazioneLegacy.POSTAZIONE_CONTENITORE
                        End If

                        NomePostazione = .GetString(2).Trim

                        ' suser_sname can yield NULL, and GetString throws on a NULL column, so
                        ' the Catch maps that case to an empty name.
                        Try
                            UsernameDominio = .GetString(3).Trim
                        Catch ex As Exception
                            UsernameDominio = ""
                        End Try

                        If UsernameDominio <> "" Then
                            NomePostazione = NomePostazione & " (" & UsernameDominio & ")"
                        End If

                        firstnode = NodoPadre.FirstNode
                        alreadyexist = False

                        ' With no children the node is added at once; otherwise the existing
                        ' siblings are first checked for the same identifier.
                        If NodoPadre.FirstNode Is Nothing Then

                            nodoFiglio = NodoPadre.Nodes.Add(NomePostazione)

                            nodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Postazione)

                            Select Case TipoPostazione
                                Case TipoPostazioneLegacy.POSTAZIONE
                                    nodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE)
                                    nodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE)
                                Case TipoPostazioneLegacy.POSTAZIONE_CONTENITORE
                                    nodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_CONTENITORE)
                                    nodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_CONTENITORE)
                            End Select

                            ' The child carries the parent's full location context plus its own
                            ' SIDPostazione.
                            nodoFiglio.Tag.NomeServer = nomeserver
                            nodoFiglio.Tag.NomeDataBase = nomedatabase
                            nodoFiglio.Tag.ConfigurazioneLanleRix = configurazione
                            nodoFiglio.Tag.VersioneDataBase = versione
                            nodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            nodoFiglio.Tag.SIDArea = NodoPadre.Tag.SIDArea
                            nodoFiglio.Tag.SIDSito = NodoPadre.Tag.SIDSito
                            nodoFiglio.Tag.SIDBuilding = NodoPadre.Tag.SIDBuilding
                            nodoFiglio.Tag.SIDPiano = NodoPadre.Tag.SIDPiano
                            nodoFiglio.Tag.SIDRoom = NodoPadre.Tag.SIDroom
                            nodoFiglio.Tag.SIDPostazione = SIDPostazione

                        Else

                            ' The counter only bounds the number of steps; the actual walk goes
                            ' through siblings via NextNode. Identifiers are compared by their
                            ' string form. A match only renames the node, keeping its icon and
                            ' Tag, and the scan continues to the last sibling.
                            For numerofigli = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                If firstnode.Tag.SIDPostazione.ToString = SIDPostazione.ToString Then
                                    alreadyexist = True
                                    nodoFiglio = firstnode
                                    nodoFiglio.Text = NomePostazione
                                End If
                                firstnode = firstnode.NextNode
                            Next

                            ' With no match, a new node is built exactly as in the empty-parent
                            ' case.
                            If Not alreadyexist Then

                                nodoFiglio = NodoPadre.Nodes.Add(NomePostazione)

                                nodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Postazione)

                                Select Case TipoPostazione
                                    Case TipoPostazioneLegacy.POSTAZIONE
                                        nodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE)
                                        nodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE)
                                    Case TipoPostazioneLegacy.POSTAZIONE_CONTENITORE
                                        nodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_CONTENITORE)
                                        nodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_CONTENITORE)
                                End Select

                                nodoFiglio.Tag.NomeServer = nomeserver
                                nodoFiglio.Tag.NomeDataBase = nomedatabase
                                nodoFiglio.Tag.ConfigurazioneLanleRix = configurazione
                                nodoFiglio.Tag.VersioneDataBase = versione
                                nodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                nodoFiglio.Tag.SIDArea = NodoPadre.Tag.SIDArea
                                nodoFiglio.Tag.SIDSito = NodoPadre.Tag.SIDSito
                                nodoFiglio.Tag.SIDBuilding = NodoPadre.Tag.SIDBuilding
                                nodoFiglio.Tag.SIDPiano = NodoPadre.Tag.SIDPiano
                                nodoFiglio.Tag.SIDRoom = NodoPadre.Tag.SIDRoom
                                nodoFiglio.Tag.SIDPostazione = SIDPostazione

                            End If


                        End If

                    End If


                    ' The reader is closed only on this success path; the connection itself is
                    ' closed in the Finally block.
                    .Close()

                End With

            Else

                ' The placeholder gets red text, the CondivisioneVietata type and the forbidden
                ' icon. Its Tag holds no location context, and the cleanup loop at the start of
                ' the next call removes it.
                nodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)

                nodoFiglio.ForeColor = Drawing.Color.Red
                nodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.CondivisioneVietata)
                nodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                nodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)

            End If

            Finally
            ' Runs whether the query succeeded, failed, or an exception escaped from the
            ' node-building code.
            connessioneSQL.Close()
            End Try

        Else
            ' Only a failed open reaches here; the localized prefix is followed by the exception
            ' text and no node is added.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, , My.Resources.Attenzione)
        End If

    End Sub

End Class
