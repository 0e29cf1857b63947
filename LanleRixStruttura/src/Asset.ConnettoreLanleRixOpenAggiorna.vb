' Part of the Asset user control that deals with a connector service and its branch in the
' structure tree. The connector's TCP port is read from the central database, and a remote Metodi
' proxy is built for that port. The proxy is probed with Somma(1,1) before it is asked to generate
' the KiXtart script. The second method rebuilds the children of a connector node under
' BeginUpdate/EndUpdate and the hourglass/default cursor events. When the NT service is running it
' re-adds the approval lists and the update log node, and every new node's Tag receives its own
' copy of the connector's fields.
Imports LanleRix.Forms.ModuleFunzioni
Imports LanleRix.IconeHardware
Imports LanleRix.ModuliComuni
Imports LanleRix.ModuliComuni.FunzioniRentador
Imports LanleRix.ModuliComuni.StringheComuni
Imports LanleRix.Registry
Imports LanleRix.Registry.RegHandler.NomiStandard
Imports LanleRix.StoredProcedures
Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region " Metodi pubblici, privati e protetti della classe "

    ''' <summary>
    ''' Genera lo script del connettore LanleRix.
    ''' </summary>
    ''' <param name="ServerSQL">il server che contiene il database centralizzato di LanleRix.</param>
    ''' <param name="DataBase">il database centralizzato di LanleRix.</param>
    ''' <param name="ServerConnettore">il server del connettore LanleRix.</param>
    ''' <param name="ServizioNT">il servizio NT del connettore LanleRix.</param>
    ''' <returns>True: script generato; False: errore nella generazione dello script</returns>
    Public Function AggiornaScriptConnettoreLanleRix(ByVal ServerSQL As String, ByVal DataBase As String, ByVal ServerConnettore As String, ByVal ServizioNT As String) As Boolean
        ' Starts as False and is set on every branch, so True is returned only when the port is
        ' found, the probe returns 2 and script generation reports success.
        Dim Ok As Boolean = False
        Dim Porta As Integer
        Dim Risposta As Integer
        Dim Url As String
        ' The instance created next serves only to supply its runtime type to Activator.GetObject;
        ' it is then replaced by the remote proxy.
        Dim Metodo As LanleRixCon.MetodiRemoti.Metodi
        Metodo = New LanleRixCon.MetodiRemoti.Metodi

        ' The port is looked up in the central database using the control's connection timeout; -1
        ' means no port could be read, and that ends the attempt with False.
        Porta = FunzioniRentador.LeggiConfigurazionePortaDelConnettore(ServerSQL, DataBase, ConnectionTimeOut_internal, ServerConnettore, ServizioNT)
        If Porta <> -1 Then
            Url = "tcp://" & ServerConnettore & ":" & Porta & "/Metodi"

            ' Activator.GetObject only builds a transparent proxy for the URL and does not contact
            ' the server, so an unreachable or missing service shows up only on the first remote
            ' call below.
            Metodo = CType(Activator.GetObject(Metodo.GetType(), Url), LanleRixCon.MetodiRemoti.Metodi)
            ' Without a proxy there is nothing to call, so the result stays False.
            If Not (Metodo Is Nothing) Then
                ' Only the probe is guarded; an exception here is swallowed and handled through
                ' the value check that follows.
                Try
                    ' Round-trip probe: a live service answers 2. If the call throws, Risposta
                    ' keeps the Integer default 0, so the check below fails and False is returned.
                    Risposta = Metodo.Somma(1, 1)
                Catch ex As Exception
                    Dim Messaggio As String
                    Messaggio = ex.Message

                    Ok = False
                End Try
                ' Only the exact answer 2 counts as proof that the remote object is reachable and
                ' working before the real request is made.
                If Risposta = 2 Then
                    ' The script is generated on the connector side and its Boolean result becomes
                    ' this method's result; this call sits outside the Try, so an exception raised
                    ' by it reaches the caller.
                    If Metodo.GeneraScriptKiXtart Then
                        Ok = True
                    Else
                        Ok = False
                    End If
                Else
                    Ok = False
                End If
            Else
                Ok = False
            End If
        Else
            Ok = False
        End If

        ' Single exit point; the nested branches above only decide the value of Ok.
        Return Ok
    End Function

    ''' <summary>
    ''' Rebuilds the subtree of a connector node. Its Tag must expose the connector properties read
    ''' below; these reads are late-bound on an Object, so a Tag lacking one of them fails at run
    ''' time. The children that existed before are discarded and recreated from the Tag values and
    ''' the connector status.
    ''' </summary>
    Private Sub ConnettoreLanleRixOpenAggiorna(ByVal NodoSelezionato As TreeNode)
        Dim NodoTemp As TreeNode
        Dim NodoOggettoHardware As TreeNode
        Dim NodoListaApprovazioneOggettoHardware As TreeNode
        Dim GUIDConnettore As Guid
        Dim NomeConnettore As String = ""
        Dim NomeServer As String
        Dim NomeDatabase As String
        Dim NomeServizioNT As String
        Dim NomeServerConnettore As String
        Dim ApprovazioneClientRichiesta As Boolean = False
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDatabase As Version
        Dim NodoConnettoreOpen As TreeNode
        Dim CheckNodo As TreeNode
        Dim i As Integer
        Dim LastIndex As Integer
        Dim Statuto As ConnectorStatus

        ' The hourglass is requested before the database work that follows.
        RaiseEvent MostraCursoreClessidra()
        ' DoEvents lets the cursor change be processed and painted before the slower work blocks
        ' the UI thread.
        System.Windows.Forms.Application.DoEvents()

        Dim Tipo As Byte = NodoSelezionato.Tag.TipoConnettoreAggiornamento
        ' These values are copied to locals because the node's own children are about to be
        ' removed and recreated, and each new child's Tag is filled from them.
        GUIDConnettore = NodoSelezionato.Tag.GUIDConnettore
        NomeConnettore = NodoSelezionato.Tag.NomeConnettore
        NomeServerConnettore = NodoSelezionato.Tag.NomeServerConnettore
        ApprovazioneClientRichiesta = NodoSelezionato.Tag.ApprovazioneClientRichiesta
        NomeServizioNT = NodoSelezionato.Tag.NomeServizioNT
        NomeServer = NodoSelezionato.Tag.NomeServer
        NomeDatabase = NodoSelezionato.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoSelezionato.Tag.ConfigurazioneLanleRix
        VersioneDatabase = NodoSelezionato.Tag.VersioneDataBase

        ' Suspends tree repainting while nodes are removed and added; it is paired with EndUpdate
        ' at the end so the tree redraws once.
        Albero.BeginUpdate()

        ' A node with no children has no FirstNode, so clearing is skipped entirely.
        If Not NodoSelezionato.FirstNode Is Nothing Then
            CheckNodo = NodoSelezionato.FirstNode
            ' The last index fixes the number of iterations before any removal shifts the indices;
            ' i is only a counter, not a position.
            LastIndex = NodoSelezionato.LastNode.Index

            ' With three children the loop runs for i = 0, 1 and 2, removing one node per pass.
            ' This walks from the first node to the last and covers every child.
            For i = NodoSelezionato.FirstNode.Index To LastIndex
                NodoTemp = CheckNodo
                ' The next sibling is taken before Remove, because a removed node is no longer
                ' linked to its old siblings; on the last pass there is no sibling to fetch.
                If i <> LastIndex Then
                    CheckNodo = CheckNodo.NextNode
                End If
                NodoTemp.Remove()
            Next
        End If

        ' The connector's icon is recomputed from server, database, connector GUID and connector
        ' server, and Statuto is tested right after this call to decide which children come back.
        NodoSelezionato.ImageIndex = RecuperaImmagineConnettore350(NomeServer, NomeDatabase, GUIDConnettore, NomeServerConnettore, Statuto)
        ' The selected image is set to the same index so the icon does not change when the node is
        ' selected.
        NodoSelezionato.SelectedImageIndex = NodoSelezionato.ImageIndex

        ' Children are recreated only while the NT service is running; in any other status the
        ' node stays empty after the clearing above and shows only its status icon.
        If Statuto = ConnectorStatus.CONNECTOR_NTSERVICE_RUNNING Then
            ' The approval folders exist only for connectors that require client approval; the log
            ' node below is added in either case.
            If ApprovazioneClientRichiesta = True Then
                NodoConnettoreOpen = NodoSelezionato.Nodes.Add(My.Resources.Liste_di_approvazione)
                ' Tag is replaced by a new TipoNodo whose node type identifies the folder, then
                ' filled with the same connector identity and settings as the parent, plus the
                ' status just read.
                NodoConnettoreOpen.Tag = New TipoNodo(TipoNodoAlberoStruttura.ListeDiApprovazione)
                NodoConnettoreOpen.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                NodoConnettoreOpen.Tag.GUIDConnettore = GUIDConnettore
                NodoConnettoreOpen.Tag.NomeConnettore = NomeConnettore
                NodoConnettoreOpen.Tag.StatoConnettore = Statuto
                NodoConnettoreOpen.Tag.NomeServerConnettore = NomeServerConnettore
                NodoConnettoreOpen.Tag.NomeServizioNT = NomeServizioNT
                NodoConnettoreOpen.Tag.NomeServer = NomeServer
                NodoConnettoreOpen.Tag.NomeDataBase = NomeDatabase
                NodoConnettoreOpen.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                NodoConnettoreOpen.Tag.VersioneDataBase = VersioneDatabase
                NodoConnettoreOpen.Tag.ApprovazioneClientRichiesta = ApprovazioneClientRichiesta
                ' Folder nodes use a closed-folder image when unselected and an open-folder image
                ' when selected; IndexOfKey yields -1 if a key is not in the image list.
                NodoConnettoreOpen.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                NodoConnettoreOpen.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                ' Rami dell'oggetto hardware.
                NodoOggettoHardware = NodoConnettoreOpen.Nodes.Add(My.Resources.Oggetti_hardware)
                ' Hardware-object folder under the approval node, carrying the same connector
                ' fields.
                NodoOggettoHardware.Tag = New TipoNodo(TipoNodoAlberoStruttura.ListeDiApprovazioneOggettoHardware)
                NodoOggettoHardware.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                NodoOggettoHardware.Tag.GUIDConnettore = GUIDConnettore
                NodoOggettoHardware.Tag.NomeConnettore = NomeConnettore
                NodoOggettoHardware.Tag.StatoConnettore = Statuto
                NodoOggettoHardware.Tag.NomeServerConnettore = NomeServerConnettore
                NodoOggettoHardware.Tag.NomeServizioNT = NomeServizioNT
                NodoOggettoHardware.Tag.NomeServer = NomeServer
                NodoOggettoHardware.Tag.NomeDataBase = NomeDatabase
                NodoOggettoHardware.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                NodoOggettoHardware.Tag.VersioneDataBase = VersioneDatabase
                NodoOggettoHardware.Tag.ApprovazioneClientRichiesta = ApprovazioneClientRichiesta
                NodoOggettoHardware.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                NodoOggettoHardware.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                ' First of two lists under the hardware folder: approved objects. The same
                ' variable is reused for the pending list, which is safe because each node is
                ' already attached to the tree when it is overwritten.
                NodoListaApprovazioneOggettoHardware = NodoOggettoHardware.Nodes.Add(My.Resources.Lista_degli_oggetti_hardware_approvati)
                NodoListaApprovazioneOggettoHardware.Tag = New TipoNodo(TipoNodoAlberoStruttura.ListeDiApprovazioneOggettoHardwareApprovati)
                NodoListaApprovazioneOggettoHardware.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                NodoListaApprovazioneOggettoHardware.Tag.GUIDConnettore = GUIDConnettore
                NodoListaApprovazioneOggettoHardware.Tag.NomeConnettore = NomeConnettore
                NodoListaApprovazioneOggettoHardware.Tag.StatoConnettore = Statuto
                NodoListaApprovazioneOggettoHardware.Tag.NomeServerConnettore = NomeServerConnettore
                NodoListaApprovazioneOggettoHardware.Tag.NomeServizioNT = NomeServizioNT
                NodoListaApprovazioneOggettoHardware.Tag.NomeServer = NomeServer
                NodoListaApprovazioneOggettoHardware.Tag.NomeDataBase = NomeDatabase
                NodoListaApprovazioneOggettoHardware.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                NodoListaApprovazioneOggettoHardware.Tag.VersioneDataBase = VersioneDatabase
                NodoListaApprovazioneOggettoHardware.Tag.ApprovazioneClientRichiesta = ApprovazioneClientRichiesta
                ' Both list nodes use the approval-list image for normal and selected state,
                ' unlike the folders.
                NodoListaApprovazioneOggettoHardware.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LISTA_APPROVAZIONI)
                NodoListaApprovazioneOggettoHardware.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LISTA_APPROVAZIONI)
                ' Second list under the hardware folder: objects waiting for approval.
                NodoListaApprovazioneOggettoHardware = NodoOggettoHardware.Nodes.Add(My.Resources.Lista_degli_oggetti_hardware_in_attesa_di_approvazione)
                NodoListaApprovazioneOggettoHardware.Tag = New TipoNodo(TipoNodoAlberoStruttura.ListeDiApprovazioneOggettoHardwareDaApprovare)
                NodoListaApprovazioneOggettoHardware.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                NodoListaApprovazioneOggettoHardware.Tag.GUIDConnettore = GUIDConnettore
                NodoListaApprovazioneOggettoHardware.Tag.NomeConnettore = NomeConnettore
                NodoListaApprovazioneOggettoHardware.Tag.StatoConnettore = Statuto
                NodoListaApprovazioneOggettoHardware.Tag.NomeServerConnettore = NomeServerConnettore
                NodoListaApprovazioneOggettoHardware.Tag.NomeServizioNT = NomeServizioNT
                NodoListaApprovazioneOggettoHardware.Tag.NomeServer = NomeServer
                NodoListaApprovazioneOggettoHardware.Tag.NomeDataBase = NomeDatabase
                NodoListaApprovazioneOggettoHardware.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                NodoListaApprovazioneOggettoHardware.Tag.VersioneDataBase = VersioneDatabase
                NodoListaApprovazioneOggettoHardware.Tag.ApprovazioneClientRichiesta = ApprovazioneClientRichiesta
                NodoListaApprovazioneOggettoHardware.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LISTA_APPROVAZIONI)
                NodoListaApprovazioneOggettoHardware.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LISTA_APPROVAZIONI)

                ' Rami delle postazioni.
                NodoOggettoHardware = NodoConnettoreOpen.Nodes.Add(My.Resources.Postazioni)
                ' Workstation folder, a sibling of the hardware folder and built the same way,
                ' reusing NodoOggettoHardware now that the previous folder is attached.
                NodoOggettoHardware.Tag = New TipoNodo(TipoNodoAlberoStruttura.ListeDiApprovazionePostazioni)
                NodoOggettoHardware.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                NodoOggettoHardware.Tag.GUIDConnettore = GUIDConnettore
                NodoOggettoHardware.Tag.NomeConnettore = NomeConnettore
                NodoOggettoHardware.Tag.StatoConnettore = Statuto
                NodoOggettoHardware.Tag.NomeServerConnettore = NomeServerConnettore
                NodoOggettoHardware.Tag.NomeServizioNT = NomeServizioNT
                NodoOggettoHardware.Tag.NomeServer = NomeServer
                NodoOggettoHardware.Tag.NomeDataBase = NomeDatabase
                NodoOggettoHardware.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                NodoOggettoHardware.Tag.VersioneDataBase = VersioneDatabase
                NodoOggettoHardware.Tag.ApprovazioneClientRichiesta = ApprovazioneClientRichiesta
                NodoOggettoHardware.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                NodoOggettoHardware.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                ' Approved-workstations list under the workstation folder.
                NodoListaApprovazioneOggettoHardware = NodoOggettoHardware.Nodes.Add(My.Resources.Lista_delle_postazioni_approvate)
                NodoListaApprovazioneOggettoHardware.Tag = New TipoNodo(TipoNodoAlberoStruttura.ListeDiApprovazionePostazioniApprovate)
                NodoListaApprovazioneOggettoHardware.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                NodoListaApprovazioneOggettoHardware.Tag.GUIDConnettore = GUIDConnettore
                NodoListaApprovazioneOggettoHardware.Tag.NomeConnettore = NomeConnettore
                NodoListaApprovazioneOggettoHardware.Tag.StatoConnettore = Statuto
                NodoListaApprovazioneOggettoHardware.Tag.NomeServerConnettore = NomeServerConnettore
                NodoListaApprovazioneOggettoHardware.Tag.NomeServizioNT = NomeServizioNT
                NodoListaApprovazioneOggettoHardware.Tag.NomeServer = NomeServer
                NodoListaApprovazioneOggettoHardware.Tag.NomeDataBase = NomeDatabase
                NodoListaApprovazioneOggettoHardware.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                NodoListaApprovazioneOggettoHardware.Tag.VersioneDataBase = VersioneDatabase
                NodoListaApprovazioneOggettoHardware.Tag.ApprovazioneClientRichiesta = ApprovazioneClientRichiesta
                NodoListaApprovazioneOggettoHardware.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LISTA_APPROVAZIONI)
                NodoListaApprovazioneOggettoHardware.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LISTA_APPROVAZIONI)
                ' Workstations waiting for approval; the node type here is the one that
                ' distinguishes this list from the approved one.
                NodoListaApprovazioneOggettoHardware = NodoOggettoHardware.Nodes.Add(My.Resources.Lista_delle_postazioni_in_attesa_di_approvazione)
                NodoListaApprovazioneOggettoHardware.Tag = New TipoNodo(TipoNodoAlberoStruttura.ListeDiApprovazionePostazioniAttesaApprovazione)
                NodoListaApprovazioneOggettoHardware.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
                NodoListaApprovazioneOggettoHardware.Tag.GUIDConnettore = GUIDConnettore
                NodoListaApprovazioneOggettoHardware.Tag.NomeConnettore = NomeConnettore
                NodoListaApprovazioneOggettoHardware.Tag.StatoConnettore = Statuto
                NodoListaApprovazioneOggettoHardware.Tag.NomeServerConnettore = NomeServerConnettore
                NodoListaApprovazioneOggettoHardware.Tag.NomeServizioNT = NomeServizioNT
                NodoListaApprovazioneOggettoHardware.Tag.NomeServer = NomeServer
                NodoListaApprovazioneOggettoHardware.Tag.NomeDataBase = NomeDatabase
                NodoListaApprovazioneOggettoHardware.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                NodoListaApprovazioneOggettoHardware.Tag.VersioneDataBase = VersioneDatabase
                NodoListaApprovazioneOggettoHardware.Tag.ApprovazioneClientRichiesta = ApprovazioneClientRichiesta
                NodoListaApprovazioneOggettoHardware.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LISTA_APPROVAZIONI)
                NodoListaApprovazioneOggettoHardware.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LISTA_APPROVAZIONI)
            End If

            ' Update-log node, added after the approval folder so it appears last among the
            ' children; it uses the log image for both states.
            NodoTemp = NodoSelezionato.Nodes.Add(My.Resources.Log_aggiornamento)
            ' Its Tag carries the connector fields copied above except NomeConnettore.
            NodoTemp.Tag = New TipoNodo(TipoNodoAlberoStruttura.LogAggiornamento)
            NodoTemp.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LOG)
            NodoTemp.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LOG)
            NodoTemp.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
            NodoTemp.Tag.GUIDConnettore = GUIDConnettore
            NodoTemp.Tag.NomeServerConnettore = NomeServerConnettore
            NodoTemp.Tag.StatoConnettore = Statuto
            NodoTemp.Tag.NomeServizioNT = NomeServizioNT
            NodoTemp.Tag.NomeServer = NomeServer
            NodoTemp.Tag.NomeDataBase = NomeDatabase
            NodoTemp.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
            NodoTemp.Tag.VersioneDataBase = VersioneDatabase
            NodoTemp.Tag.ApprovazioneClientRichiesta = ApprovazioneClientRichiesta
        End If

        ' Resumes painting so the whole rebuilt branch is drawn at once.
        Albero.EndUpdate()

        ' Restores the normal cursor that was replaced by the hourglass at the start.
        RaiseEvent MostraCursoreDefault()
    End Sub

#End Region

End Class
