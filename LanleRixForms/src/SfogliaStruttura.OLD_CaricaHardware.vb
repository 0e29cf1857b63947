' Loads the hardware rows of one workstation from SQL Server into the children of a tree node, so
' that the tree shows the hardware under it. Placeholder children of undefined type are removed
' first. An optional count query then sizes the progress bar, and the data query runs on the same
' connection. For each row, Icone_internal supplies the display text and icon code. A child whose
' hardware id matches is updated in place; otherwise a new child is appended, with a Tag that
' copies the parent's identifiers. Query failures add a red access-denied child, while a failed
' connection shows a message box instead.
#Region "Option e Import"
Option Explicit On

Imports System.Data.Sql
Imports System.Data.SqlClient

Imports LanleRix.ModuliComuni

#End Region

Partial Public Class SfogliaStruttura
    Inherits System.Windows.Forms.UserControl
#Region " Variabili rentador "

#End Region

#Region " Metodi "

    ''' <summary>
    ''' NodoPadre.Tag is accessed late-bound and must expose NodoAperto, ConfigurazioneLanleRix and
    ''' the SID fields read below. The node is filled in place and is never reassigned, despite
    ''' ByRef.
    ''' </summary>
    Private Sub OLD_CaricaHardware(ByRef NodoPadre As TreeNode)
        Dim TreeNodeWork As New TreeNode
        Dim TreeNodeScan As TreeNode
        Dim NumeroRecord As Long
        Dim Indice, I, J As Long
        Dim ProgressBarAttiva As Boolean

        ' Abilita lo status di nodo aperto.
        NodoPadre.Tag.NodoAperto = True

        Albero.Cursor = Cursors.WaitCursor
        ' Suspends tree redraw while nodes are removed and added; it is paired with EndUpdate near
        ' the end of the method.
        Albero.BeginUpdate()

        ' Read once from the parent and handed unchanged to every hardware child created below.
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix


        ' Ciclo di cancellazione nodi figlio problematici.
        If Not NodoPadre.FirstNode Is Nothing Then
            ' Placeholder cleanup. The index range only fixes how many iterations run, because
            ' removing a node shifts the indices of the ones after it.
            TreeNodeScan = NodoPadre.FirstNode
            Indice = NodoPadre.LastNode.Index
            For I = NodoPadre.FirstNode.Index To Indice
                TreeNodeWork = TreeNodeScan
                ' The scan pointer moves on before the current node may be removed, because a
                ' detached node no longer leads to its sibling. For children 0, 1 and 2, with 1
                ' undefined, the pointer is already on 2 when 1 is removed. On the last child it
                ' is left alone, since there is no next node.
                If I <> Indice Then TreeNodeScan = TreeNodeScan.NextNode
                ' Undefined-type nodes are the access-denied placeholders this method adds on
                ' failure, so a reload clears earlier failures.
                If TreeNodeWork.Tag.TipoNodo = LanleRix.StoredProcedures.TipoNodoAlberoStruttura.NessunTipoDefinito Then
                    TreeNodeWork.Remove()
                End If
            Next
        End If

        Dim Connessione As New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Dim Comando As SqlClient.SqlCommand
        Dim ReadData As SqlDataReader
        Dim ErroreProgramma As Boolean
        Dim ProblemaRilevato As Boolean
        Dim MessaggioErrore As String
        Dim Stringa As String
        Dim CampoSIDOrganizzazione, CampoSIDPostazione, CampoSIDHardware As Guid
        Dim Descrizione As String

        Dim CampoGuid As Guid

        ' A failed open is recorded rather than thrown, and is reported by the message box at the
        ' end.
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreProgramma = True
            MessaggioErrore = ex.Message
        End Try

        If Not ErroreProgramma Then
            ' Fase 1: carica le informazioni sulle ProgressBar
            If Not ProgressBarCaricamentoDati Is Nothing Then
                ProgressBarAttiva = True
                ProgressBarCaricamentoDati.Visible = True
                ' The count uses the same filter as the data query, so Maximum equals the number
                ' of rows the loop will read.
                Stringa = "Select count(*) as NumeroRecord"
                Stringa = Stringa & " from Hardware"
                Stringa = Stringa & " where SIDOrganizzazione = @SIDOrganizzazione"
                Stringa = Stringa & "   and SIDPostazione = @SIDPostazione"
                Comando = New SqlCommand(Stringa, Connessione)
                ' The GUIDs are passed as strings and compared by SQL Server against the stored
                ' identifiers.
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                Comando.Parameters.AddWithValue("@SIDPostazione", NodoPadre.Tag.SIDPostazione.ToString)
                Try
                    ReadData = Comando.ExecuteReader
                Catch ex As Exception
                    ProblemaRilevato = True
                    MessaggioErrore = ex.Message
                End Try

                If Not ProblemaRilevato Then
                    With ReadData
                        If .HasRows Then
                            .Read()
                            ' count(*) returns an int, hence GetInt32. An aggregate always returns
                            ' one row, so the else branch is a fallback.
                            NumeroRecord = .GetInt32(0)
                            ProgressBarCaricamentoDati.Maximum = NumeroRecord
                        Else
                            ProgressBarCaricamentoDati.Maximum = 0
                        End If
                        .Close()
                    End With
                Else
                    ' A count failure leaves ProblemaRilevato set, which skips the data query.
                    ' This child has undefined type, so the cleanup loop removes it on the next
                    ' load.
                    TreeNodeWork = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    TreeNodeWork.ForeColor = Color.Red
                    TreeNodeWork.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.NessunTipoDefinito)
                    TreeNodeWork.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                    TreeNodeWork.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                End If
            Else
                ProgressBarAttiva = False
                ' Without a progress bar, nothing has failed yet and the data query proceeds.
                ProblemaRilevato = False
            End If

            If Not ProblemaRilevato Then
                If ProgressBarAttiva Then
                    ' Settaggio ProgressBar a 0 come minimo.
                    I = 0
                    ProgressBarCaricamentoDati.Value = I
                End If

                Stringa = "Select SIDOrganizzazione, SIDPostazione, SIDHardware, SIDTipoHardware"
                Stringa = Stringa & " from Hardware"
                Stringa = Stringa & " where SIDOrganizzazione = @SIDOrganizzazione"
                Stringa = Stringa & "   and SIDPostazione = @SIDPostazione"
                ' The sort order decides the order in which new children are appended; existing
                ' children keep their positions.
                Stringa = Stringa & " order by DescrizioneHardware, NomeNetBiOS"

                Comando = New SqlCommand(Stringa, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                Comando.Parameters.AddWithValue("@SIDPostazione", NodoPadre.Tag.SIDPostazione.ToString)
                Try
                    ReadData = Comando.ExecuteReader
                Catch ex As Exception
                    ProblemaRilevato = True
                    MessaggioErrore = ex.Message
                End Try

                If Not ProblemaRilevato Then
                    With ReadData
                        If .HasRows Then
                            While .Read
                                If ProgressBarAttiva Then
                                    I = I + 1
                                    ' Guards against more rows arriving than were counted, since a
                                    ' Value above Maximum raises ArgumentOutOfRangeException.
                                    If I <= ProgressBarCaricamentoDati.Maximum Then ProgressBarCaricamentoDati.Value = I
                                End If

                                CampoSIDOrganizzazione = .GetGuid(0)
                                CampoSIDPostazione = .GetGuid(1)
                                CampoSIDHardware = .GetGuid(2)
                                ' Column 3 is SIDTipoHardware, used only to choose the icon.
                                CampoGuid = .GetGuid(3)

                                Icone_internal.GeneraStringaEstesaDescrizioneOggettoHardware(NomeServer_internal, NomeDataBase_internal, CampoSIDOrganizzazione, CampoSIDHardware)
                                ' The description is returned through a property of
                                ' Icone_internal, so it must be read right after the call that
                                ' fills it.
                                Descrizione = Icone_internal.StringaHardwareCorrente

                                ' Ciclo di aggiornamento nodi.
                                TreeNodeScan = NodoPadre.FirstNode
                                ' ProblemaRilevato is reused per row as a "matching child found"
                                ' flag, and is reset before each search.
                                ProblemaRilevato = False

                                ' With no children yet, the scan loop cannot start, so the first
                                ' node is created directly.
                                If NodoPadre.FirstNode Is Nothing Then
                                    ' Non ci sono nodi figlio. Creo il primo qua brutalmente
                                    TreeNodeWork = NodoPadre.Nodes.Add(Descrizione)
                                    TreeNodeWork.Tag = New LanleRix.Forms.TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.Hardware)
                                    TreeNodeWork.Tag.NomeServer = NomeServer_internal
                                    TreeNodeWork.Tag.NomeDataBase = NomeDataBase_internal
                                    TreeNodeWork.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    TreeNodeWork.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    TreeNodeWork.Tag.SIDArea = NodoPadre.Tag.SIDArea
                                    TreeNodeWork.Tag.SIDSito = NodoPadre.Tag.SIDSito
                                    TreeNodeWork.Tag.SIDBuilding = NodoPadre.Tag.SIDBuilding
                                    TreeNodeWork.Tag.SIDPiano = NodoPadre.Tag.SIDPiano
                                    TreeNodeWork.Tag.SIDRoom = NodoPadre.Tag.SIDRoom
                                    TreeNodeWork.Tag.SIDPostazione = NodoPadre.Tag.SIDPostazione
                                    TreeNodeWork.Tag.SIDHardware = CampoSIDHardware
                                    ' The returned icon code is used directly as the ImageIndex
                                    ' for both normal and selected states.
                                    TreeNodeWork.Tag.TipoIcona = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal, NomeDataBase_internal, CampoSIDOrganizzazione, CampoGuid)
                                    TreeNodeWork.ImageIndex = TreeNodeWork.Tag.TipoIcona
                                    TreeNodeWork.SelectedImageIndex = TreeNodeWork.Tag.TipoIcona
                                Else
                                    ' Sfoglio tutti i nodi per capire se am esiste uno identico.
                                    For J = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        ' GUIDs are compared through their string forms. The loop
                                        ' does not stop at a match, so every child with this
                                        ' hardware id gets its text and icon refreshed. Children
                                        ' whose hardware is no longer returned are left in place.
                                        If TreeNodeScan.Tag.SIDHardware.ToString = CampoSIDHardware.ToString Then
                                            ProblemaRilevato = True
                                            TreeNodeWork = TreeNodeScan
                                            TreeNodeWork.Text = Descrizione
                                            TreeNodeWork.Tag.TipoIcona = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal, NomeDataBase_internal, CampoSIDOrganizzazione, CampoGuid)
                                            TreeNodeWork.ImageIndex = TreeNodeWork.Tag.TipoIcona
                                            TreeNodeWork.SelectedImageIndex = TreeNodeWork.Tag.TipoIcona
                                        End If
                                        ' The walk goes by sibling links. The bounds are fixed
                                        ' when the For starts, so children appended for earlier
                                        ' rows are also scanned.
                                        TreeNodeScan = TreeNodeScan.NextNode
                                    Next

                                    ' Esce dal ciclo di ricerca nodo senza veder trovato un nodo uguale, lo aggiungo.
                                    If Not ProblemaRilevato Then
                                        TreeNodeWork = NodoPadre.Nodes.Add(Descrizione)
                                        TreeNodeWork.Tag = New LanleRix.Forms.TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.Hardware)
                                        TreeNodeWork.Tag.NomeServer = NomeServer_internal
                                        TreeNodeWork.Tag.NomeDataBase = NomeDataBase_internal
                                        TreeNodeWork.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        TreeNodeWork.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        TreeNodeWork.Tag.SIDArea = NodoPadre.Tag.SIDArea
                                        TreeNodeWork.Tag.SIDSito = NodoPadre.Tag.SIDSito
                                        TreeNodeWork.Tag.SIDBuilding = NodoPadre.Tag.SIDBuilding
                                        TreeNodeWork.Tag.SIDPiano = NodoPadre.Tag.SIDPiano
                                        TreeNodeWork.Tag.SIDRoom = NodoPadre.Tag.SIDRoom
                                        TreeNodeWork.Tag.SIDPostazione = NodoPadre.Tag.SIDPostazione
                                        TreeNodeWork.Tag.SIDHardware = CampoSIDHardware
                                        TreeNodeWork.Tag.TipoIcona = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal, NomeDataBase_internal, CampoSIDOrganizzazione, CampoGuid)
                                        TreeNodeWork.ImageIndex = TreeNodeWork.Tag.TipoIcona
                                        TreeNodeWork.SelectedImageIndex = TreeNodeWork.Tag.TipoIcona
                                    End If
                                End If
                            End While
                        End If
                        ' The reader is closed before the connection it holds.
                        .Close()
                    End With
                Else
                    ' The data query failed, so the same access-denied placeholder as for the
                    ' count failure is added.
                    TreeNodeWork = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    TreeNodeWork.ForeColor = Color.Red
                    TreeNodeWork.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.NessunTipoDefinito)
                    TreeNodeWork.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                    TreeNodeWork.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                End If
            End If

            ' Reached only after a successful open.
            Connessione.Close()
        Else
            ' Only a failure to open the connection reaches this branch; query failures were shown
            ' as tree nodes instead.
            MsgBox(My.Resources.Errore_di_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

        ' The bar is hidden only if this method made it visible.
        If ProgressBarAttiva Then ProgressBarCaricamentoDati.Visible = False

        ' Redraws the tree once with all removals, updates and additions applied.
        Albero.EndUpdate()

        Albero.Cursor = Cursors.Default
    End Sub

#End Region
End Class
