' Deletes the object behind the selected node of the structure tree when the delete entry of its
' context menu is clicked. The node's Tag carries the node's kind and the identifiers of the
' object and of each ancestor it hangs under. The handler picks a branch by kind, asks the user to
' confirm, and passes those identifiers, with the server and database names, to the matching
' procedure on LogiXSP_internal. After each call it reads ErroreProcedura and DescrizioneErrore
' from that same object, so the result check must follow the call directly. The tree node is
' removed only when the database side reported no error.
Imports LanleRix.StoredProcedures
Partial Public Class SfogliaStruttura
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Every branch follows the same steps: confirm, collect Guids from the Tag, call the delete
    ''' procedure, report DescrizioneErrore and, on success, drop the node. Only the Hardware branch
    ''' differs in how the node is removed.
    ''' </summary>
    Private Sub CTMenuStripAssetElimina_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CTMenuStripAssetElimina.Click


        ' Processes pending window messages before the selected node is read and any dialog is
        ' shown.
        Application.DoEvents()

        Dim nodo As New TreeNode
        Dim NodoSelezionato As New TreeNode
        ' Starts as the enum's zero value and is replaced from the Tag a few lines below.
        Dim TipoNodo As TipoNodoAlberoStruttura = Nothing

        ' The handler relies on a node being selected when the menu is clicked. Tag is used
        ' late-bound, so each member read from it is resolved at run time against whatever object
        ' the tree stored there.
        NodoSelezionato = Albero.SelectedNode

        ' TipoNodo decides the branch. A kind that matches no Case below falls through the Select,
        ' and nothing is deleted or shown.
        TipoNodo = NodoSelezionato.Tag.TipoNodo

        Select Case TipoNodo
            Case TipoNodoAlberoStruttura.GruppoDiServizi


                ' Only a Yes answer proceeds, and No leaves both the database and the tree
                ' untouched. The same prompt and title are used for every kind of object.
                If MsgBox(My.Resources.Confermi_l_eliminazione_di_questo_oggetto, MsgBoxStyle.YesNo + MsgBoxStyle.Critical, My.Resources.Attenzione) = MsgBoxResult.Yes Then

                    Dim SIDOrganizzazione As Guid
                    Dim SIDGruppoDiServizi As Guid

                    ' Each Tag member is converted to Guid on assignment. A group of services is
                    ' identified by its organization plus its own Guid.
                    SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                    SIDGruppoDiServizi = NodoSelezionato.Tag.SIDGruppoDiServizi

                    ' The wrapper receives the server and database names held by this control. It
                    ' stores the outcome in its ErroreProcedura flag and DescrizioneErrore text,
                    ' which are read right after the call.
                    Me.LogiXSP_internal.SPServiziEnterpriseGruppoDiServiziElimina(Me.NomeServer_internal, Me.NomeDataBase_internal, Nothing, SIDOrganizzazione, SIDGruppoDiServizi)

                    If Me.LogiXSP_internal.ErroreProcedura = False Then
                        ' The description is shown on success too, as an information message under
                        ' the success title, so the procedure's own message reaches the user
                        ' either way.
                        MsgBox(Me.LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Information, My.Resources.Comando_eseguito_correttamente)
                        ' TreeNode.Remove also takes the node's children out of the tree. It runs
                        ' only after a successful delete, so a failed call leaves the tree as it
                        ' was.
                        NodoSelezionato.Remove()
                    Else
                        ' On failure the node stays in place and the description is shown as a
                        ' critical message.
                        MsgBox(Me.LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If

                End If


            ' An enterprise service is addressed by three Guids: the organization, its group of
            ' services and the service itself.
            Case TipoNodoAlberoStruttura.ServizioEnterprise

                If MsgBox(My.Resources.Confermi_l_eliminazione_di_questo_oggetto, MsgBoxStyle.YesNo + MsgBoxStyle.Critical, My.Resources.Attenzione) = MsgBoxResult.Yes Then

                    Dim SIDOrganizzazione As Guid
                    Dim SIDGruppoDiServizi As Guid
                    Dim SIDServizioEnterprise As Guid
                    SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                    SIDGruppoDiServizi = NodoSelezionato.Tag.SIDGruppoDiServizi
                    SIDServizioEnterprise = NodoSelezionato.Tag.SIDServizioEnterprise

                    Me.LogiXSP_internal.SPServiziEnterpriseServizioEnterpriseElimina(Me.NomeServer_internal, Me.NomeDataBase_internal, Nothing, SIDOrganizzazione, SIDGruppoDiServizi, SIDServizioEnterprise)

                    If Me.LogiXSP_internal.ErroreProcedura = False Then
                        MsgBox(Me.LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Information, My.Resources.Comando_eseguito_correttamente)
                        NodoSelezionato.Remove()
                    Else
                        MsgBox(Me.LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If

                End If

            ' A supplier needs only the organization and its own Guid.
            Case TipoNodoAlberoStruttura.Fornitore

                If MsgBox(My.Resources.Confermi_l_eliminazione_di_questo_oggetto, MsgBoxStyle.YesNo + MsgBoxStyle.Critical, My.Resources.Attenzione) = MsgBoxResult.Yes Then

                    Dim SIDOrganizzazione As Guid
                    Dim SIDFornitore As Guid
                    SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                    SIDFornitore = NodoSelezionato.Tag.SIDFornitore

                    ' This call gets the same server, database and Nothing leading arguments as
                    ' every other call here; only the trailing Guids vary by kind.
                    Me.LogiXSP_internal.SPFornitoreElimina(Me.NomeServer_internal, Me.NomeDataBase_internal, Nothing, SIDOrganizzazione, SIDFornitore)

                    If Me.LogiXSP_internal.ErroreProcedura = False Then
                        MsgBox(Me.LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Information, My.Resources.Comando_eseguito_correttamente)
                        NodoSelezionato.Remove()
                    Else
                        MsgBox(Me.LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If

                End If

            ' Both contract node kinds are deleted the same way, with the organization, supplier
            ' and contract Guids read from the Tag.
            Case TipoNodoAlberoStruttura.Contratto, TipoNodoAlberoStruttura.SistemaFornitoriFornitoreContrattiContratto

                If MsgBox(My.Resources.Confermi_l_eliminazione_di_questo_oggetto, MsgBoxStyle.YesNo + MsgBoxStyle.Critical, My.Resources.Attenzione) = MsgBoxResult.Yes Then

                    Dim SIDOrganizzazione As Guid
                    Dim SIDFornitore As Guid
                    Dim SIDContratto As Guid

                    SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                    SIDFornitore = NodoSelezionato.Tag.SIDFornitore
                    SIDContratto = NodoSelezionato.Tag.SIDContratto

                    Me.LogiXSP_internal.SPContrattoElimina(Me.NomeServer_internal, Me.NomeDataBase_internal, Nothing, SIDOrganizzazione, SIDFornitore, SIDContratto)

                    If Me.LogiXSP_internal.ErroreProcedura = False Then
                        MsgBox(Me.LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Information, My.Resources.Comando_eseguito_correttamente)
                        NodoSelezionato.Remove()
                    Else
                        MsgBox(Me.LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If

                End If

            ' The location branches form a chain: Area, Sito, Edificio, Piano, Stanza, Postazione.
            ' Each deeper kind reads and passes one more Guid than the kind above it, from two for
            ' an area up to seven for a workstation.
            Case TipoNodoAlberoStruttura.Area

                If MsgBox(My.Resources.Confermi_l_eliminazione_di_questo_oggetto, MsgBoxStyle.YesNo + MsgBoxStyle.Critical, My.Resources.Attenzione) = MsgBoxResult.Yes Then

                    Dim SIDOrganizzazione As Guid
                    Dim SIDArea As Guid
                    SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                    SIDArea = NodoSelezionato.Tag.SIDArea

                    Me.LogiXSP_internal.SPAreaElimina(Me.NomeServer_internal, Me.NomeDataBase_internal, Nothing, SIDOrganizzazione, SIDArea)

                    If Me.LogiXSP_internal.ErroreProcedura = False Then
                        MsgBox(Me.LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Information, My.Resources.Comando_eseguito_correttamente)
                        NodoSelezionato.Remove()
                    Else
                        MsgBox(Me.LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If

                End If

            Case TipoNodoAlberoStruttura.Sito

                If MsgBox(My.Resources.Confermi_l_eliminazione_di_questo_oggetto, MsgBoxStyle.YesNo + MsgBoxStyle.Critical, My.Resources.Attenzione) = MsgBoxResult.Yes Then

                    Dim SIDOrganizzazione As Guid
                    Dim SIDArea As Guid
                    Dim SIDSito As Guid

                    SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                    SIDArea = NodoSelezionato.Tag.SIDArea
                    SIDSito = NodoSelezionato.Tag.SIDSito

                    ' A site takes three Guids: organization, area and site.
                    Me.LogiXSP_internal.SPSitoElimina(Me.NomeServer_internal, Me.NomeDataBase_internal, Nothing, SIDOrganizzazione, SIDArea, SIDSito)

                    If Me.LogiXSP_internal.ErroreProcedura = False Then
                        MsgBox(Me.LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Information, My.Resources.Comando_eseguito_correttamente)
                        NodoSelezionato.Remove()
                    Else
                        MsgBox(Me.LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If

                End If


            Case TipoNodoAlberoStruttura.Edificio

                If MsgBox(My.Resources.Confermi_l_eliminazione_di_questo_oggetto, MsgBoxStyle.YesNo + MsgBoxStyle.Critical, My.Resources.Attenzione) = MsgBoxResult.Yes Then

                    Dim SIDOrganizzazione As Guid
                    Dim SIDArea As Guid
                    Dim SIDSito As Guid
                    Dim SIDBuilding As Guid

                    SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                    SIDArea = NodoSelezionato.Tag.SIDArea
                    SIDSito = NodoSelezionato.Tag.SIDSito
                    SIDBuilding = NodoSelezionato.Tag.SIDBuilding

                    ' A building takes four Guids: organization, area, site and the building
                    ' itself.
                    Me.LogiXSP_internal.SPBuildingElimina(Me.NomeServer_internal, Me.NomeDataBase_internal, Nothing, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding)

                    If Me.LogiXSP_internal.ErroreProcedura = False Then
                        MsgBox(Me.LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Information, My.Resources.Comando_eseguito_correttamente)
                        NodoSelezionato.Remove()
                    Else
                        MsgBox(Me.LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If

                End If

            Case TipoNodoAlberoStruttura.Piano

                If MsgBox(My.Resources.Confermi_l_eliminazione_di_questo_oggetto, MsgBoxStyle.YesNo + MsgBoxStyle.Critical, My.Resources.Attenzione) = MsgBoxResult.Yes Then

                    Dim SIDOrganizzazione As Guid
                    Dim SIDArea As Guid
                    Dim SIDSito As Guid
                    Dim SIDBuilding As Guid
                    Dim SIDPiano As Guid

                    SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                    SIDArea = NodoSelezionato.Tag.SIDArea
                    SIDSito = NodoSelezionato.Tag.SIDSito
                    SIDBuilding = NodoSelezionato.Tag.SIDBuilding
                    SIDPiano = NodoSelezionato.Tag.SIDPiano

                    ' A floor is addressed by five Guids, the four of its building plus its own.
                    Me.LogiXSP_internal.SPPianoElimina(Me.NomeServer_internal, Me.NomeDataBase_internal, Nothing, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano)

                    If Me.LogiXSP_internal.ErroreProcedura = False Then
                        MsgBox(Me.LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Information, My.Resources.Comando_eseguito_correttamente)
                        NodoSelezionato.Remove()
                    Else
                        MsgBox(Me.LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If

                End If


            Case TipoNodoAlberoStruttura.Stanza

                If MsgBox(My.Resources.Confermi_l_eliminazione_di_questo_oggetto, MsgBoxStyle.YesNo + MsgBoxStyle.Critical, My.Resources.Attenzione) = MsgBoxResult.Yes Then

                    Dim SIDOrganizzazione As Guid
                    Dim SIDArea As Guid
                    Dim SIDSito As Guid
                    Dim SIDBuilding As Guid
                    Dim SIDPiano As Guid
                    Dim SIDRoom As Guid

                    SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                    SIDArea = NodoSelezionato.Tag.SIDArea
                    SIDSito = NodoSelezionato.Tag.SIDSito
                    SIDBuilding = NodoSelezionato.Tag.SIDBuilding
                    SIDPiano = NodoSelezionato.Tag.SIDPiano
                    SIDRoom = NodoSelezionato.Tag.SIDRoom

                    ' A room takes six Guids: the floor's five plus the room.
                    Me.LogiXSP_internal.SPRoomElimina(Me.NomeServer_internal, Me.NomeDataBase_internal, Nothing, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom)

                    If Me.LogiXSP_internal.ErroreProcedura = False Then
                        MsgBox(Me.LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Information, My.Resources.Comando_eseguito_correttamente)
                        NodoSelezionato.Remove()
                    Else
                        MsgBox(Me.LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If

                End If

            Case TipoNodoAlberoStruttura.Postazione

                If MsgBox(My.Resources.Confermi_l_eliminazione_di_questo_oggetto, MsgBoxStyle.YesNo + MsgBoxStyle.Critical, My.Resources.Attenzione) = MsgBoxResult.Yes Then

                    Dim SIDOrganizzazione As Guid
                    Dim SIDArea As Guid
                    Dim SIDSito As Guid
                    Dim SIDBuilding As Guid
                    Dim SIDPiano As Guid
                    Dim SIDRoom As Guid
                    Dim SIDPostazione As Guid

                    SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                    SIDArea = NodoSelezionato.Tag.SIDArea
                    SIDSito = NodoSelezionato.Tag.SIDSito
                    SIDBuilding = NodoSelezionato.Tag.SIDBuilding
                    SIDPiano = NodoSelezionato.Tag.SIDPiano
                    SIDRoom = NodoSelezionato.Tag.SIDRoom
                    SIDPostazione = NodoSelezionato.Tag.SIDPostazione

                    ' A workstation takes seven Guids, the longest parameter list in this handler:
                    ' organization, area, site, building, floor, room and the workstation.
                    Me.LogiXSP_internal.SPPostazioneElimina(Me.NomeServer_internal, Me.NomeDataBase_internal, Nothing, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione)

                    If Me.LogiXSP_internal.ErroreProcedura = False Then
                        MsgBox(Me.LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Information, My.Resources.Comando_eseguito_correttamente)
                        NodoSelezionato.Remove()
                    Else
                        MsgBox(Me.LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If

                End If

            ' Hardware is deleted by organization and hardware Guid only, whatever location it
            ' sits under. Its Tag must still expose SIDPostazione for the check made after a
            ' successful delete.
            Case TipoNodoAlberoStruttura.Hardware


                If MsgBox(My.Resources.Confermi_l_eliminazione_di_questo_oggetto, MsgBoxStyle.YesNo + MsgBoxStyle.Critical, My.Resources.Attenzione) = MsgBoxResult.Yes Then

                    Dim SIDOrganizzazione As Guid
                    Dim SIDHardware As Guid
                    SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
                    SIDHardware = NodoSelezionato.Tag.SIDHardware
                    Me.LogiXSP_internal.SPHardwareElimina(Me.NomeServer_internal, Me.NomeDataBase_internal, Nothing, SIDOrganizzazione, SIDHardware)

                    If Me.LogiXSP_internal.ErroreProcedura = False Then
                        MsgBox(Me.LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Information, My.Resources.Comando_eseguito_correttamente)
                        ' CType turns the late-bound Tag value into a Guid before comparing it
                        ' with GUID_POSTAZIONE_SCARICO_250. Hardware under any other workstation
                        ' takes the plain removal below.
                        If CType(NodoSelezionato.Tag.SIDPostazione, Guid) = GUID_POSTAZIONE_SCARICO_250 Then
                            'Nel caso sia una postazione di scarico devo eliminare anche il nodo della postazione se è l'unico hardware presente
                            If NodoSelezionato.Parent.Nodes.Count <= 1 Then
                                ' Parent.Nodes.Count still includes this node, so a count of 1
                                ' means it is the only hardware there, and removing the parent
                                ' takes the child with it. For example, a parent with one child
                                ' loses the whole workstation node, while a parent with three
                                ' children keeps the other two and only this node goes.
                                NodoSelezionato.Parent.Remove()
                            Else
                                NodoSelezionato.Remove()
                            End If
                        Else
                            NodoSelezionato.Remove()
                        End If
                    Else
                        ' As in the other branches, a failed delete leaves both the node and its
                        ' parent in place and shows the description as a critical message.
                        MsgBox(Me.LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If

                End If

        End Select

    End Sub


End Class
