' Adds the global Tools branch to the structure tree under a database node that has already been
' opened, choosing its folders from the database version, the caller's server role and the edition
' read back from the database. Server name, database name, configuration and version are read once
' from the parent's tag and copied onto every node created, so each node carries its own
' connection context. The per-folder loaders CaricaEstensioniFilePrimoValore,
' CaricaSoftwareProvidersPrimoValore, CaricaDriverClassesPrimoValore and the two print-template
' loaders are each called only after their folder's tag and icons are set.
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliStampa

Partial Public Class Asset
    Inherits UserControl

#Region "Metodi privati"


    ''' <summary>
    ''' Builds the Tools branch under NodoPadre. Email management and Extensions depend on the
    ''' database version and on the user being sysadmin or db owner. Software providers depend
    ''' on the version only, and Driver classes are always added. The print template folders
    ''' depend on the version and on the edition read from the database. NodoPadre.Tag is read
    ''' late bound, so it must expose NodoAperto, NomeServer, NomeDataBase,
    ''' ConfigurazioneLanleRix and VersioneDataBase, or the call fails at run time.
    ''' </summary>
    Private Sub CaricaStrumentiGlobali(ByVal NodoPadre As TreeNode)
        Dim NodoDati As New TreeNode
        ' The flag is set on the parent's tag before any child node exists. It stays set even if a
        ' later step stops the method partway through.
        NodoPadre.Tag.NodoAperto = True
        Dim NomeServer As String = NodoPadre.Tag.NomeServer
        Dim NomeDataBase As String = NodoPadre.Tag.NomeDataBase
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        Dim VersioneDataBase As Version = NodoPadre.Tag.VersioneDataBase
        ' The stored-procedure helper is built with the control's connection timeout. It is used
        ' only by the edition checks in the print-template section below.
        Dim StoredProc As New SP(ConnectionTimeOut_internal)
        ' Nodes.Add(String) appends a new TreeNode at the end of the parent's children and returns
        ' it. The placeholder node created on the Dim line is therefore replaced here and never
        ' used.
        NodoDati = NodoPadre.Nodes.Add(My.Resources.Strumenti)
        ' Tag is typed Object, so this property and every property set on a Tag below is resolved
        ' at run time. The TipoNodoAlberoStruttura value given to each TipoNodo is the only thing
        ' that tells one node kind from another. Keep each value in step with its folder when
        ' adding or moving nodes.
        NodoDati.Tag = New TipoNodo(TipoNodoAlberoStruttura.StrumentiGlobali)
        NodoDati.Tag.NomeServer = NomeServer
        NodoDati.Tag.NomeDataBase = NomeDataBase
        NodoDati.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
        NodoDati.Tag.VersioneDataBase = VersioneDataBase
        ' IndexOfKey returns -1 when the key is not in the image list. In that case the node is
        ' shown without an icon rather than raising an error.
        NodoDati.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
        NodoDati.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
        Dim NodoEmail As TreeNode
        Select Case VersioneDataBase
            Case New Version(3, 0, 0) To New Version(3, 0, 1)
                ' The role check runs once in whichever branch is taken, and it hits the database
                ' each time. When it returns False, this range adds nothing to the Tools folder
                ' before Driver classes.
                If FunzioniRentador.UtenteSysAdminODBOwner(NomeServer, NomeDataBase, ConnectionTimeOut_internal) Then
                    'Aggiungo il nodo-cartella Gestione eMail agli strumenti
                    NodoEmail = NodoDati.Nodes.Add(My.Resources.Gestione_eMail)
                    NodoEmail.Tag = New TipoNodo(TipoNodoAlberoStruttura.GestioneEmail)
                    NodoEmail.Tag.NomeServer = NomeServer
                    NodoEmail.Tag.NomeDataBase = NomeDataBase
                    NodoEmail.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                    NodoEmail.Tag.VersioneDataBase = VersioneDataBase
                    NodoEmail.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                    NodoEmail.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                    'Aggiungo il nodo Configurazione agli strumenti
                    Dim NodoImpostazioni As TreeNode = NodoEmail.Nodes.Add(My.Resources.Configurazione)
                    NodoImpostazioni.Tag = New TipoNodo(TipoNodoAlberoStruttura.ConfigurazioneEmail)
                    NodoImpostazioni.Tag.NomeServer = NomeServer
                    NodoImpostazioni.Tag.NomeDataBase = NomeDataBase
                    NodoImpostazioni.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                    NodoImpostazioni.Tag.VersioneDataBase = VersioneDataBase
                    NodoImpostazioni.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EMAIL)
                    NodoImpostazioni.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EMAIL)

                    'Aggiungo il nodo Log errori agli strumenti
                    Dim NodoLog As TreeNode = NodoEmail.Nodes.Add(My.Resources.Log_errori)
                    ' The error-log node uses its own icon for both selected and unselected
                    ' states. Its tag type LogEmailErrori appears only in the two lower version
                    ' ranges.
                    NodoLog.Tag = New TipoNodo(TipoNodoAlberoStruttura.LogEmailErrori)
                    NodoLog.Tag.NomeServer = NomeServer
                    NodoLog.Tag.NomeDataBase = NomeDataBase
                    NodoLog.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                    NodoLog.Tag.VersioneDataBase = VersioneDataBase
                    NodoLog.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EMAIL_LOG)
                    NodoLog.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EMAIL_LOG)
                End If

            ' This range builds the same email folder as the one above and then also adds
            ' Extensions. Both additions stay behind the same role check.
            Case New Version(3, 0, 2) To New Version(3, 0, 3)
                If FunzioniRentador.UtenteSysAdminODBOwner(NomeServer, NomeDataBase, ConnectionTimeOut_internal) Then
                    'Aggiungo il nodo-cartella Gestione eMail agli strumenti
                    NodoEmail = NodoDati.Nodes.Add(My.Resources.Gestione_eMail)
                    NodoEmail.Tag = New TipoNodo(TipoNodoAlberoStruttura.GestioneEmail)
                    NodoEmail.Tag.NomeServer = NomeServer
                    NodoEmail.Tag.NomeDataBase = NomeDataBase
                    NodoEmail.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                    NodoEmail.Tag.VersioneDataBase = VersioneDataBase
                    NodoEmail.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                    NodoEmail.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                    'Aggiungo il nodo Configurazione agli strumenti
                    Dim NodoImpostazioni As TreeNode = NodoEmail.Nodes.Add(My.Resources.Configurazione)
                    NodoImpostazioni.Tag = New TipoNodo(TipoNodoAlberoStruttura.ConfigurazioneEmail)
                    NodoImpostazioni.Tag.NomeServer = NomeServer
                    NodoImpostazioni.Tag.NomeDataBase = NomeDataBase
                    NodoImpostazioni.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                    NodoImpostazioni.Tag.VersioneDataBase = VersioneDataBase
                    NodoImpostazioni.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EMAIL)
                    NodoImpostazioni.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EMAIL)

                    'Aggiungo il nodo Log errori agli strumenti
                    Dim NodoLog As TreeNode = NodoEmail.Nodes.Add(My.Resources.Log_errori)
                    NodoLog.Tag = New TipoNodo(TipoNodoAlberoStruttura.LogEmailErrori)
                    NodoLog.Tag.NomeServer = NomeServer
                    NodoLog.Tag.NomeDataBase = NomeDataBase
                    NodoLog.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                    NodoLog.Tag.VersioneDataBase = VersioneDataBase
                    NodoLog.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EMAIL_LOG)
                    NodoLog.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EMAIL_LOG)

                    'Aggiungo il nodo-cartella Estensioni agli strumenti
                    Dim NodoEstensioni As TreeNode = NodoDati.Nodes.Add(My.Resources.Estensioni)
                    NodoEstensioni.Tag = New TipoNodo(TipoNodoAlberoStruttura.Estensioni)
                    NodoEstensioni.Tag.NomeServer = NomeServer
                    NodoEstensioni.Tag.NomeDataBase = NomeDataBase
                    NodoEstensioni.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                    NodoEstensioni.Tag.VersioneDataBase = VersioneDataBase
                    NodoEstensioni.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                    NodoEstensioni.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                    ' The Extensions loader is called only after the folder's tag has been filled
                    ' with server, database, configuration and version.
                    CaricaEstensioniFilePrimoValore(NodoEstensioni)
                End If

            ' Case Else is the only branch that adds the Eventi and Posta inviata nodes and the
            ' Software providers folder. It is also the only branch with no Log errori node, so
            ' the email folder here holds Configurazione, Eventi and Posta inviata, in that order.
            Case Else
                If FunzioniRentador.UtenteSysAdminODBOwner(NomeServer, NomeDataBase, ConnectionTimeOut_internal) Then
                    'Aggiungo il nodo-cartella Gestione eMail agli strumenti
                    NodoEmail = NodoDati.Nodes.Add(My.Resources.Gestione_eMail)
                    NodoEmail.Tag = New TipoNodo(TipoNodoAlberoStruttura.GestioneEmail)
                    NodoEmail.Tag.NomeServer = NomeServer
                    NodoEmail.Tag.NomeDataBase = NomeDataBase
                    NodoEmail.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                    NodoEmail.Tag.VersioneDataBase = VersioneDataBase
                    NodoEmail.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                    NodoEmail.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                    'Aggiungo il nodo Configurazione agli strumenti
                    Dim NodoImpostazioni As TreeNode
                    NodoImpostazioni = NodoEmail.Nodes.Add(My.Resources.Configurazione)
                    NodoImpostazioni.Tag = New TipoNodo(TipoNodoAlberoStruttura.ConfigurazioneEmail)
                    NodoImpostazioni.Tag.NomeServer = NomeServer
                    NodoImpostazioni.Tag.NomeDataBase = NomeDataBase
                    NodoImpostazioni.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                    NodoImpostazioni.Tag.VersioneDataBase = VersioneDataBase
                    NodoImpostazioni.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EMAIL)
                    NodoImpostazioni.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EMAIL)

                    'Aggiungo il nodo Eventi agli strumenti
                    Dim NodoEventi As TreeNode
                    NodoEventi = NodoEmail.Nodes.Add(My.Resources.Eventi)
                    ' The events node is tagged ConfigurazioneEventiTrigger and uses the event
                    ' icon for both states. It is added only when the role check above passes.
                    NodoEventi.Tag = New TipoNodo(TipoNodoAlberoStruttura.ConfigurazioneEventiTrigger)
                    NodoEventi.Tag.NomeServer = NomeServer
                    NodoEventi.Tag.NomeDataBase = NomeDataBase
                    NodoEventi.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                    NodoEventi.Tag.VersioneDataBase = VersioneDataBase
                    NodoEventi.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO)
                    NodoEventi.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_EVENTO)

                    'Aggiungo il nodo Posta inviata agli strumenti
                    Dim NodoPostaInviata As TreeNode
                    NodoPostaInviata = NodoEmail.Nodes.Add(My.Resources.Posta_inviata)
                    ' Sent mail is tagged LogEmailInviate, which is separate from the
                    ' LogEmailErrori type used for the error log in the lower ranges.
                    NodoPostaInviata.Tag = New TipoNodo(TipoNodoAlberoStruttura.LogEmailInviate)
                    NodoPostaInviata.Tag.NomeServer = NomeServer
                    NodoPostaInviata.Tag.NomeDataBase = NomeDataBase
                    NodoPostaInviata.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                    NodoPostaInviata.Tag.VersioneDataBase = VersioneDataBase
                    NodoPostaInviata.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTA_INVIATA)
                    NodoPostaInviata.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTA_INVIATA)

                    'Aggiungo il nodo-cartella Estensioni agli strumenti
                    Dim NodoEstensioni As TreeNode = NodoDati.Nodes.Add(My.Resources.Estensioni)
                    NodoEstensioni.Tag = New TipoNodo(TipoNodoAlberoStruttura.Estensioni)
                    NodoEstensioni.Tag.NomeServer = NomeServer
                    NodoEstensioni.Tag.NomeDataBase = NomeDataBase
                    NodoEstensioni.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                    NodoEstensioni.Tag.VersioneDataBase = VersioneDataBase
                    NodoEstensioni.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                    NodoEstensioni.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                    CaricaEstensioniFilePrimoValore(NodoEstensioni)
                End If

                'Aggiungo il nodo-cartella Software providers agli strumenti
                Dim NodoSoftwareProviders As TreeNode
                NodoSoftwareProviders = NodoDati.Nodes.Add(My.Resources.Software_providers)
                NodoSoftwareProviders.Tag = New TipoNodo(TipoNodoAlberoStruttura.SoftwareProviders)
                NodoSoftwareProviders.Tag.NomeServer = NomeServer
                NodoSoftwareProviders.Tag.NomeDataBase = NomeDataBase
                NodoSoftwareProviders.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                NodoSoftwareProviders.Tag.VersioneDataBase = VersioneDataBase
                NodoSoftwareProviders.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                NodoSoftwareProviders.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                ' The loader receives the Software providers folder after its tag is complete,
                ' matching the pattern used for the other loaders.
                CaricaSoftwareProvidersPrimoValore(NodoSoftwareProviders)
        End Select
        ' Driver classes is added after the Select for every version and role. Its place among the
        ' Tools children depends only on how many folders the Select added before it.
        Dim NodoDriverClasses As TreeNode = NodoDati.Nodes.Add(My.Resources.Classi_di_driver)
        NodoDriverClasses.Tag = New TipoNodo(TipoNodoAlberoStruttura.DriverClasses)
        NodoDriverClasses.Tag.NomeServer = NomeServer
        NodoDriverClasses.Tag.NomeDataBase = NomeDataBase
        NodoDriverClasses.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
        NodoDriverClasses.Tag.VersioneDataBase = VersioneDataBase
        NodoDriverClasses.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
        NodoDriverClasses.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
        ' The Driver classes loader is called for every database, unlike the Extensions and
        ' Software providers loaders, which depend on the version branch taken.
        CaricaDriverClassesPrimoValore(NodoDriverClasses)

        ' This version test picks one of two print-template layouts. For example, 3.4.9 takes the
        ' older layout with the ...250 loader, while 3.5.0 and anything above take the newer one
        ' with the ...350 loader. This test is separate from the Select above, so its outcome does
        ' not depend on which Select case ran.
        If VersioneDataBase < New Version(3, 5, 0) Then


            ' Older layout: one Moduli di stampa folder holding hardware templates and, unless the
            ' edition is DEMO, hardware ticket templates. Both are direct children of this folder.
            Dim NodoStampeCartella As TreeNode = NodoDati.Nodes.Add(My.Resources.Moduli_di_stampa)
            NodoStampeCartella.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuliStampaCartella)
            NodoStampeCartella.Tag.NomeServer = NomeServer
            NodoStampeCartella.Tag.NomeDataBase = NomeDataBase
            NodoStampeCartella.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
            NodoStampeCartella.Tag.VersioneDataBase = VersioneDataBase
            NodoStampeCartella.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
            NodoStampeCartella.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

            ' The tag type ModuliStampaGlobaliHardware is reused in the newer layout. A handler
            ' keyed on the tag type sees the same node kind in both layouts; only the loader
            ' called differs.
            Dim NodoStampeHardware As TreeNode = NodoStampeCartella.Nodes.Add(My.Resources.Moduli_di_stampa_hardware)
            NodoStampeHardware.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuliStampaGlobaliHardware)
            NodoStampeHardware.Tag.NomeServer = NomeServer
            NodoStampeHardware.Tag.NomeDataBase = NomeDataBase
            NodoStampeHardware.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
            NodoStampeHardware.Tag.VersioneDataBase = VersioneDataBase
            NodoStampeHardware.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
            NodoStampeHardware.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
            ' Here the TipoModulo argument is what tells the ...250 loader which kind of template
            ' to list.
            CaricaModuliStampaGlobaliPrimoValore250(NodoStampeHardware, TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE)

            ' The Trial edition gets no ticket templates. The edition comes from the database
            ' through LX002, not from the ConfigurazioneLanleRix value in the tag.
            ' ConfigurazioneLanleRix.DEMO names the member, whatever the local holds.
            If StoredProc.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer, NomeDataBase) <> ConfigurazioneLanleRix.DEMO Then
                ' The older layout has only hardware ticket templates, with no generic,
                ' workstation or service ticket folders.
                Dim NodoStampeTickets As TreeNode = NodoStampeCartella.Nodes.Add(My.Resources.Moduli_per_ticket_di_supporto_su_oggetti_hardware)
                NodoStampeTickets.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuliStampaTicketHardware)
                NodoStampeTickets.Tag.NomeServer = NomeServer
                NodoStampeTickets.Tag.NomeDataBase = NomeDataBase
                NodoStampeTickets.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                NodoStampeTickets.Tag.VersioneDataBase = VersioneDataBase
                NodoStampeTickets.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                NodoStampeTickets.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                ' The ticket folder reuses TipoNodoAlberoStruttura.ModuliStampaTicketHardware, the
                ' same tag type given to the hardware ticket node in the newer layout.
                CaricaModuliStampaGlobaliPrimoValore250(NodoStampeTickets, TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE)
            End If
        Else
            ' Newer layout: Moduli di stampa globali holds an Asset folder and, unless the edition
            ' is DEMO, a Ticket di supporto folder. Asset is always created first, so it is always
            ' listed first.
            Dim NodoStampeCartella As TreeNode = NodoDati.Nodes.Add(My.Resources.Moduli_di_stampa_globali)
            NodoStampeCartella.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuliStampaCartella)
            NodoStampeCartella.Tag.NomeServer = NomeServer
            NodoStampeCartella.Tag.NomeDataBase = NomeDataBase
            NodoStampeCartella.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
            NodoStampeCartella.Tag.VersioneDataBase = VersioneDataBase
            NodoStampeCartella.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
            NodoStampeCartella.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

            ' The Asset folder is tagged ModuliStampaCartellaAsset. It has no loader of its own;
            ' only its child folders are filled.
            Dim NodoAsset As TreeNode = NodoStampeCartella.Nodes.Add(My.Resources.Asset)
            NodoAsset.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuliStampaCartellaAsset)
            NodoAsset.Tag.NomeServer = NomeServer
            NodoAsset.Tag.NomeDataBase = NomeDataBase
            NodoAsset.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
            NodoAsset.Tag.VersioneDataBase = VersioneDataBase
            NodoAsset.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
            NodoAsset.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

            ' Enterprise service templates exist only for the Concentratore_LanleRix_OEM
            ' edition. They are added before workstations and hardware, so they are listed
            ' first under Asset.
            If StoredProc.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer, NomeDataBase) = ConfigurazioneLanleRix.ENTERPRISE Then
                Dim NodoStampeServizi As TreeNode = NodoAsset.Nodes.Add(My.Resources.Moduli_per_servizi_enterprise)
                NodoStampeServizi.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuliStampaServizi)
                NodoStampeServizi.Tag.NomeServer = NomeServer
                NodoStampeServizi.Tag.NomeDataBase = NomeDataBase
                NodoStampeServizi.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                NodoStampeServizi.Tag.VersioneDataBase = VersioneDataBase
                NodoStampeServizi.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                NodoStampeServizi.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                CaricaModuliStampaGlobaliPrimoValore350(NodoStampeServizi, TipoModulo.MODULO_STAMPA_SERVIZIO_ENTERPRISE)
            End If

            ' Workstation templates are added for every edition. They are listed after the service
            ' folder when it exists, and first otherwise.
            Dim NodoPostazioni As TreeNode = NodoAsset.Nodes.Add(My.Resources.Moduli_per_postazioni)
            NodoPostazioni.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuliStampaPostazione)
            NodoPostazioni.Tag.NomeServer = NomeServer
            NodoPostazioni.Tag.NomeDataBase = NomeDataBase
            NodoPostazioni.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
            NodoPostazioni.Tag.VersioneDataBase = VersioneDataBase
            NodoPostazioni.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
            NodoPostazioni.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
            ' This call and the one for hardware share the ...350 loader. Only the TipoModulo
            ' value differs, which picks what each folder lists.
            CaricaModuliStampaGlobaliPrimoValore350(NodoPostazioni, TipoModulo.MODULO_STAMPA_POSTAZIONE)

            Dim NodoStampeHardware As TreeNode = NodoAsset.Nodes.Add(My.Resources.Moduli_per_oggetti_hardware)
            NodoStampeHardware.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuliStampaGlobaliHardware)
            NodoStampeHardware.Tag.NomeServer = NomeServer
            NodoStampeHardware.Tag.NomeDataBase = NomeDataBase
            NodoStampeHardware.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
            NodoStampeHardware.Tag.VersioneDataBase = VersioneDataBase
            NodoStampeHardware.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
            NodoStampeHardware.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
            ' For an ENTERPRISE edition, Asset ends up holding three folders: services,
            ' workstations and hardware, in that order. For other editions it holds only the last
            ' two.
            CaricaModuliStampaGlobaliPrimoValore350(NodoStampeHardware, TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE)

            ' This check guards the whole ticket subtree. When the edition read back is DEMO, the
            ' print folder holds only Asset.
            If StoredProc.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer, NomeDataBase) <> ConfigurazioneLanleRix.DEMO Then
                ' The ticket folder is added to NodoStampeCartella, so it sits beside Asset rather
                ' than inside it. It has no loader of its own.
                Dim NodoStampeTickets As TreeNode = NodoStampeCartella.Nodes.Add(My.Resources.Ticket_di_supporto)
                NodoStampeTickets.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuliStampaTicket)
                NodoStampeTickets.Tag.NomeServer = NomeServer
                NodoStampeTickets.Tag.NomeDataBase = NomeDataBase
                NodoStampeTickets.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                NodoStampeTickets.Tag.VersioneDataBase = VersioneDataBase
                NodoStampeTickets.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                NodoStampeTickets.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                ' Generic ticket templates are created first, so they lead the ticket folder in
                ' every edition that reaches this point.
                Dim NodoStampeTicketsGenerici As TreeNode = NodoStampeTickets.Nodes.Add(My.Resources.Moduli_generici_per_ticket_di_supporto)
                NodoStampeTicketsGenerici.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuliStampaTicketAssetGeneric)
                NodoStampeTicketsGenerici.Tag.NomeServer = NomeServer
                NodoStampeTicketsGenerici.Tag.NomeDataBase = NomeDataBase
                NodoStampeTicketsGenerici.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                NodoStampeTicketsGenerici.Tag.VersioneDataBase = VersioneDataBase
                NodoStampeTicketsGenerici.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                NodoStampeTicketsGenerici.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                CaricaModuliStampaGlobaliPrimoValore350(NodoStampeTicketsGenerici, TipoModulo.MODULO_STAMPA_TICKET_GENERICO)

                ' The enterprise check is nested inside the non-DEMO block. The service ticket
                ' folder therefore needs both checks to pass, and it lands second, between generic
                ' and workstation tickets.
                If StoredProc.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer, NomeDataBase) = ConfigurazioneLanleRix.ENTERPRISE Then
                    Dim NodoStampeTicketsServizi As TreeNode = NodoStampeTickets.Nodes.Add(My.Resources.Moduli_per_ticket_di_supporto_su_servizi_enterprise)
                    NodoStampeTicketsServizi.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuliStampaTicketServizio)
                    NodoStampeTicketsServizi.Tag.NomeServer = NomeServer
                    NodoStampeTicketsServizi.Tag.NomeDataBase = NomeDataBase
                    NodoStampeTicketsServizi.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                    NodoStampeTicketsServizi.Tag.VersioneDataBase = VersioneDataBase
                    NodoStampeTicketsServizi.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                    NodoStampeTicketsServizi.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                    CaricaModuliStampaGlobaliPrimoValore350(NodoStampeTicketsServizi, TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE)
                End If

                ' Workstation ticket templates are added for every non-DEMO edition. Their tag
                ' type ModuliStampaTicketPostazione is used only in the newer layout.
                Dim NodoStampeTicketsPostazioni As TreeNode = NodoStampeTickets.Nodes.Add(My.Resources.Moduli_per_ticket_di_supporto_su_postazioni)
                NodoStampeTicketsPostazioni.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuliStampaTicketPostazione)
                NodoStampeTicketsPostazioni.Tag.NomeServer = NomeServer
                NodoStampeTicketsPostazioni.Tag.NomeDataBase = NomeDataBase
                NodoStampeTicketsPostazioni.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                NodoStampeTicketsPostazioni.Tag.VersioneDataBase = VersioneDataBase
                NodoStampeTicketsPostazioni.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                NodoStampeTicketsPostazioni.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                CaricaModuliStampaGlobaliPrimoValore350(NodoStampeTicketsPostazioni, TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE)

                ' The last ticket child uses the same resource caption and the same
                ' ModuliStampaTicketHardware tag type as the ticket folder in the older layout.
                ' Here it is loaded with the ...350 loader instead of the ...250 one.
                Dim NodoStampeTicketsHardware As TreeNode = NodoStampeTickets.Nodes.Add(My.Resources.Moduli_per_ticket_di_supporto_su_oggetti_hardware)
                NodoStampeTicketsHardware.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuliStampaTicketHardware)
                NodoStampeTicketsHardware.Tag.NomeServer = NomeServer
                NodoStampeTicketsHardware.Tag.NomeDataBase = NomeDataBase
                NodoStampeTicketsHardware.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                NodoStampeTicketsHardware.Tag.VersioneDataBase = VersioneDataBase
                NodoStampeTicketsHardware.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                NodoStampeTicketsHardware.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                CaricaModuliStampaGlobaliPrimoValore350(NodoStampeTicketsHardware, TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE)
            End If
        End If
    End Sub


#End Region


End Class
