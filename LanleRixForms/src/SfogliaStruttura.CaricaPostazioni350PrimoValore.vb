' Adds the first workstation of a room, as a child node, to the structure tree control. The room
' node's Tag supplies the SIDs that scope a query on Postazioni. Only the first row, in
' description order, is used. If a child with the same SIDPostazione already exists, only its text
' is refreshed; otherwise a new Postazione node is added with the room's SIDs copied into its Tag
' and an icon chosen from the workstation type. If the query fails, a red access-denied node is
' added instead, and if the connection fails, only a message box is shown.
Imports System.Drawing
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports LanleRix.Registry
Imports LanleRix.Forms.SfogliaStruttura
Imports LanleRix.StoredProcedures
Imports System.Runtime.InteropServices.Marshal
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports DormeNix.RemoteMethods
Imports DormeNix.Metadata
Imports System.Security.Cryptography

Partial Public Class SfogliaStruttura
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' NodoPadre must be a room node whose Tag carries all six SIDs. The result is one child node
    ''' added or renamed, or nothing when the room has no workstations.
    ''' </summary>
    Private Sub CaricaPostazioni350PrimoValore(ByRef NodoPadre As System.Windows.Forms.TreeNode)

        ' The new instance is never used as is: every path that touches Nodo_Work first reassigns
        ' it to a node already in the tree.
        Dim Nodo_Work As New TreeNode
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        ' PianoAttuale only counts how many times the loop runs; the loop walks the children
        ' through NodoAttuale.
        Dim PianoAttuale As Integer
        Dim Trovato As Boolean

        Dim NodoAttuale As TreeNode

        Dim DescrizionePostazione As String = ""

        Dim IstruzioneSql As String
        Dim ComandoSql As SqlCommand
        Dim MyDataReader As SqlDataReader
        Dim ConnessioneSql As SqlConnection

        Dim StarErrore As Boolean
        Dim MyErrore As String

        Dim SIDPostazione, SIDTipoPostazione As Guid

        ' Tag is read late-bound, so the room node's Tag must expose ConfigurazioneLanleRix and the
        ' six SID members used below.
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix

        'apertura istanza server database
        ConnessioneSql = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        ' StarErrore is reused for both the open and the ExecuteReader attempts, so it is reset
        ' before each one.
        StarErrore = False
        Try
            ConnessioneSql.Open()
        Catch ex As Exception
            StarErrore = True
            MyErrore = ex.Message
        End Try

        If StarErrore = False Then
            ' The Finally closes the connection on every path once it has opened, including when a
            ' late-bound Tag member is missing and throws.
            Try

            ' ricerco prima interno
            IstruzioneSql = "Select SIDPostazione, SIDTipoPostazione, DescrizionePostazione"
            IstruzioneSql = IstruzioneSql + " from Postazioni"
            IstruzioneSql = IstruzioneSql + " where SIDOrganizzazione = @SIDOrganizzazione"
            IstruzioneSql = IstruzioneSql + "   and SIDArea = @SIDArea"
            IstruzioneSql = IstruzioneSql + "   and SIDSito = @SIDSito"
            IstruzioneSql = IstruzioneSql + "   and SIDBuilding = @SIDBuilding"
            IstruzioneSql = IstruzioneSql + "   and SIDPiano = @SIDPiano"
            IstruzioneSql = IstruzioneSql + "   and SIDRoom = @SIDRoom"
            ' Sorting by description makes the single row read below the alphabetically first
            ' workstation of the room.
            IstruzioneSql = IstruzioneSql + " order by DescrizionePostazione"

            ComandoSql = New SqlCommand(IstruzioneSql, ConnessioneSql)
            ' The SIDs are sent as the text form of the GUIDs, so the server compares each
            ' parameter with the column after converting it.
            ComandoSql.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
            ComandoSql.Parameters.AddWithValue("@SIDArea", NodoPadre.Tag.SIDArea.ToString)
            ComandoSql.Parameters.AddWithValue("@SIDSito", NodoPadre.Tag.SIDSito.ToString)
            ComandoSql.Parameters.AddWithValue("@SIDBuilding", NodoPadre.Tag.SIDBuilding.ToString)
            ComandoSql.Parameters.AddWithValue("@SIDPiano", NodoPadre.Tag.SIDPiano.ToString)
            ComandoSql.Parameters.AddWithValue("@SIDRoom", NodoPadre.Tag.SIDRoom.ToString)

            StarErrore = False
            Try
                MyDataReader = ComandoSql.ExecuteReader()
            Catch ex As Exception
                StarErrore = True
                MyErrore = ex.Message
            End Try

            If StarErrore = False Then

                With MyDataReader
                    ' With no rows, nothing is added or changed and no message is shown.
                    If .HasRows Then
                        ' Only one Read is done, so any further workstations in the room are
                        ' ignored here.
                        .Read()
                        SIDPostazione = .GetGuid(0)
                        SIDTipoPostazione = .GetGuid(1)
                        ' Trim keeps padded descriptions from producing different node text on
                        ' each reload.
                        DescrizionePostazione = .GetString(2).Trim

                        NodoAttuale = NodoPadre.FirstNode

                        Trovato = False

                        ' With no children there is nothing to match, so the node is added
                        ' directly.
                        If NodoPadre.FirstNode Is Nothing Then
                            Nodo_Work = NodoPadre.Nodes.Add(DescrizionePostazione)
                            Nodo_Work.Tag = New TipoNodo(TipoNodoAlberoStruttura.Postazione)
                            Nodo_Work.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix

                            Nodo_Work.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            Nodo_Work.Tag.SIDArea = NodoPadre.Tag.SIDArea
                            Nodo_Work.Tag.SIDSito = NodoPadre.Tag.SIDSito
                            Nodo_Work.Tag.SIDBuilding = NodoPadre.Tag.SIDBuilding
                            Nodo_Work.Tag.SIDPiano = NodoPadre.Tag.SIDPiano
                            Nodo_Work.Tag.SIDRoom = NodoPadre.Tag.SIDroom
                            Nodo_Work.Tag.SIDPostazione = SIDPostazione

                            ' The icon is looked up with the control-wide
                            ' SIDOrganizzazione_internal, not with the Tag's SIDOrganizzazione.
                            Nodo_Work.ImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoPostazione(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal, SIDTipoPostazione)
                            Nodo_Work.SelectedImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoPostazione(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal, SIDTipoPostazione)
                        Else
                            ' The range from the first to the last child index runs once per
                            ' child. For example, three children give indices 0 to 2 and three
                            ' passes, advancing NodoAttuale each time.
                            For PianoAttuale = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                ' Every existing child's Tag must expose SIDPostazione in a form
                                ' that converts to Guid, or the cast throws.
                                If CType(NodoAttuale.Tag.SIDPostazione, Guid) = SIDPostazione Then
                                    Trovato = True
                                    Nodo_Work = NodoAttuale
                                    ' The loop does not stop at a match. If two children share the
                                    ' SID, both are renamed, and Nodo_Work ends on the later one.
                                    Nodo_Work.Text = DescrizionePostazione
                                End If
                                NodoAttuale = NodoAttuale.NextNode
                            Next

                            ' Reaching here means no child had this SIDPostazione, so a new node
                            ' is appended after the existing ones.
                            If Not Trovato Then
                                Nodo_Work = NodoPadre.Nodes.Add(DescrizionePostazione)
                                Nodo_Work.Tag = New TipoNodo(TipoNodoAlberoStruttura.Postazione)
                                Nodo_Work.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix

                                Nodo_Work.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                Nodo_Work.Tag.SIDArea = NodoPadre.Tag.SIDArea
                                Nodo_Work.Tag.SIDSito = NodoPadre.Tag.SIDSito
                                Nodo_Work.Tag.SIDBuilding = NodoPadre.Tag.SIDBuilding
                                Nodo_Work.Tag.SIDPiano = NodoPadre.Tag.SIDPiano
                                Nodo_Work.Tag.SIDRoom = NodoPadre.Tag.SIDRoom
                                Nodo_Work.Tag.SIDPostazione = SIDPostazione

                                Nodo_Work.ImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoPostazione(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal, SIDTipoPostazione)
                                Nodo_Work.SelectedImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoPostazione(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal, SIDTipoPostazione)
                            End If
                        End If

                    End If
                End With
            Else
                ' A failed query is shown as a denied node under the room rather than as a message
                ' box. Its Divieto Tag carries no SIDs.
                Nodo_Work = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                Nodo_Work.ForeColor = Color.Red
                Nodo_Work.Tag = New TipoNodo(TipoNodoAlberoStruttura.Divieto)
                Nodo_Work.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                Nodo_Work.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
            End If

            Finally
            ConnessioneSql.Close()
            End Try
        Else
            ' A connection failure adds no node, so the room keeps whatever children it had.
            Call MsgBox(My.Resources.Errore_durante_la_connessione_al_database + ". " + My.Resources.Il_sistema_ha_risposto_con_il_messaggio + ": " + MyErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

    End Sub

End Class
