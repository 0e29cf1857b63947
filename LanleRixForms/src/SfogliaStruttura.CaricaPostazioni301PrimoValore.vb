' Looks up one workstation for a room node in a tree and keeps that node's children in step with
' the database. It builds a connection string with LogiXSP_internal from the control's
' NomeServer_internal and NomeDataBase_internal, then queries Postazioni using the six SID values
' held in the parent node's Tag. A returned row either renames a matching child or becomes a new
' child, and Icone_internal supplies its icon. If the query fails, a red access-denied child is
' added instead. If the connection cannot be opened, no node is touched and a message box is
' shown.
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports LanleRix.StoredProcedures.SP
Imports System.Data.SqlClient
Imports LanleRix.Registry
Imports DormeNix.Metadata
Imports System.Xml.Linq
Imports System.Drawing.Drawing2D

Partial Public Class SfogliaStruttura
    Inherits UserControl

#Region "Variabili private di gestione"
#End Region

#Region "Metodi Privati"

#Region "Caricamento Livelli"
    ''' <summary>
    ''' Reads only the first workstation of the room in NodoPadre and either adds it under NodoPadre
    ''' or renames the existing node with the same SIDPostazione. NodoPadre.Tag is late bound, so it
    ''' must carry ConfigurazioneLanleRix and every SID field read below.
    ''' </summary>
    Private Sub CaricaPostazioni301PrimoValore(ByRef NodoPadre As TreeNode)
        Dim Nodo As New TreeNode

        Dim ConfLanleRix As ConfigurazioneLanleRix
        Dim i As Integer
        ' Set when a child already has the SIDPostazione just read; it decides between renaming
        ' that child and adding a new one.
        Dim valorePrimoLivelloUguale As Boolean

        Dim NodoAttuale As TreeNode

        Dim ConnessioneDB As SqlConnection
        Dim ComandoSql As SqlCommand
        Dim ReaderSql As SqlDataReader

        ' OrgErrore marks a failed connection and leads to the message box, while ContErrore marks
        ' a failed query and leads to the access-denied node.
        Dim OrgErrore As Boolean
        Dim StrErrore As String

        Dim StrComandoSql As String

        Dim SIDPostazione As Guid
        Dim TipoSottoSito As TipoPostazioneLegacy

        Dim CodSottoSito As String

        Dim ContErrore As Boolean


        CodSottoSito = ""

        ' Kept so that every child created below carries the same configuration object as its
        ' parent.
        ConfLanleRix = CType(NodoPadre.Tag.ConfigurazioneLanleRix, ConfigurazioneLanleRix)

        ConnessioneDB = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            ' The exception is caught so nothing escapes, and its message is kept in StrErrore for
            ' the message box at the end.
            ConnessioneDB.Open()
        Catch ex As Exception
            OrgErrore = True
            StrErrore = ex.Message
        End Try

        If Not OrgErrore Then

            'Copio i valori figli in base al padre
            '--------------------------------------------------
            StrComandoSql = "Select SIDPostazione, Contenitore, DescrizionePostazione"

            StrComandoSql = StrComandoSql & " from Postazioni"

            ' All six SIDs must match the parent's path, so only workstations of that single room
            ' are returned.
            StrComandoSql = StrComandoSql & " where SIDOrganizzazione = @SIDOrganizzazione"
            StrComandoSql = StrComandoSql & "   and SIDArea = @SIDArea"
            StrComandoSql = StrComandoSql & "   and SIDSito = @SIDSito"
            StrComandoSql = StrComandoSql & "   and SIDBuilding = @SIDBuilding"
            StrComandoSql = StrComandoSql & "   and SIDPiano = @SIDPiano"
            StrComandoSql = StrComandoSql & "   and SIDRoom = @SIDRoom"


            ' Because of this order, the row read is the one whose description sorts first; for
            ' example, a room holding "PC-B" and "PC-A" yields "PC-A".
            StrComandoSql = StrComandoSql & " order by DescrizionePostazione"

            ' The Finally closes the connection whether the query succeeds, fails, or an exception
            ' is raised while the tree is updated.
            Try
            ComandoSql = New SqlCommand(StrComandoSql, ConnessioneDB)
            ' Each value is converted with ToString, so AddWithValue sends it as a string
            ' parameter.
            ComandoSql.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
            ComandoSql.Parameters.AddWithValue("@SIDArea", NodoPadre.Tag.SIDArea.ToString)
            ComandoSql.Parameters.AddWithValue("@SIDSito", NodoPadre.Tag.SIDSito.ToString)
            ComandoSql.Parameters.AddWithValue("@SIDBuilding", NodoPadre.Tag.SIDBuilding.ToString)
            ComandoSql.Parameters.AddWithValue("@SIDPiano", NodoPadre.Tag.SIDPiano.ToString)
            ComandoSql.Parameters.AddWithValue("@SIDRoom", NodoPadre.Tag.SIDRoom.ToString)

            Try
                ' A failure here is not reported as a connection error; it sets ContErrore and is
                ' shown as denied access.
                ReaderSql = ComandoSql.ExecuteReader()
            Catch ex As Exception
                ContErrore = True
                StrErrore = ex.Message
            End Try
            If Not ContErrore Then
                With ReaderSql
                    ' When the room has no workstations, nothing is added and the existing
                    ' children are left as they are.
                    If .HasRows Then
                        ' Only one Read is made, so any further rows are not consumed.
                        .Read()
                        'Creo e valorizzo il nodo del genitore
                        '--------------------------------------------------------------------------
                        SIDPostazione = .GetGuid(0)

                        ' Contenitore is read as a bit: False gives a plain workstation and True a
                        ' container, and this choice picks the icon below.
                        If Not .GetBoolean(1) Then
                            TipoSottoSito = TipoPostazioneLegacy.POSTAZIONE
                        Else
                            TipoSottoSito = TipoPostazioneLegacy.POSTAZIONE_CONTENITORE
                        End If

                        ' The trimmed description becomes the node text.
                        CodSottoSito = .GetString(2).Trim
                        '--------------------------------------------------------------------------

                        'Nodi già aperti
                        '-------------------------------------------------------------------
                        NodoAttuale = NodoPadre.FirstNode
                        valorePrimoLivelloUguale = False
                        ' With no children there is nothing to match, so the node is added
                        ' straight away without scanning.
                        If NodoPadre.FirstNode Is Nothing Then
                            Nodo = NodoPadre.Nodes.Add(CodSottoSito)
                            Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.POSTAZIONE)
                            Nodo.Tag.ConfigurazioneLanleRix = ConfLanleRix
                            ' The parent's full SID path is copied, and SIDPostazione is set
                            ' below, so later calls can match this child by its identifier.
                            Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            Nodo.Tag.SIDArea = NodoPadre.Tag.SIDArea
                            Nodo.Tag.SIDSito = NodoPadre.Tag.SIDSito
                            Nodo.Tag.SIDBuilding = NodoPadre.Tag.SIDBuilding
                            Nodo.Tag.SIDPiano = NodoPadre.Tag.SIDPiano
                            Nodo.Tag.SIDRoom = NodoPadre.Tag.SIDroom

                            Nodo.Tag.SIDPostazione = SIDPostazione

                            'Icona della postazione
                            '-----------------------------
                            If TipoSottoSito = TipoPostazioneLegacy.POSTAZIONE Then
                                ' Both indexes use the same key so the icon does not change when
                                ' the node is selected; IndexOfKey gives -1 when the key is
                                ' missing.
                                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE)
                                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE)
                            Else
                                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_CONTENITORE)
                                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_CONTENITORE)
                            End If
                            '------------------------------
                        Else
                            ' The counter only bounds the walk, and NodoAttuale follows NextNode
                            ' in step with it. Every child's Tag must expose SIDPostazione
                            ' castable to Guid. The scan does not stop at a match; for example,
                            ' with children A and B and row B, B is renamed and nothing is added.
                            For i = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                If CType(NodoAttuale.Tag.SIDPostazione, Guid) = SIDPostazione Then
                                    valorePrimoLivelloUguale = True
                                    Nodo = NodoAttuale
                                    ' Only the text changes, so the child's existing Tag and
                                    ' subnodes are kept.
                                    Nodo.Text = CodSottoSito
                                End If
                                NodoAttuale = NodoAttuale.NextNode
                            Next
                            If Not valorePrimoLivelloUguale Then
                                ' With no match, the new node is appended after the existing
                                ' children.
                                Nodo = NodoPadre.Nodes.Add(CodSottoSito)
                                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.POSTAZIONE)
                                Nodo.Tag.ConfigurazioneLanleRix = ConfLanleRix
                                Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                Nodo.Tag.SIDArea = NodoPadre.Tag.SIDArea
                                Nodo.Tag.SIDSito = NodoPadre.Tag.SIDSito
                                Nodo.Tag.SIDBuilding = NodoPadre.Tag.SIDBuilding
                                Nodo.Tag.SIDPiano = NodoPadre.Tag.SIDPiano
                                Nodo.Tag.SIDRoom = NodoPadre.Tag.SIDRoom

                                Nodo.Tag.SIDPostazione = SIDPostazione

                                'Icona della postazione
                                '-----------------------------
                                If TipoSottoSito = TipoPostazioneLegacy.POSTAZIONE Then
                                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE)
                                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE)
                                Else
                                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_CONTENITORE)
                                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_CONTENITORE)
                                End If
                                '------------------------------
                            End If
                        End If
                        '--------------------------------------------------
                    End If
                End With
            Else
                ' This node's Tag carries only its kind and no SID fields.
                Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                Nodo.ForeColor = Color.Red
                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.ACCESSO_NEGATO)
                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
            End If

            Finally
                ' The connection is closed here once the work inside the Try has ended.
                ConnessioneDB.Close()
            End Try

        Else
            ' The message is built from resource strings plus the exception text saved when
            ' opening failed.
            MsgBox(My.Resources.Errore_durante_la_connessione_al_database & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & StrErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

    End Sub
#End Region

#End Region

End Class
