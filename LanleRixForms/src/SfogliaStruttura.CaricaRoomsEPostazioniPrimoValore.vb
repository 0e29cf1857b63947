' Loads rooms and workstations under a structure tree node from SQL Server, taking only the first
' row of each query and either renaming a matching child or adding a new one. Each loader opens
' its own connection and builds a parameterised select filtered by the SIDs stored in the parent
' node's Tag. It reads the first row, looks among the existing children for one with the same SID,
' and then renames it or adds a child whose Tag copies the parent's SIDs plus the new one. A
' failed query adds a red access-denied placeholder, and a failed connection shows a message box.
' The two dispatchers pick a schema-specific workstation loader from VersioneDataBase_internal.
Imports System.Data.SqlClient

Imports LanleRix
Imports LanleRix.StoredProcedures
Imports LogiXM
Imports LanleRix.ModuliComuni
Imports LogiXMVB

Partial Public Class SfogliaStruttura
    Inherits System.Windows.Forms.UserControl

    'variabili private per le properties

    Private Sub CaricaRoomsPrimoValore(ByRef NodoPadre As TreeNode)
        ' The node created here is replaced whenever a child is added or found, so only the later
        ' assignments matter.
        Dim Nodo As New TreeNode
        ' Tag is late-bound, so every Tag member here is resolved at run time. The parent's
        ' Tag must expose ConfigurazioneLanleRix and the organisation, area, site, building and
        ' floor SIDs.
        Dim intLanleRix As ConfigurazioneLanleRix = CInt(NodoPadre.Tag.ConfigurazioneLanleRix)

        ' intIndice only counts iterations; the sibling being checked is tracked through Room and
        ' NextNode.
        Dim intIndice As Integer
        Dim blnTrovatoRoom As Boolean
        Dim Room As TreeNode

        ' A new connection is built from the server and database fields on each call and is closed
        ' in the Finally below.
        Dim Connessione As New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Dim Comando As SqlCommand
        Dim DatiLetti As SqlDataReader

        ' datConOpen becomes True only when Open throws; it decides between running the query and
        ' showing the connection error.
        Dim datConOpen As Boolean
        Dim blnErroreConOpen As Boolean
        Dim strMessaggioConOpen As String

        ' datCmdSelect becomes True only when ExecuteReader throws, which selects the
        ' access-denied placeholder branch.
        Dim datCmdSelect As Boolean
        Dim blnErroreCmdSelect As Boolean
        Dim strMessaggioCmdSelect As String

        Dim strDescrizioneComando As String

        'Variabili per la memorizzazione delle informazioni relativi al record
        Dim guidSIDRoom As Guid
        Dim strDescrizióneRoom As String

        ' An Open failure is caught and not rethrown, so the caller never sees it and the user
        ' only gets the message box.
        Try
            Connessione.Open()
        Catch excConOpen As Exception
            datConOpen = True
            blnErroreConOpen = True
            strMessaggioConOpen = excConOpen.Message
        End Try

        If datConOpen = False Then
            ' This Try pairs with the Finally further down, so the connection is closed even if
            ' the code between them throws.
            Try
            'se la connessione viene correttamente aperta allora effettuiamo le select, etc...
            strDescrizioneComando = "Select SIDRoom, DescrizioneRoom"
            strDescrizioneComando = strDescrizioneComando + " from Rooms"
            strDescrizioneComando = strDescrizioneComando + " where SIDOrganizzazione = @SIDOrganizzazione"
            strDescrizioneComando = strDescrizioneComando + "   and SIDArea = @SIDArea"
            strDescrizioneComando = strDescrizioneComando + "   and SIDSito = @SIDSito"
            strDescrizioneComando = strDescrizioneComando + "   and SIDBuilding = @SIDBuilding"
            strDescrizioneComando = strDescrizioneComando + "   and SIDPiano = @SIDPiano"
            ' Because of the ordering, the single row read below is the room whose description
            ' sorts first among those on the parent's floor.
            strDescrizioneComando = strDescrizioneComando + " order by DescrizioneRoom"

            Comando = New SqlCommand(strDescrizioneComando, Connessione)
            ' Every SID is sent as text produced by ToString on the Tag value, not as a typed Guid
            ' parameter.
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
            Comando.Parameters.AddWithValue("@SIDArea", NodoPadre.Tag.SIDArea.ToString)
            Comando.Parameters.AddWithValue("@SIDSito", NodoPadre.Tag.SIDSito.ToString)
            Comando.Parameters.AddWithValue("@SIDBuilding", NodoPadre.Tag.SIDBuilding.ToString)
            Comando.Parameters.AddWithValue("@SIDPiano", NodoPadre.Tag.SIDPiano.ToString)
            Try
                DatiLetti = Comando.ExecuteReader
            Catch excCmdSelect As Exception
                datCmdSelect = True
                blnErroreCmdSelect = True
                strMessaggioCmdSelect = excCmdSelect.Message
            End Try

            If datCmdSelect = False Then
                With DatiLetti
                    ' With no matching rows nothing is added and no message appears, so the parent
                    ' keeps whatever children it already had.
                    If .HasRows Then
                        'Il comando è stato correttamente eseguito
                        .Read()

                        ' Column 0 is read as a Guid and column 1 as a trimmed string; a NULL
                        ' description makes GetString throw, and that exception passes through the
                        ' Finally, which closes the connection, to the caller.
                        guidSIDRoom = .GetGuid(0)
                        strDescrizióneRoom = .GetString(1).Trim

                        ' Room starts at the first child and moves forward one sibling per loop
                        ' pass.
                        Room = NodoPadre.FirstNode
                        blnTrovatoRoom = False

                        ' With no children there is nothing to match, so the room is added
                        ' straight away.
                        If NodoPadre.FirstNode Is Nothing Then
                            'Non ci sono ancora nodi figli
                            Nodo = NodoPadre.Nodes.Add(strDescrizióneRoom)
                            ' The new Tag carries the parent's five SIDs plus the room's own,
                            ' which gives a later load below this node everything it needs for its
                            ' own filter.
                            Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.LanleRixRoom)
                            Nodo.Tag.ConfigurazioneLanleRix = intLanleRix
                            Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            Nodo.Tag.SIDArea = NodoPadre.Tag.SIDArea
                            Nodo.Tag.SIDSito = NodoPadre.Tag.SIDSito
                            Nodo.Tag.SIDBuilding = NodoPadre.Tag.SIDBuilding
                            Nodo.Tag.SIDPiano = NodoPadre.Tag.SIDPiano
                            Nodo.Tag.SIDRoom = guidSIDRoom
                            ' IndexOfKey returns -1 when the key is missing from the image list.
                            Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ROOM)
                            Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ROOM)
                        Else
                            'ci sono già dei nodi figli

                            For intIndice = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                ' The loop runs once for each child (indexes 0 to Count-1) and
                                ' does not stop at a match. For example, with children A (sid1)
                                ' and B (sid2) and a row carrying sid2, B gets the new text and
                                ' nothing is added. Every child's Tag must expose SIDRoom.
                                If CType(Room.Tag.SIDRoom, System.Guid) = guidSIDRoom Then
                                    blnTrovatoRoom = True
                                    Nodo = Room
                                    Nodo.Text = strDescrizióneRoom
                                End If

                                ' Advancing before the next pass keeps Room aligned with
                                ' intIndice.
                                Room = Room.NextNode
                            Next

                            ' Only when no child had the same SID is a new node added, so repeated
                            ' loads do not create duplicates.
                            If blnTrovatoRoom = False Then
                                'il record che desideriamo aggiungere non è ancora presente nell'albero
                                Nodo = NodoPadre.Nodes.Add(strDescrizióneRoom)
                                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.LanleRixRoom)
                                Nodo.Tag.ConfigurazioneLanleRix = intLanleRix
                                Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                Nodo.Tag.SIDArea = NodoPadre.Tag.SIDArea
                                Nodo.Tag.SIDSito = NodoPadre.Tag.SIDSito
                                Nodo.Tag.SIDBuilding = NodoPadre.Tag.SIDBuilding
                                Nodo.Tag.SIDPiano = NodoPadre.Tag.SIDPiano
                                Nodo.Tag.SIDRoom = guidSIDRoom
                                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ROOM)
                                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ROOM)
                            End If
                        End If

                    End If

                End With
            Else
                ' The placeholder is tagged Dummy and carries no SIDs, with red text and the
                ' forbidden-room image.
                Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                Nodo.ForeColor = System.Drawing.Color.Red
                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Dummy)
                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ROOM_VIETATA)
                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ROOM_VIETATA)
            End If

            Finally
                ' Runs whether the query succeeded, failed or threw.
                Connessione.Close()
            End Try
        Else
            ' The message joins resource strings with the exception text captured when Open
            ' failed.
            MsgBox(My.Resources.Errore_durante_la_connessione_al_database _
               + ". " + My.Resources.Il_sistema_ha_risposto_con_il_messaggio _
               + ": " + strMessaggioConOpen, , My.Resources.Attenzione)
        End If
    End Sub
    ''' <summary>
    ''' Chooses the first-value workstation loader by database version. Versions up to 3.0.0 use the
    ''' 250 variant, 3.0.1 through 3.0.3 inclusive use the 301 variant, and anything else, for
    ''' example 3.0.4 or 3.5.0, uses the 350 variant.
    ''' </summary>
    Private Sub CaricaPostazioniPrimoValore(ByRef NodoPadre As TreeNode)
        Select Case VersioneDataBase_internal
            Case Is <= New Version(3, 0, 0)
                CaricaPostazioni250PrimoValore(NodoPadre)
            Case New Version(3, 0, 1) To New Version(3, 0, 3)
                CaricaPostazioni301PrimoValore(NodoPadre)
            Case Else
                CaricaPostazioni350PrimoValore(NodoPadre)
        End Select
    End Sub
    ''' <summary>
    ''' Uses the same version ranges as CaricaPostazioniPrimoValore, passing NodoEspandi through
    ''' unchanged to the selected full loader.
    ''' </summary>
    Private Sub CaricaPostazioni(ByRef NodoPadre As TreeNode, ByRef NodoEspandi As TreeNode)
        Select Case VersioneDataBase_internal
            Case Is <= New Version(3, 0, 0)
                CaricaPostazioni250(NodoPadre, NodoEspandi)
            Case New Version(3, 0, 1) To New Version(3, 0, 3)
                CaricaPostazioni301(NodoPadre, NodoEspandi)
            Case Else
                CaricaPostazioni350(NodoPadre, NodoEspandi)
        End Select
    End Sub


    ''' <summary>
    ''' Works the same way as the room loader but one level deeper. The parent's Tag must also
    ''' expose SIDRoom, which becomes part of the filter and is copied into each new workstation
    ''' node.
    ''' </summary>
    Private Sub CaricaPostazioni250PrimoValore(ByRef NodoPadre As TreeNode)
        Dim Nodo As New TreeNode
        Dim intLanleRix As ConfigurazioneLanleRix = CInt(NodoPadre.Tag.ConfigurazioneLanleRix)

        Dim intIndice As Integer
        Dim blnTrovatoPostazione As Boolean
        Dim Postazione As TreeNode

        Dim Connessione As New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Dim Comando As SqlCommand
        Dim DatiLetti As SqlDataReader

        Dim datConOpen As Boolean
        Dim blnErroreConOpen As Boolean
        Dim strMessaggioConOpen As String

        Dim datCmdSelect As Boolean
        Dim blnErroreCmdSelect As Boolean
        Dim strMessaggioCmdSelect As String

        Dim strDescrizioneComando As String

        'Variabili per la memorizzazione delle informazioni relativi al record
        Dim guidSIDPostazione As Guid
        ' Despite its name, this variable holds the workstation description read from column 1.
        Dim strDescrizióneRoom As String

        Try
            Connessione.Open()
        Catch excConOpen As Exception
            datConOpen = True
            blnErroreConOpen = True
            strMessaggioConOpen = excConOpen.Message
        End Try

        If datConOpen = False Then
            Try
            'se la connessione viene correttamente aperta allora effettuiamo le select, etc...
            strDescrizioneComando = "Select SIDPostazione, DescrizionePostazione"
            strDescrizioneComando = strDescrizioneComando + " from Postazioni"
            strDescrizioneComando = strDescrizioneComando + " where SIDOrganizzazione = @SIDOrganizzazione"
            strDescrizioneComando = strDescrizioneComando + "   and SIDArea = @SIDArea"
            strDescrizioneComando = strDescrizioneComando + "   and SIDSito = @SIDSito"
            strDescrizioneComando = strDescrizioneComando + "   and SIDBuilding = @SIDBuilding"
            strDescrizioneComando = strDescrizioneComando + "   and SIDPiano = @SIDPiano"
            ' The extra SIDRoom condition limits the result to workstations in the parent room, so
            ' the first row is the one whose description sorts first in that room.
            strDescrizioneComando = strDescrizioneComando + "   and SIDRoom = @SIDRoom"
            strDescrizioneComando = strDescrizioneComando + " order by DescrizionePostazione"

            Comando = New SqlCommand(strDescrizioneComando, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
            Comando.Parameters.AddWithValue("@SIDArea", NodoPadre.Tag.SIDArea.ToString)
            Comando.Parameters.AddWithValue("@SIDSito", NodoPadre.Tag.SIDSito.ToString)
            Comando.Parameters.AddWithValue("@SIDBuilding", NodoPadre.Tag.SIDBuilding.ToString)
            Comando.Parameters.AddWithValue("@SIDPiano", NodoPadre.Tag.SIDPiano.ToString)
            Comando.Parameters.AddWithValue("@SIDRoom", NodoPadre.Tag.SIDRoom.ToString)
            Try
                DatiLetti = Comando.ExecuteReader
            Catch excCmdSelect As Exception
                datCmdSelect = True
                blnErroreCmdSelect = True
                strMessaggioCmdSelect = excCmdSelect.Message
            End Try

            If datCmdSelect = False Then
                With DatiLetti
                    If .HasRows Then
                        'Il comando è stato correttamente eseguito
                        .Read()

                        ' As with rooms, a NULL description makes GetString throw; the Finally
                        ' closes the connection and the exception reaches the caller.
                        guidSIDPostazione = .GetGuid(0)
                        strDescrizióneRoom = .GetString(1).Trim

                        Postazione = NodoPadre.FirstNode
                        blnTrovatoPostazione = False

                        ' With no existing children the workstation is added directly, with no SID
                        ' comparison.
                        If NodoPadre.FirstNode Is Nothing Then
                            'Non ci sono ancora nodi figli
                            Nodo = NodoPadre.Nodes.Add(strDescrizióneRoom)
                            Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.LanleRixPostazione)
                            Nodo.Tag.ConfigurazioneLanleRix = intLanleRix
                            Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            Nodo.Tag.SIDArea = NodoPadre.Tag.SIDArea
                            Nodo.Tag.SIDSito = NodoPadre.Tag.SIDSito
                            Nodo.Tag.SIDBuilding = NodoPadre.Tag.SIDBuilding
                            Nodo.Tag.SIDPiano = NodoPadre.Tag.SIDPiano
                            ' Late binding in Visual Basic resolves member names without regard to
                            ' case, so SIDroom reaches the same Tag member as SIDRoom.
                            Nodo.Tag.SIDRoom = NodoPadre.Tag.SIDroom
                            Nodo.Tag.SIDPostazione = guidSIDPostazione
                            Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE)
                            Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE)
                        Else
                            'ci sono già dei nodi figli

                            For intIndice = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                ' Each existing child's SIDPostazione is compared with the row's
                                ' SID; a match only gets its text refreshed.
                                If CType(Postazione.Tag.SIDPostazione, System.Guid) = guidSIDPostazione Then
                                    blnTrovatoPostazione = True
                                    Nodo = Postazione
                                    Nodo.Text = strDescrizióneRoom
                                End If

                                Postazione = Postazione.NextNode
                            Next

                            ' A new child is added only when the full pass over the siblings found
                            ' no matching SIDPostazione.
                            If blnTrovatoPostazione = False Then
                                'il record che desideriamo aggiungere non è ancora presente nell'albero
                                Nodo = NodoPadre.Nodes.Add(strDescrizióneRoom)
                                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.LanleRixPostazione)
                                Nodo.Tag.ConfigurazioneLanleRix = intLanleRix
                                Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                Nodo.Tag.SIDArea = NodoPadre.Tag.SIDArea
                                Nodo.Tag.SIDSito = NodoPadre.Tag.SIDSito
                                Nodo.Tag.SIDBuilding = NodoPadre.Tag.SIDBuilding
                                Nodo.Tag.SIDPiano = NodoPadre.Tag.SIDPiano
                                Nodo.Tag.SIDRoom = NodoPadre.Tag.SIDRoom
                                Nodo.Tag.SIDPostazione = guidSIDPostazione
                                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE)
                                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE)
                            End If
                        End If

                    End If

                End With
            Else
                ' Unlike the room loader, this placeholder is tagged Rimossa and uses the
                ' forbidden-workstation image.
                Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                Nodo.ForeColor = System.Drawing.Color.Red
                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Rimossa)
                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
            End If

            Finally
            ' Closes the connection on every path through the Try, including when an exception
            ' escapes.
            Connessione.Close()
            End Try
        Else
            ' Reached only when Open failed; nothing is added to the tree in that case.
            MsgBox(My.Resources.Errore_durante_la_connessione_al_database _
                   + ". " + My.Resources.Il_sistema_ha_risposto_con_il_messaggio _
                   + ": " + strMessaggioConOpen, , My.Resources.Attenzione)
        End If
    End Sub
End Class
