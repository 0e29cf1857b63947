' Opens the property dialog for the node selected in the structure tree when the Properties item
' of its context menu is clicked. The node's Tag supplies the node kind and the GUIDs that locate
' the record, and the kind chooses which dialog opens. For workstation and hardware nodes,
' VersioneDataBase_internal also chooses among dialog generations. When a dialog reports a
' confirmed edit, the same node is updated in place: its text, and for some kinds its icon through
' Icone_internal. The tree is not reloaded. The connection settings held in NomeServer_internal,
' NomeDataBase_internal and ConnectionTimeOut_internal are passed to every dialog.
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware

Partial Public Class SfogliaStruttura
    Inherits System.Windows.Forms.UserControl

#Region " Variabili locali - Parametri connessione database "

#End Region

#Region " EVENTI - Menu contestuale alberatura struttura aziendale "

    ''' <summary>
    ''' Each dialog is modal, so the tree node is updated only after the user closes the dialog. All
    ''' reads and writes go through the same NodoSelezionato reference, so the node that was
    ''' selected when the menu opened is the one that changes.
    ''' </summary>
    Private Sub CTMenuStripAssetProprietà_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CTMenuStripAssetProprietà.Click


        Dim NodoAlberoCorrente As New TreeNode
        Dim NodoPaginaCorrente As New TreeNode
        Dim NodoSelezionato As TreeNode = New TreeNode
        Dim TipoNodoSelezionato As TipoNodoAlberoStruttura = Nothing
        Dim ConfigurazioneLanleRixNodoSelezionato As Integer
        Dim NomeOrganizzazione As String

        ' This needs a selected node whose Tag exposes TipoNodo and ConfigurazioneLanleRix. These
        ' members are late-bound, so a Nothing SelectedNode or Tag, or a missing member, fails at
        ' run time on these lines.
        NodoSelezionato = Albero.SelectedNode
        TipoNodoSelezionato = CType(NodoSelezionato.Tag.TipoNodo, TipoNodoAlberoStruttura)
        ConfigurazioneLanleRixNodoSelezionato = NodoSelezionato.Tag.ConfigurazioneLanleRix

        ' A node kind with no Case here, such as an area or a site, falls through and the click
        ' does nothing.
        Select Case TipoNodoSelezionato

            Case TipoNodoAlberoStruttura.ServizioEnterprise

                NomeOrganizzazione = ""
                ' The binary If returns the Tag member when it is not Nothing and Nothing
                ' otherwise. Assigning Nothing to a Guid gives Guid.Empty, so a Tag without an
                ' organization reaches the dialog as 00000000-0000-0000-0000-000000000000 rather
                ' than raising an error.
                Dim SIDOrganizzazione As Guid = If(NodoSelezionato.Tag.SIDOrganizzazione, Nothing)
                Dim SIDGruppoDiServizi As Guid = If(NodoSelezionato.Tag.SIDGruppoDiServizi, Nothing)
                Dim SIDServizioEnterprise As Guid = If(NodoSelezionato.Tag.SIDServizioEnterprise, Nothing)

                Dim FrmProprietàServizioEnterprise350 As New FormProprietàServizioEnterprise350

                ' The dialog's return value is compared with the image-list index of the forbidden
                ' enterprise-service icon. For any other value, the icon is recalculated and the
                ' node text is replaced. When the result equals that index, the node keeps both
                ' its text and its icon.
                If Not (FrmProprietàServizioEnterprise350.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDGruppoDiServizi, SIDServizioEnterprise, NomeOrganizzazione) = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SERVIZIO_ENTERPRISE_VIETATO)) Then

                    Icone_internal.ModificaIconaServizioEnterprise(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDServizioEnterprise)

                    ' NomeOrganizzazione starts as an empty string and is passed into the dialog
                    ' call. The node text takes whatever the variable holds once the dialog
                    ' returns.
                    NodoSelezionato.Text = NomeOrganizzazione

                End If


            ' External organizations and suppliers are edited with the same supplier dialog, keyed
            ' by the organization and supplier GUIDs.
            Case TipoNodoAlberoStruttura.OrganizzazioneEsterna, TipoNodoAlberoStruttura.Fornitore

                Dim NomeFornitore As String = ""
                Dim SIDOrganizzazione As Guid = If(NodoSelezionato.Tag.SIDOrganizzazione, Nothing)
                Dim SIDFornitore As Guid = If(NodoSelezionato.Tag.SIDFornitore, Nothing)

                Dim FrmProprietàFornitore350 As New FormProprietàFornitore350

                ' The node is relabelled only when the dialog returns True. Any other result
                ' leaves the tree exactly as it was.
                If FrmProprietàFornitore350.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDFornitore, NomeFornitore) Then

                    If FrmProprietàFornitore350.SwDisabled = True Then

                        ' A disabled supplier keeps its name and gains a space and the upper-cased
                        ' Disabilitato resource in parentheses. Re-enabling it goes through the
                        ' Else branch and restores the bare name.
                        NodoSelezionato.Text = NomeFornitore & " (" & My.Resources.Disabilitato.ToUpper & ")"

                    Else

                        NodoSelezionato.Text = NomeFornitore

                    End If

                End If


            ' Both contract node kinds open the contract dialog, which also needs the supplier
            ' GUID. The disabled-suffix labelling works the same way as for suppliers.
            Case TipoNodoAlberoStruttura.ContrattoPassivo, TipoNodoAlberoStruttura.SistemaFornitoriFornitoreContrattiContratto

                Dim NomeContrattoPassivo As String = ""
                Dim SIDOrganizzazione As Guid = If(NodoSelezionato.Tag.SIDOrganizzazione, Nothing)
                Dim SIDFornitore As Guid = If(NodoSelezionato.Tag.SIDFornitore, Nothing)
                Dim SIDContratto As Guid = If(NodoSelezionato.Tag.SIDContratto, Nothing)

                Dim FrmProprietàContratto350 As New FormProprietàContratto350

                If FrmProprietàContratto350.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDFornitore, SIDContratto, NomeContrattoPassivo) Then

                    If FrmProprietàContratto350.SwDisabled = True Then

                        NodoSelezionato.Text = NomeContrattoPassivo & " (" & My.Resources.Disabilitato.ToUpper & ")"

                    Else

                        NodoSelezionato.Text = NomeContrattoPassivo

                    End If

                End If


            ' Workstation nodes carry the full location path, from organization through room, plus
            ' their own GUID. Every dialog generation receives that path.
            Case TipoNodoAlberoStruttura.Postazione

                Dim SIDOrganizzazione As Guid = If(NodoSelezionato.Tag.SIDOrganizzazione, Nothing)
                Dim SIDArea As Guid = If(NodoSelezionato.Tag.SIDArea, Nothing)
                Dim SIDSito As Guid = If(NodoSelezionato.Tag.SIDSito, Nothing)
                Dim SIDBuilding As Guid = If(NodoSelezionato.Tag.SIDBuilding, Nothing)
                Dim SIDPiano As Guid = If(NodoSelezionato.Tag.SIDPiano, Nothing)
                Dim SIDRoom As Guid = If(NodoSelezionato.Tag.SIDRoom, Nothing)
                Dim SIDPostazione As Guid = If(NodoSelezionato.Tag.SIDPostazione, Nothing)

                Select Case VersioneDataBase_internal

                    Case Is < New Version(3, 0, 0)

                        ' The dialogs for versions before 3.0.2 receive the tree node itself.
                        ' Their return value is not checked here, and this handler makes no change
                        ' to the node afterwards.
                        Dim FormSchedaDiPostazione250 As New FormSchedaPostazione250
                        FormSchedaDiPostazione250.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, NodoSelezionato)

                    Case New Version(3, 0, 0)

                        Dim FormSchedaDiPostazione300 As New FormSchedaPostazione300
                        FormSchedaDiPostazione300.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, NodoSelezionato)

                    Case New Version(3, 0, 1)

                        Dim FormSchedaDiPostazione301 As New FormSchedaPostazione301
                        FormSchedaDiPostazione301.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, NodoSelezionato)

                    ' To is inclusive at both ends, so databases at exactly 3.0.2 and 3.0.3 both
                    ' use the 302 dialog.
                    Case New Version(3, 0, 2) To New Version(3, 0, 3)

                        Dim FormSchedaDiPostazione302 As New FormSchedaPostazione302

                        If FormSchedaDiPostazione302.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione) Then

                            NodoSelezionato.Text = FormSchedaDiPostazione302.DescrizionePostazione

                            ' After a confirmed edit, the Contenitore flag picks between two fixed
                            ' icons: the plain workstation icon or the container icon. Both are
                            ' looked up by key in ImageListDinamica.
                            If FormSchedaDiPostazione302.Contenitore = False Then

                                NodoSelezionato.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE)
                                NodoSelezionato.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE)

                            Else

                                NodoSelezionato.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_CONTENITORE)
                                NodoSelezionato.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_CONTENITORE)

                            End If

                        End If

                    ' Version 3.5.0 and Case Else use the same dialog type and the same node
                    ' update. Only the local variable name differs between the two branches.
                    Case New Version(3, 5, 0)

                        Dim FormSchedaDiPostazione350 As New FormSchedaPostazione351

                        If FormSchedaDiPostazione350.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione) Then

                            NodoSelezionato.Text = FormSchedaDiPostazione350.DescrizionePostazione

                            ' The icon is resolved from the workstation type the dialog returns.
                            ' It uses the control-wide SIDOrganizzazione_internal rather than the
                            ' organization GUID read from the node's Tag.
                            NodoSelezionato.ImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoPostazione(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal, FormSchedaDiPostazione350.SIDTipoPostazione)
                            NodoSelezionato.SelectedImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoPostazione(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal, FormSchedaDiPostazione350.SIDTipoPostazione)

                        End If

                    Case Else

                        Dim FormSchedaDiPostazione351 As New FormSchedaPostazione351

                        If FormSchedaDiPostazione351.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione) Then

                            NodoSelezionato.Text = FormSchedaDiPostazione351.DescrizionePostazione

                            NodoSelezionato.ImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoPostazione(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal, FormSchedaDiPostazione351.SIDTipoPostazione)
                            NodoSelezionato.SelectedImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoPostazione(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal, FormSchedaDiPostazione351.SIDTipoPostazione)

                        End If

                End Select


            ' Hardware nodes add their own GUID to the workstation location path read above.
            Case TipoNodoAlberoStruttura.Hardware

                Dim SIDOrganizzazione As Guid = If(NodoSelezionato.Tag.SIDOrganizzazione, Nothing)
                Dim SIDArea As Guid = If(NodoSelezionato.Tag.SIDArea, Nothing)
                Dim SIDSito As Guid = If(NodoSelezionato.Tag.SIDSito, Nothing)
                Dim SIDBuilding As Guid = If(NodoSelezionato.Tag.SIDBuilding, Nothing)
                Dim SIDPiano As Guid = If(NodoSelezionato.Tag.SIDPiano, Nothing)
                Dim SIDRoom As Guid = If(NodoSelezionato.Tag.SIDRoom, Nothing)
                Dim SIDPostazione As Guid = If(NodoSelezionato.Tag.SIDPostazione, Nothing)
                Dim SIDHardware As Guid = If(NodoSelezionato.Tag.SIDHardware, Nothing)

                ' Versions below 3.0.0, 3.0.0 to 3.0.1, and 3.0.2 to 3.0.3 each get their own
                ' dialog. Everything else goes to Case Else, including 3.0.4, 3.5.0 and later
                ' versions.
                Select Case VersioneDataBase_internal

                    Case Is < New Version(3, 0, 0)

                        Dim FormSchedaHardware250 As New FormSchedaHardware250

                        If FormSchedaHardware250.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, SIDHardware) Then

                            ' The node text is read from StringaHardwareCorrente straight after
                            ' GeneraStringaEstesaDescrizioneOggettoHardware runs for this hardware
                            ' item. The two calls therefore stay in this order.
                            Icone_internal.GeneraStringaEstesaDescrizioneOggettoHardware(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDHardware)

                            NodoSelezionato.Text = Icone_internal.StringaHardwareCorrente
                            ' The icon index is stored in the Tag's TipoIcona and then copied to
                            ' both ImageIndex and SelectedImageIndex. This keeps the Tag
                            ' consistent with the icon the node displays, whether selected or not.
                            NodoSelezionato.Tag.TipoIcona = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, FormSchedaHardware250.ControlloModificaHardware.SIDTipoHardware)
                            NodoSelezionato.ImageIndex = NodoSelezionato.Tag.TipoIcona
                            NodoSelezionato.SelectedImageIndex = NodoSelezionato.Tag.TipoIcona

                        End If

                    Case New Version(3, 0, 0) To New Version(3, 0, 1)

                        Dim FormSchedaHardware300 As New FormSchedaHardware300

                        If FormSchedaHardware300.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, SIDHardware) Then

                            Icone_internal.GeneraStringaEstesaDescrizioneOggettoHardware(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDHardware)

                            NodoSelezionato.Text = Icone_internal.StringaHardwareCorrente
                            NodoSelezionato.Tag.TipoIcona = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, FormSchedaHardware300.ControlloModificaHardware.SIDTipoHardware)
                            NodoSelezionato.ImageIndex = NodoSelezionato.Tag.TipoIcona
                            NodoSelezionato.SelectedImageIndex = NodoSelezionato.Tag.TipoIcona

                        End If

                    Case New Version(3, 0, 2) To New Version(3, 0, 3)

                        Dim FormSchedaHardware302 As New FormSchedaHardware302

                        If FormSchedaHardware302.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, SIDHardware) Then

                            Icone_internal.GeneraStringaEstesaDescrizioneOggettoHardware(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDHardware)

                            NodoSelezionato.Text = Icone_internal.StringaHardwareCorrente
                            NodoSelezionato.Tag.TipoIcona = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, FormSchedaHardware302.ControlloModificaHardware.SIDTipoHardware)
                            NodoSelezionato.ImageIndex = NodoSelezionato.Tag.TipoIcona
                            NodoSelezionato.SelectedImageIndex = NodoSelezionato.Tag.TipoIcona

                        End If

                    Case Else

                        Dim FormSchedaHardware350 As New FormSchedaHardware350

                        ' The newest hardware dialog takes only the organization and hardware
                        ' GUIDs. The location GUIDs read from the Tag are unused in this branch,
                        ' but the node update after it matches the older branches.
                        If FormSchedaHardware350.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDHardware) = True Then

                            Icone_internal.GeneraStringaEstesaDescrizioneOggettoHardware(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDHardware)

                            NodoSelezionato.Text = Icone_internal.StringaHardwareCorrente
                            NodoSelezionato.Tag.TipoIcona = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, FormSchedaHardware350.ControlloModificaHardware.SIDTipoHardware)
                            NodoSelezionato.ImageIndex = NodoSelezionato.Tag.TipoIcona
                            NodoSelezionato.SelectedImageIndex = NodoSelezionato.Tag.TipoIcona

                        End If

                End Select

        End Select

    End Sub

#End Region

End Class
