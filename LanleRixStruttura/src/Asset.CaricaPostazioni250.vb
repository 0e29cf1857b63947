' Builds the workstation children of a structure-tree node from the Postazioni table, in the SQL
' Server database named in that node's Tag. CaricaPostazioni250 reads the server, database and six
' SID keys from the parent's Tag. It counts the matching rows to size the progress bar, then reads
' them sorted by description. For each row it reuses the child node with the same SIDPostazione,
' or adds a new one whose Tag copies the parent's keys. Tree painting, the cursor events and the
' connection are opened at the start and released in the Finally block, whatever path the load
' takes.
Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D
Imports LanleRix.Registry
Imports LanleRix.Calendario
Imports LanleRix.ImageControls
Imports LanleRix.ModuliComuni
Imports LanleRix.IconeHardware
Imports LanleRix.StoredProcedures
Imports LanleRix.Forms
Imports LanleRix.Software.ICCID
Imports LanleRix.Struttura.WMIGestioneStruttura


Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region "Dichiarazioni"




#End Region

#Region "Properties"

#End Region

#Region "Routines"


    ''' <summary>
    ''' NodoPadre's Tag must expose NomeServer, NomeDataBase, ConfigurazioneLanleRix,
    ''' VersioneDataBase and the six SID keys, all read through late binding. NodoEspandi, when not
    ''' Nothing, names the workstation to select, expand and load fully.
    ''' </summary>
    Private Sub CaricaPostazioni250(ByRef NodoPadre As TreeNode, ByVal NodoEspandi As TreeNode)

        ' Running row number that drives the progress bar during the second query.
        Dim c As Long
        Dim iC As TreeNode = New TreeNode
        Dim SP As SP = New SP(ConnectionTimeOut_internal)
        Dim StringaMessaggio As String


        Dim NomeServer As String
        Dim NomeDB As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDatabase As Version
        Dim TotaleRecord As Long
        ' True only when a progress bar exists, so every progress-bar access below is guarded by
        ' it.
        Dim FlagCaricamentoPostazioneEffettuato As Boolean
        Dim iCN As TreeNode

        Dim ConnessioneSQLServer As SqlClient.SqlConnection
        Dim ComandoSQL As SqlClient.SqlCommand
        Dim DataReader As SqlClient.SqlDataReader = Nothing
        Dim ErroreAccessoDB As Boolean = False
        ' Set by a failure of either query. Any failure ends the load with a single access-denied
        ' child.
        Dim ErroreConteggio As Boolean = False
        Dim MessaggioErroreAccessoDB As String

        Dim SIDPostazione As Guid
        Dim DescrizionePostazione As String
        Dim NodoTrovatoSiNo As Boolean
        Dim iNodo As Long
        Dim UltimoIndice As Long


        ' Marked open before any database work, so it stays set even when the load fails.
        NodoPadre.Tag.NodoAperto = True


        ' Paired with MostraCursoreDefault in the Finally block.
        RaiseEvent MostraCursoreClessidra()


        ' Suspends redrawing while nodes are removed and added; EndUpdate in Finally always
        ' resumes it.
        Albero.BeginUpdate()
        Try

        NomeServer = NodoPadre.Tag.NomeServer
        NomeDB = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDatabase = NodoPadre.Tag.VersioneDataBase

        ' --- Si cancellano i nodi di accesso negato se esistono
        If Not NodoPadre.FirstNode Is Nothing Then

            ' The next sibling is taken before the current node can be removed, because Remove
            ' would unlink it from the chain.
            iCN = NodoPadre.FirstNode

            ' The last index is captured once, so the loop runs once per child that existed at the
            ' start, even as removals shift indexes.
            UltimoIndice = NodoPadre.LastNode.Index

            For iNodo = NodoPadre.FirstNode.Index To UltimoIndice

                iC = iCN

                If Not iNodo = UltimoIndice Then iCN = iCN.NextNode

                ' Only access-denied and forced-leaf placeholders are cleared. Workstation
                ' children stay so the rows below can be matched to them by SIDPostazione.
                If iC.Tag.TipoNodo = TipoNodoAlberoStruttura.AccessoNegato OrElse iC.Tag.TipoNodo = TipoNodoAlberoStruttura.nodoForzatoLeaf Then iC.Remove()


            Next

        End If

        ' One connection serves both the count query and the list query.
        ConnessioneSQLServer = New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer, NomeDB))

        Try
            ConnessioneSQLServer.Open()
        Catch ex As Exception
            ' A failed Open is recorded rather than thrown, and is reported by the MsgBox at the
            ' end.
            ErroreAccessoDB = True
            MessaggioErroreAccessoDB = ex.Message
        End Try

        If Not ErroreAccessoDB Then

            ' Without a progress bar the count query is skipped entirely, and the listing runs
            ' with no progress updates.
            If Not ProgressBarCaricamentoDati_internal Is Nothing Then

                FlagCaricamentoPostazioneEffettuato = True

                ProgressBarCaricamentoDati_internal.Visible = True


                ' --- Conteggio dei record

                StringaMessaggio = "Select Count(*) as NumeroRecord"

                StringaMessaggio += " from Postazioni"
                StringaMessaggio += " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaMessaggio += "   and SIDArea = @SIDArea"
                StringaMessaggio += "   and SIDSito = @SIDSito"
                StringaMessaggio += "   and SIDBuilding = @SIDBuilding"
                StringaMessaggio += "   and SIDPiano = @SIDPiano"
                StringaMessaggio += "   and SIDRoom = @SIDRoom"

                ComandoSQL = New SqlClient.SqlCommand(StringaMessaggio, ConnessioneSQLServer)

                ' Each GUID key is sent as its string form. The same six filters are repeated in
                ' the list query so that the count and the list cover the same rows.
                ComandoSQL.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                ComandoSQL.Parameters.AddWithValue("@SIDArea", NodoPadre.Tag.SIDArea.ToString)
                ComandoSQL.Parameters.AddWithValue("@SIDSito", NodoPadre.Tag.SIDSito.ToString)
                ComandoSQL.Parameters.AddWithValue("@SIDBuilding", NodoPadre.Tag.SIDBuilding.ToString)
                ComandoSQL.Parameters.AddWithValue("@SIDPiano", NodoPadre.Tag.SIDPiano.ToString)
                ComandoSQL.Parameters.AddWithValue("@SIDRoom", NodoPadre.Tag.SIDRoom.ToString)

                Try
                    DataReader = ComandoSQL.ExecuteReader
                Catch ex As Exception
                    ErroreConteggio = True
                    MessaggioErroreAccessoDB = ex.Message
                End Try

                If Not ErroreConteggio Then

                    With DataReader

                        ' Count(*) returns one row, whose value is read with GetInt32 and used as
                        ' the progress bar Maximum.
                        If .HasRows Then

                            .Read()

                            TotaleRecord = .GetInt32(0)

                            ProgressBarCaricamentoDati_internal.Maximum = TotaleRecord

                        Else

                            ' If no row came back, Maximum is 0, so the clamp below keeps Value
                            ' from ever being set.
                            ProgressBarCaricamentoDati_internal.Maximum = 0

                        End If


                        .Close()

                    End With

                Else

                    ' On a failed count, this red placeholder is the only child added. The listing
                    ' is then skipped, and the next call removes the placeholder again.
                    iC = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO) 'Postazione

                    iC.ForeColor = System.Drawing.Color.Red

                    iC.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)

                    iC.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                    iC.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)


                End If

            Else
                ' With no progress bar, the error flag is forced to False so the listing still
                ' runs.
                FlagCaricamentoPostazioneEffettuato = False
                ErroreConteggio = False
            End If

            If Not ErroreConteggio Then

                If FlagCaricamentoPostazioneEffettuato Then

                    c = 0

                    ' The bar starts at zero before the first row is read.
                    ProgressBarCaricamentoDati_internal.Value = c

                End If

                StringaMessaggio = "Select SIDPostazione, DescrizionePostazione"
                StringaMessaggio += " from Postazioni"

                StringaMessaggio += " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaMessaggio += "   and SIDArea = @SIDArea"
                StringaMessaggio += "   and SIDSito = @SIDSito"
                StringaMessaggio += "   and SIDBuilding = @SIDBuilding"
                StringaMessaggio += "   and SIDPiano = @SIDPiano"
                StringaMessaggio += "   and SIDRoom = @SIDRoom"

                ' Rows come sorted by description, so newly added nodes appear in alphabetical
                ' order after any reused ones.
                StringaMessaggio += " order by DescrizionePostazione"


                ComandoSQL = New SqlClient.SqlCommand(StringaMessaggio, ConnessioneSQLServer)

                ComandoSQL.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                ComandoSQL.Parameters.AddWithValue("@SIDArea", NodoPadre.Tag.SIDArea.ToString)
                ComandoSQL.Parameters.AddWithValue("@SIDSito", NodoPadre.Tag.SIDSito.ToString)
                ComandoSQL.Parameters.AddWithValue("@SIDBuilding", NodoPadre.Tag.SIDBuilding.ToString)
                ComandoSQL.Parameters.AddWithValue("@SIDPiano", NodoPadre.Tag.SIDPiano.ToString)
                ComandoSQL.Parameters.AddWithValue("@SIDRoom", NodoPadre.Tag.SIDRoom.ToString)

                Try
                    DataReader = ComandoSQL.ExecuteReader
                Catch ex As Exception
                    ErroreConteggio = True
                    MessaggioErroreAccessoDB = ex.Message
                End Try

                If Not ErroreConteggio Then

                    With DataReader

                        If .HasRows Then

                            While .Read

                                    If FlagCaricamentoPostazioneEffettuato Then

                                        c += 1

                                        ' Rows added between the two queries could push c past
                                        ' Maximum. For example, with Maximum 3 a fourth row gives
                                        ' c = 4, and Value stays at 3 instead of throwing.
                                        If c <= ProgressBarCaricamentoDati_internal.Maximum Then

                                            ProgressBarCaricamentoDati_internal.Value = c

                                        End If

                                    End If

                                    SIDPostazione = .GetGuid(0)
                                    ' Trim strips any padding from the description before it
                                    ' becomes the node text.
                                    DescrizionePostazione = Trim(.GetString(1))

                                    ' The child chain is walked from the first node for every row,
                                    ' comparing SIDPostazione as strings.
                                    iCN = NodoPadre.FirstNode

                                    NodoTrovatoSiNo = False

                                    If NodoPadre.FirstNode Is Nothing Then

                                        iC = NodoPadre.Nodes.Add(DescrizionePostazione)

                                        iC.Tag = New TipoNodo(TipoNodoAlberoStruttura.Postazione)

                                        iC.Tag.NomeServer = NomeServer
                                        iC.Tag.NomeDataBase = NomeDB
                                        iC.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        iC.Tag.VersioneDataBase = VersioneDatabase
                                        iC.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        iC.Tag.SIDArea = NodoPadre.Tag.SIDArea
                                        iC.Tag.SIDSito = NodoPadre.Tag.SIDSito
                                        iC.Tag.SIDBuilding = NodoPadre.Tag.SIDBuilding
                                        iC.Tag.SIDPiano = NodoPadre.Tag.SIDPiano
                                        iC.Tag.SIDRoom = NodoPadre.Tag.SIDroom
                                        iC.Tag.SIDPostazione = SIDPostazione

                                        iC.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE)
                                        iC.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE)

                                    Else

                                        For iNodo = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index

                                            ' When a child has the same SIDPostazione, that node
                                            ' is reused and only its text is refreshed. If several
                                            ' children match, iC ends on the last one.
                                            If iCN.Tag.SIDPostazione.ToString = SIDPostazione.ToString Then

                                                NodoTrovatoSiNo = True

                                                iC = iCN

                                                iC.Text = DescrizionePostazione

                                            End If

                                            iCN = iCN.NextNode

                                        Next

                                        ' With no matching child, a new workstation node is
                                        ' appended. Its Tag carries the parent's connection data
                                        ' and keys plus its own SIDPostazione.
                                        If Not NodoTrovatoSiNo Then

                                            iC = NodoPadre.Nodes.Add(DescrizionePostazione)

                                            iC.Tag = New TipoNodo(TipoNodoAlberoStruttura.Postazione)

                                            iC.Tag.NomeServer = NomeServer
                                            iC.Tag.NomeDataBase = NomeDB
                                            iC.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                            iC.Tag.VersioneDataBase = VersioneDatabase
                                            iC.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                            iC.Tag.SIDArea = NodoPadre.Tag.SIDArea
                                            iC.Tag.SIDSito = NodoPadre.Tag.SIDSito
                                            iC.Tag.SIDBuilding = NodoPadre.Tag.SIDBuilding
                                            iC.Tag.SIDPiano = NodoPadre.Tag.SIDPiano
                                            iC.Tag.SIDRoom = NodoPadre.Tag.SIDRoom
                                            iC.Tag.SIDPostazione = SIDPostazione

                                            iC.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE)
                                            iC.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE)

                                        End If

                                    End If

                                    ' NodoEspandi selects the single workstation that gets a full
                                    ' load. Every other node goes through
                                    ' CaricaHardwarePrimoValore instead.
                                    If Not NodoEspandi Is Nothing Then

                                        ' NodoEspandi.Tag.SIDPostazione is converted to Guid, so
                                        ' that Tag must hold a value convertible to Guid.
                                        If SIDPostazione = CType(NodoEspandi.Tag.SIDPostazione, Guid) Then

                                            ' Selection goes through the node's own TreeView,
                                            ' which exists because the node was just added to, or
                                            ' found under, NodoPadre.
                                            iC.TreeView.SelectedNode = iC

                                            ' The same NodoEspandi is handed on, and the node is
                                            ' expanded and scrolled into view only after its
                                            ' children are loaded.
                                            CaricaHardware(iC, NodoEspandi)

                                            iC.Expand()
                                            iC.EnsureVisible()

                                        Else
                                            CaricaHardwarePrimoValore(iC)
                                        End If

                                    Else:
                                        CaricaHardwarePrimoValore(iC)
                                    End If


                            End While

                        End If


                        ' The reader must be closed here, because the connection stays open until
                        ' the Finally block.
                        .Close()

                    End With


                Else

                    ' A failed list query leaves this red placeholder after any workstation nodes
                    ' already present.
                    iC = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO) 'Postazione

                    iC.ForeColor = System.Drawing.Color.Red

                    iC.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)

                    iC.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                    iC.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)

                End If

            End If

        Else


            ' Only a failed Open reaches this message. Query failures show a placeholder node
            ' instead.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErroreAccessoDB, MsgBoxStyle.OkOnly, My.Resources.Attenzione)

        End If

        Finally
        ' The connection may be Nothing if an error occurred before it was created.
        If Not ConnessioneSQLServer Is Nothing Then ConnessioneSQLServer.Close()

        ' The flag guarantees the progress bar exists before it is hidden.
        If FlagCaricamentoPostazioneEffettuato Then ProgressBarCaricamentoDati_internal.Visible = False

        Albero.EndUpdate()


        ' Restores the cursor changed by MostraCursoreClessidra, on success or failure.
        RaiseEvent MostraCursoreDefault()
        End Try


    End Sub


#End Region

End Class
