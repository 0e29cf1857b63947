' Handles two context-menu commands of the asset tree, and both work from the data stored in the
' selected node's Tag. The composition command picks one of three chart routines from the database
' version recorded on the node. The search command reads the server, database and connector from
' the Tag, then branches on the node type. Most node types are passed to listeners through
' RichiestaRicerca. The two approval-list types first show a filter dialog, and hardware or
' workstation nodes look up their position before being shown directly.
Imports System.Data.SqlClient
Imports LanleRix.DBM.Metodi
Imports LanleRix.DBM.Connettore
Imports LanleRix.StoredProcedures
Imports LanleRix.StoredProcedures.AlberoStruttura
Imports LanleRix.Forms.ThemeManager
Imports LanleRix.StoredProcedures.AlberoStruttura.NuovoAlberoStruttura
Imports LanleRix.IconeHardware
Imports LanleRix.StoredProcedures.TipiDatabase
Imports LanleRix.StoredProcedures.OggettoDiTabella
Imports BrariDex.MetodiRemoti
Imports LanleRix.Forms.CustomForms
Imports System.Windows.Forms
Imports LanleRix.Forms.CustomForms.SchedaClienteAbilitazioni

Partial Public Class Asset
    Inherits UserControl

    Private Sub CTMenuStripAssetComposizione_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CTMenuStripAssetComposizione.Click
        'RichiestaComposizioneStruttura
        Dim NodoSelezionato As New TreeNode

        ' Tag is read late-bound, so the node must carry a versionedatabase member holding a
        ' Version; with no selected node this line throws.
        Dim DatabaseConnettore As Version = Albero.SelectedNode.Tag.versionedatabase

        If DatabaseConnettore < New Version(3, 0, 2) Then
            MostraGraficoComposizioneNodi250()
        ElseIf DatabaseConnettore >= New Version(3, 0, 2) AndAlso DatabaseConnettore <= New Version(3, 0, 3) Then
            MostraGraficoComposizioneNodi302()
        Else
            MostraGraficoComposizioneNodi350()
        End If
    End Sub

    Private Sub CTMenuStripAssetCerca_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CTMenuStripAssetCerca.Click
        'cerca
        Dim TipoNodo As New TipoNodoAlberoStruttura
        Dim NodoSelezionato As New TreeNode
        Dim NomeServer As String = ""
        Dim NomeDatabase As String = ""
        ' Guid locals that a branch does not set stay Guid.Empty; only the hardware branch fills
        ' all of them, and the workstation branch leaves IIDHardware empty.
        Dim IIDConnettore, IIDOrganizzazione, IIDArea, IIDSito, IIdBuilding, IIDPiano, IIDRoom, IIDPostazione, IIDHardware As System.Guid
        Dim NomeConnettore As String = ""
        Dim stringaFiltroOrdinamento As String = ""
        Dim stringaTitolo As String = ""

        ' Every Tag read below is late-bound; a Tag lacking one of these members raises a runtime
        ' error before any branch runs.
        NodoSelezionato = Albero.SelectedNode
        TipoNodo = NodoSelezionato.Tag.TipoNodo
        NomeServer = NodoSelezionato.Tag.NomeServer
        NomeDatabase = NodoSelezionato.Tag.NomeDataBase
        IIDConnettore = NodoSelezionato.Tag.GUIDConnettore
        NomeConnettore = NodoSelezionato.Tag.NomeConnettore
        'selezione del nodo
        Select Case TipoNodo
            ' This code does no work of its own for root, area, site and server nodes, nor for the
            ' later single-type cases; it hands the node to whoever subscribes to
            ' RichiestaRicerca.
            Case TipoNodoAlberoStruttura.IdNodoRoot, TipoNodoAlberoStruttura.IdNodoArea, TipoNodoAlberoStruttura.IdNodoSiti,
                 TipoNodoAlberoStruttura.ServerAggiornabile, TipoNodoAlberoStruttura.ServerLegacy
                RaiseEvent RichiestaRicerca(NodoSelezionato)
            Case TipoNodoAlberoStruttura.IDNodoOggettiHardware
                Dim FormRichiesta As New FormCercaOggettiInListaApprovazione
                ' The list event is raised only when the dialog returns True; on False nothing
                ' follows. Its last argument is the localized resource text, a space, then the
                ' connector name.
                If FormRichiesta.ShowDialogConDati(IIDConnettore, stringaFiltroOrdinamento, stringaTitolo) Then
                    RaiseEvent RichiestaListaApprovazioneOggettiHardware(IIDConnettore, NomeServer, NomeDatabase, ConnectionTimeOut_internal, NodoSelezionato.Tag.NomeServerConnettore, stringaFiltroOrdinamento, stringaTitolo, My.Resources.Elenco_oggetti_hardware_approvati_di & " " & NomeConnettore)
                End If
            Case TipoNodoAlberoStruttura.IDNodoPostazioni
                Dim FormRichiesta As New FormCercaPostazioniInListaApprovazione
                If FormRichiesta.ShowDialogConDati(IIDConnettore, stringaFiltroOrdinamento, stringaTitolo) Then
                    RaiseEvent RichiestaListaApprovazionePostazioni(IIDConnettore, NomeServer, NomeDatabase, ConnectionTimeOut_internal, NodoSelezionato.Tag.NomeServerConnettore, stringaFiltroOrdinamento, stringaTitolo, My.Resources.Elenco_postazioni_approvate_di & " " & NomeConnettore)
                End If
            Case TipoNodoAlberoStruttura.IDNodoModelloHardware
                RaiseEvent RichiestaRicerca(NodoSelezionato)
            Case TipoNodoAlberoStruttura.IDNodoPostazione250
                RaiseEvent RichiestaRicerca(NodoSelezionato)
            Case TipoNodoAlberoStruttura.IDNodoApplicazione
                RaiseEvent RichiestaRicerca(NodoSelezionato)
            Case TipoNodoAlberoStruttura.IDNodoVoceLicenza
                RaiseEvent RichiestaRicerca(NodoSelezionato)
            Case TipoNodoAlberoStruttura.IDNodoPolicy
                RaiseEvent RichiestaRicerca(NodoSelezionato)
            Case TipoNodoAlberoStruttura.IDNodoRuoli
                RaiseEvent RichiestaRicerca(NodoSelezionato)
            Case TipoNodoAlberoStruttura.IDNodoTipoDoc
                RaiseEvent RichiestaRicerca(NodoSelezionato)
            Case TipoNodoAlberoStruttura.IDNodoDocumentiRoot
                RaiseEvent RichiestaRicerca(NodoSelezionato)
            Case TipoNodoAlberoStruttura.IDNodoContrattoLicenza
                RaiseEvent RichiestaRicerca(NodoSelezionato)
            Case TipoNodoAlberoStruttura.IDNodoHardware
                ' If substitutes an empty Guid for a Nothing Tag value, so missing levels of the
                ' location path arrive as Guid.Empty rather than as null.
                IIDOrganizzazione = If(NodoSelezionato.Tag.SIDOrganizzazione, New Guid)
                IIDArea = If(NodoSelezionato.Tag.SIDArea, New Guid)
                IIDSito = If(NodoSelezionato.Tag.SIDSito, New Guid)
                IIdBuilding = If(NodoSelezionato.Tag.SIdBuilding, New Guid)
                IIDPiano = If(NodoSelezionato.Tag.SIDPiano, New Guid)
                IIDRoom = If(NodoSelezionato.Tag.SIDRoom, New Guid)
                IIDPostazione = If(NodoSelezionato.Tag.SIDPostazione, New Guid)
                IIDHardware = If(NodoSelezionato.Tag.SIDHardware, New Guid)

                ' MostraHardware runs only when RecuperaPosizioneOggetto returns True; a False
                ' result skips the display step.
                If RecuperaPosizioneOggetto(NomeServer, NomeDatabase, IIDOrganizzazione, IIDArea, IIDSito, IIdBuilding, IIDPiano, IIDRoom, IIDPostazione) Then
                    MostraHardware(NomeServer, NomeDatabase, IIDOrganizzazione, IIDArea, IIDSito, IIdBuilding, IIDPiano, IIDRoom, IIDPostazione, IIDHardware)
                End If
            Case TipoNodoAlberoStruttura.IDNodoPostazione
                IIDOrganizzazione = If(NodoSelezionato.Tag.SIDOrganizzazione, New Guid)
                IIDArea = If(NodoSelezionato.Tag.SIDArea, New Guid)
                IIDSito = If(NodoSelezionato.Tag.SIDSito, New Guid)
                IIdBuilding = If(NodoSelezionato.Tag.SIdBuilding, New Guid)
                IIDPiano = If(NodoSelezionato.Tag.SIDPiano, New Guid)
                IIDRoom = If(NodoSelezionato.Tag.SIDRoom, New Guid)
                IIDPostazione = If(NodoSelezionato.Tag.SIDPostazione, New Guid)

                ' This follows the hardware branch without the hardware ID: the position lookup
                ' decides whether MostraPostazione is called.
                If RecuperaPosizioneOggetto(NomeServer, NomeDatabase, IIDOrganizzazione, IIDArea, IIDSito, IIdBuilding, IIDPiano, IIDRoom, IIDPostazione) Then
                    MostraPostazione(NomeServer, NomeDatabase, IIDOrganizzazione, IIDArea, IIDSito, IIdBuilding, IIDPiano, IIDRoom, IIDPostazione)
                End If
        End Select

    End Sub

End Class
