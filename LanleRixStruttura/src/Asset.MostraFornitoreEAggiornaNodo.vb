' Part of the Asset user control that drives the Albero TreeView. MostraFornitore and
' MostraContratto scan the root nodes for the one whose tag matches a server and database name,
' build a supplier or contract TipoNodo tag, and hand both nodes to CaricaOrganizzazioni.
' AggiornaNodo refreshes an existing node's icon and text, choosing a routine by the node's type
' and, for workstations, by the database version. Node tags are read through late binding, so
' every tag reached here must expose the properties the code asks for.
Imports LanleRix.Forms.GestoreForm
Imports LanleRix.ImageControls
Imports LanleRix.IconeHardware
Imports LanleRix.StoredProcedures.SP
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry.RegolaggiUtente
Imports LanleRix.Registry.GestoreRegistry
Imports LanleRix.ModuliComuni.Strumenti
Imports LanleRix.ModuliComuni.GestioneNomi

Partial Public Class Asset : Inherits UserControl

    'Carica Fornitore nel TreeView
    Public Sub MostraFornitore(NomeServer As String,
                               NomeDataBase As String,
                               SIDOrganizzazione As Guid,
                               SIDFornitore As Guid)

        ' NuovoNodo is never added to Albero in this method; it only carries the target tag passed
        ' to CaricaOrganizzazioni together with the matching database node.
        Dim NuovoNodo As New TreeNode
        Dim NodoOrganizzazioni As TreeNode = Nothing
        Dim NodoCorrente As TreeNode
        Dim NodoDataBase As TreeNode = Nothing

        Dim SP As New SP(ConnectionTimeOut_internal)

        Dim TrovatoDB As Boolean = False
        Dim ErrorHandler As Boolean
        Dim AbortCaller As Boolean

        ' Nodes.Item(0) throws when the tree has no nodes yet; the catch turns that into
        ' ErrorHandler = True, so the method then does nothing and raises no error.
        Try

            'primo nodo del TreeView
            NodoOrganizzazioni = (Albero.Nodes.Item(0))

        Catch ex As Exception
            'Il Treeview non ha ancora inserito il nodo del server!
            ErrorHandler = True
        End Try

        'se il treeview era accessibile
        If ErrorHandler = False Then

            'cerco il nodo del server e database
            NodoCorrente = NodoOrganizzazioni
            ' Starting from the first root and following NextNode visits every root node in order.
            ' Both names are upper-cased, so "srv01"/"Magazzino" matches a tag holding
            ' "SRV01"/"MAGAZZINO". Because And evaluates both sides, every root tag must have
            ' non-null NomeServer and NomeDataBase.
            Do While NodoCorrente IsNot Nothing
                If NodoCorrente.Tag.NomeServer.ToString.ToUpper = NomeServer.ToUpper And
                   NodoCorrente.Tag.NomeDataBase.ToString.ToUpper = NomeDataBase.ToUpper Then
                    'database trovato – marco il flag
                    TrovatoDB = True
                    ' The loop does not stop on a match, so when several roots match, the last one
                    ' wins.
                    NodoDataBase = NodoCorrente
                End If
                NodoCorrente = NodoCorrente.NextNode
            Loop

            'solo se il database è stato trovato
            If TrovatoDB = True Then
                'marco la versione
                Dim VersioneDB As Version = NodoDataBase.Tag.VersioneDataBase

                'IMPOSTO IL NUOVO TAG
                NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoFornitore)

                ' The organisation and supplier identifiers travel in the tag, which is the only
                ' data CaricaOrganizzazioni receives about the target node.
                NuovoNodo.Tag.SIDOrganizzazione = SIDOrganizzazione

                NuovoNodo.Tag.SIDFornitore = SIDFornitore

                ' This point is reached only when a matching root was found; otherwise the call is
                ' silently skipped.
                If AbortCaller = False Then
                    CaricaOrganizzazioni(NodoDataBase, NuovoNodo)
                End If
            End If
        End If

    End Sub

    'Carica Contratto nel TreeView
    Public Sub MostraContratto(NomeServer As String,
                               NomeDataBase As String,
                               SIDOrganizzazione As Guid,
                               SIDFornitore As Guid,
                               SIDContratto As Guid)

        ' Same flow as MostraFornitore, but the tag is typed NodoContratto and also carries the
        ' contract identifier.
        Dim NuovoNodo As New TreeNode
        Dim NodoOrganizzazioni As TreeNode = Nothing
        Dim NodoCorrente As TreeNode
        Dim NodoDataBase As TreeNode = Nothing

        Dim SP As New SP(ConnectionTimeOut_internal)

        Dim TrovatoDB As Boolean = False
        Dim ErrorHandler As Boolean
        Dim AbortCaller As Boolean

        ' Throws when the tree is empty; the catch sets ErrorHandler so no search or load takes
        ' place.
        Try

            'primo nodo del TreeView
            NodoOrganizzazioni = (Albero.Nodes.Item(0))

        Catch ex As Exception
            'Il Treeview non ha ancora inserito il nodo del server!
            ErrorHandler = True
        End Try

        'se il treeview era accessibile
        If ErrorHandler = False Then

            'cerco il nodo del server e database
            NodoCorrente = NodoOrganizzazioni
            Do While NodoCorrente IsNot Nothing
                ' Case-insensitive match on server and database; the last matching root is kept,
                ' and every root tag needs both names set.
                If NodoCorrente.Tag.NomeServer.ToString.ToUpper = NomeServer.ToUpper And
                   NodoCorrente.Tag.NomeDataBase.ToString.ToUpper = NomeDataBase.ToUpper Then
                    'database trovato – marco il flag
                    TrovatoDB = True
                    NodoDataBase = NodoCorrente
                End If
                NodoCorrente = NodoCorrente.NextNode
            Loop

            'solo se il database è stato trovato
            If TrovatoDB = True Then
                'marco la versione
                Dim VersioneDB As Version = NodoDataBase.Tag.VersioneDataBase

                'IMPOSTO IL NUOVO TAG NODO - contratto
                NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoContratto)

                NuovoNodo.Tag.SIDOrganizzazione = SIDOrganizzazione

                NuovoNodo.Tag.SIDFornitore = SIDFornitore

                ' The contract identifier is the only tag field this method adds beyond those set
                ' by MostraFornitore.
                NuovoNodo.Tag.SIDContratto = SIDContratto

                If AbortCaller = False Then
                    ' Receives the database node found by the scan and the tagged carrier node.
                    CaricaOrganizzazioni(NodoDataBase, NuovoNodo)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Refreshes a single existing node in place. Node types other than hardware and workstation
    ''' fall through the Select and leave the node unchanged.
    ''' </summary>
    Public Sub AggiornaNodo(Nodo As TreeNode)

        ' DirectCast throws InvalidCastException if the tag is not a TipoNodo, so only nodes
        ' created with a TipoNodo tag can be refreshed.
        Dim TagCorrente As TipoNodo = DirectCast(Nodo.Tag, TipoNodo)

        Dim VersioneDB As Version = TagCorrente.VersioneDataBase

        Dim TipoCorrente As TipoNodoAlberoStruttura = Nodo.Tag.TipoNodo

        Select Case TipoCorrente

            ' Both hardware node kinds share one routine and ignore the database version.
            Case TipoNodoAlberoStruttura.NodoOggettoHardware, TipoNodoAlberoStruttura.Hardware
                AggiornaNodoOggettoHardware250(Nodo)

            Case TipoNodoAlberoStruttura.NodoPostazione
                ' Version comparison picks the routine: a tag version of 2.5.0 is below 3.0.0 and
                ' goes to AggiornaNodoPostazione250, while 3.0.0 or 3.1.0 goes to
                ' AggiornaNodoPostazione300.
                If VersioneDB < New Version(3, 0, 0) Then
                    AggiornaNodoPostazione250(Nodo)
                Else
                    AggiornaNodoPostazione300(Nodo)
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Rebuilds a hardware node's icon and caption from the server, database, organisation and
    ''' hardware identifiers stored in its tag.
    ''' </summary>
    Public Sub AggiornaNodoOggettoHardware250(NodoCorrente As TreeNode)

        Dim NomeServer As String = CStr(NodoCorrente.Tag.NomeServer)
        Dim NomeDataBase As String = CStr(NodoCorrente.Tag.NomeDataBase)
        Dim SIDOrganizzazione As Guid = CType(NodoCorrente.Tag.SIDOrganizzazione, Guid)
        Dim SIDHardware As Guid = CType(NodoCorrente.Tag.SIDHardware, Guid)
        Dim IDIconaBase As Integer
        Dim TitoloIconaHardware As String

        'ASSUNZIONE: compatibile CON TUTTE le versioni delle icone ed Oggetti Hardware

        Icone_internal.GeneraStringaEstesaDescrizioneOggettoHardware(
                     NomeServer,
                     NomeDataBase,
                     SIDOrganizzazione,
                     SIDHardware)

        'legge le descrizioni
        TitoloIconaHardware = Icone_internal.StringaHardwareCorrente

        ' The title was read from StringaHardwareCorrente straight after the GeneraStringaEstesa
        ' call on the same Icone_internal object, so those two steps must keep their order.
        IDIconaBase = Icone_internal.CodiceIconaDinamicaPerSIDHardware(
                                    NomeServer,
                                    NomeDataBase,
                                    SIDOrganizzazione,
                                    SIDHardware)

        ' Setting the same index for normal and selected state keeps the icon unchanged when the
        ' user selects the node.
        NodoCorrente.ImageIndex = IDIconaBase

        NodoCorrente.SelectedImageIndex = IDIconaBase

        NodoCorrente.Text = TitoloIconaHardware

    End Sub

    ''' <summary>
    ''' Unlike the hardware routine, this passes the tag's database version to the icon lookup; the
    ''' caption lookup does not take the version.
    ''' </summary>
    Public Sub AggiornaNodoPostazione250(NodoCorrente As TreeNode)

        Dim NomeServer As String = CStr(NodoCorrente.Tag.NomeServer)
        Dim NomeDataBase As String = CStr(NodoCorrente.Tag.NomeDataBase)
        Dim VersioneDB As Version = CType(NodoCorrente.Tag.VersioneDatabase, Version)
        Dim SIDOrganizzazione As Guid = CType(NodoCorrente.Tag.SIDOrganizzazione, Guid)
        Dim SIDPostazione As Guid = CType(NodoCorrente.Tag.SIDPostazione, Guid)


        'ASSUNZIONE: compatibile CON TUTTE le versioni delle icone ed Oggetti Hardware

        NodoCorrente.ImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDPostazione(
                                    NomeServer,
                                    NomeDataBase,
                                    VersioneDB,
                                    SIDOrganizzazione,
                                    SIDPostazione)

        ' Same lookup with the same arguments, so the selected icon matches the normal one
        ' whenever the lookup returns a stable value.
        NodoCorrente.SelectedImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDPostazione(
                                    NomeServer,
                                    NomeDataBase,
                                    VersioneDB,
                                    SIDOrganizzazione,
                                    SIDPostazione)

        ' The caption comes from the workstation description looked up by organisation and
        ' workstation identifiers.
        NodoCorrente.Text = ModuliComuni_internal.LeggiDescrizionePostazione(
                                    NomeServer,
                                    NomeDataBase,
                                    SIDOrganizzazione,
                                    SIDPostazione)

    End Sub

    ''' <summary>
    ''' TreeNode is a reference type, so ByVal still lets this routine change the caller's node
    ''' directly.
    ''' </summary>
    Public Sub AggiornaNodoPostazione300(ByVal NodoCorrente As TreeNode)

        Dim NomeServer As String = CStr(NodoCorrente.Tag.NomeServer)
        Dim NomeDataBase As String = CStr(NodoCorrente.Tag.NomeDataBase)
        Dim VersioneDB As Version = CType(NodoCorrente.Tag.VersioneDatabase, Version)
        Dim SIDOrganizzazione As Guid = CType(NodoCorrente.Tag.SIDOrganizzazione, Guid)
        Dim SIDPostazione As Guid = CType(NodoCorrente.Tag.SIDPostazione, Guid)


        'ASSUNZIONE: compatibile CON TUTTE le versioni delle icone ed Oggetti Hardware

        NodoCorrente.ImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDPostazione(
                                    NomeServer,
                                    NomeDataBase,
                                    VersioneDB,
                                    SIDOrganizzazione,
                                    SIDPostazione)

        ' Selected icon uses the same lookup and arguments as ImageIndex above.
        NodoCorrente.SelectedImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDPostazione(
                                    NomeServer,
                                    NomeDataBase,
                                    VersioneDB,
                                    SIDOrganizzazione,
                                    SIDPostazione)

        NodoCorrente.Text = ModuliComuni_internal.LeggiDescrizionePostazione(
                                    NomeServer,
                                    NomeDataBase,
                                    SIDOrganizzazione,
                                    SIDPostazione)

    End Sub

    ''' <summary>
    ''' Keeps Albero covering the whole control on every resize by anchoring it at the origin and
    ''' copying the control's width and height.
    ''' </summary>
    Private Sub Asset_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        'colloca il treeview dentro ASSET

        'setting Treeview
        Albero.Top = 0
        Albero.Left = 0
        Albero.Width = Me.Width
        Albero.Height = Me.Height

    End Sub


End Class
