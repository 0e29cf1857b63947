' Builds, under a system node of the structure TreeView, the fixed set of configuration folders
' for one database, and on later calls refreshes two of its branches. AAA_CaricaSistema reads
' server, database, configuration, database version and organization from the parent node's Tag.
' It copies them into a new TipoNodo on every folder it adds, so each folder carries its own
' context. The database version and the configuration decide which folders exist and which Carica
' loader fills each one, and each loader is called right after its folder has been created, tagged
' and given icons. The whole call sits between the wait-cursor and default-cursor events, so the
' cursor is reset even when a loader throws.
#Region "Imports"

Imports System.Data.SqlClient

Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports LanleRix.Forms
Imports LanleRix.IconeHardware
Imports LanleRix.Struttura.My.Resources

#End Region

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region "Metodi"

    ''' <summary>
    ''' Takes the system node and an optional node to reveal. When NodoPadre has no children yet, it
    ''' creates the whole folder layout. Otherwise it only reloads the enterprise service groups and
    ''' the suppliers folder when NodoEspandi is given, and adds nothing when NodoEspandi is
    ''' Nothing. Tag members are reached by late binding, so NodoPadre.Tag must expose every member
    ''' read below, and every Tag assigned here is a TipoNodo.
    ''' </summary>
    Private Sub AAA_CaricaSistema(ByRef NodoPadre As System.Windows.Forms.TreeNode,
                                  ByVal NodoEspandi As System.Windows.Forms.TreeNode)

        ' Every node variable starts as a detached New TreeNode and is replaced by the node
        ' Nodes.Add returns. Variables for branches that do not run keep that detached
        ' placeholder, unless the reload branch below clears them.
        Dim Nodo_M As New TreeNode
        Dim Nodo_HDA_Fn As New TreeNode
        ' These five values are read once from NodoPadre.Tag and stamped onto every folder created
        ' below, so any folder (and NodoEspandi in the reload checks) can be worked with without
        ' walking back to the system node.
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        ' Compared with New Version objects throughout. For example, 3.4.9 passes the 3.0.2 gates
        ' but fails every 3.5.0 gate, while 3.5.0 itself passes both because the lower bounds use
        ' >=.
        Dim VersioneDataBase As Version
        ' Organization of this system. The reload paths compare it with the SIDOrganizzazione
        ' stored on NodoEspandi's Tag before passing NodoEspandi to a loader.
        Dim SIDOrganizzazione As Guid

        ' Variables for folders that later folders are added to (Servizi enterprise, Hardware,
        ' Postazioni, Ticket di supporto, Grafici, Codici, Carico/scarico) must keep the node
        ' returned by Nodes.Add, because the children are attached through them.
        Dim Nodo_LanleRixStru As New TreeNode
        Dim Nodo_ServiziEnt As New TreeNode
        Dim Nodo_GrServiziEnt As New TreeNode
        Dim Nodo_FlagServiziEnt1 As New TreeNode
        Dim Nodo_FlagServiziEnt2 As New TreeNode
        Dim Nodo_FlagServiziEnt3 As New TreeNode
        Dim Nodo_Hdw_Fn As New TreeNode
        Dim Nodo_Hdw_Fl1 As New TreeNode
        Dim Nodo_Hdw_Fl2 As New TreeNode
        Dim Nodo_Hdw_Fl3 As New TreeNode
        Dim Nodo_Post_Fn As New TreeNode
        Dim Nodo_Post_Fl1 As New TreeNode
        Dim Nodo_Post_Fl2 As New TreeNode
        Dim Nodo_Post_Fl3 As New TreeNode
        Dim Nodo_CCosto_Fn As New TreeNode
        Dim Nodo_Usr_Fn As New TreeNode
        Dim Nodo_Usr_Fl1 As New TreeNode
        Dim Nodo_Usr_Fl2 As New TreeNode
        Dim Nodo_Usr_Fl3 As New TreeNode
        Dim Nodo_Suppo_Fn As New TreeNode
        Dim Nodo_Suppo_Grf_Fn As New TreeNode
        Dim Nodo_Suppo_Grf_Bkl As New TreeNode
        Dim Nodo_Suppo_Grf_Sla As New TreeNode
        Dim Nodo_Suppo_Grf_Val As New TreeNode
        Dim Nodo_Suppo_Fornit As New TreeNode
        Dim Nodo_Suppo_Cmt As New TreeNode
        Dim Nodo_Suppo_Cmt_Fn As New TreeNode
        Dim Nodo_Suppo_Gp_Lev_1 As New TreeNode
        Dim Nodo_Suppo_Tk_Fase_1 As New TreeNode

        ' Ticket classification folders under Codici. Exactly one from each pair Guasti/Tipi di
        ' problema and Riparazioni/Tipi di soluzione is created, chosen by the 3.5.0 gate.
        Dim Nodo_Guast_Fn As New TreeNode
        Dim Nodo_TpProb As New TreeNode
        Dim Nodo_SoluzTpProb As New TreeNode
        Dim Nodo_SospensTpProb As New TreeNode
        Dim Nodo_RiipTpProb As New TreeNode

        ' Carico/scarico container and its two children. The container's parent switches at 3.5.0,
        ' but its children are always attached to it.
        Dim Nodo_MovHdw As New TreeNode
        Dim Nodo_CaricoHdw As New TreeNode
        Dim Nodo_ScaricoHdw As New TreeNode

        ' Indice only sets how many passes the reload loop makes; the child actually visited is
        ' tracked by Nodo_Figlio.
        Dim Indice As Integer
        Dim Nodo_Figlio As TreeNode


        ' Raised before Try, so the MostraCursoreDefault in Finally pairs with it on every exit
        ' from the Try block, including an exception thrown by a loader or by a missing Tag
        ' member.
        RaiseEvent MostraCursoreClessidra()
        Try

        ' NodoPadre.Tag is read late-bound. If it is Nothing or lacks one of these members, an
        ' exception is thrown here before any node is added, and it reaches the caller after the
        ' cursor has been reset.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase
        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione


        ' No children means this system has never been built, so the full layout is created. Any
        ' existing child, even a single one, sends control to the reload branch, which never adds
        ' folders, so calling again does not add folders that are absent.
        If NodoPadre.FirstNode Is Nothing Then

            ' *** Strumenti Locali ***
            If VersioneDataBase >= New Version(3, 5, 0) Then
                ' Aggiunge il nodo
                Nodo_LanleRixStru = NodoPadre.Nodes.Add(Strumenti)
                ' Each folder gets a fresh TipoNodo whose kind identifies the folder to other
                ' code. The context copied next is complete before the loader receives the node;
                ' keep that order when adding a folder.
                Nodo_LanleRixStru.Tag = New TipoNodo(TipoNodoAlberoStruttura.LanleRixStrumenti)
                Nodo_LanleRixStru.Tag.NomeServer = NomeServer
                Nodo_LanleRixStru.Tag.NomeDataBase = NomeDataBase
                Nodo_LanleRixStru.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                Nodo_LanleRixStru.Tag.VersioneDataBase = VersioneDataBase
                Nodo_LanleRixStru.Tag.SIDOrganizzazione = SIDOrganizzazione
                ' IndexOfKey returns -1 when the key is not in the image list. ImageIndex is shown
                ' while the node is not selected and SelectedImageIndex while it is, so the
                ' closed/open folder pair switches on selection, not on expansion.
                Nodo_LanleRixStru.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                Nodo_LanleRixStru.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                ' Carica
                CaricaSistemaStrumentiLocali(Nodo_LanleRixStru)
            End If


            ' *** Servizi enterprise ***
            If VersioneDataBase >= New Version(3, 0, 2) Then

                ' Se il contesto è 3 (enterprise)
                If NodoPadre.Tag.ConfigurazioneLanleRix = LanleRix.StoredProcedures.ConfigurazioneLanleRix.Enterprise Then

                    ' Aggiunge il nodo
                    Nodo_ServiziEnt = NodoPadre.Nodes.Add(Servizi_enterprise)
                    ' Servizi enterprise needs both version 3.0.2 or later and the Enterprise
                    ' configuration. A 3.4.0 database in any other configuration gets no
                    ' enterprise folder at all.
                    Nodo_ServiziEnt.Tag = New TipoNodo(TipoNodoAlberoStruttura.ServiziEnterprise)
                    Nodo_ServiziEnt.Tag.NomeServer = NomeServer
                    Nodo_ServiziEnt.Tag.NomeDataBase = NomeDataBase
                    Nodo_ServiziEnt.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                    Nodo_ServiziEnt.Tag.VersioneDataBase = VersioneDataBase
                    Nodo_ServiziEnt.Tag.SIDOrganizzazione = SIDOrganizzazione
                    Nodo_ServiziEnt.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                    Nodo_ServiziEnt.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                    ' *** Gruppi di servizi enterprise ***

                    ' Aggiunge il nodo
                    Nodo_GrServiziEnt = Nodo_ServiziEnt.Nodes.Add(Gruppi_di_servizi_enterprise)
                    ' Gruppi di servizi enterprise must stay the first child of Servizi
                    ' enterprise. The reload branch reaches it as FirstNode of that folder, so
                    ' inserting another folder ahead of it would send the reload to the wrong
                    ' node.
                    Nodo_GrServiziEnt.Tag = New TipoNodo(TipoNodoAlberoStruttura.GruppoServiziEnterprise)
                    Nodo_GrServiziEnt.Tag.NomeServer = NomeServer
                    Nodo_GrServiziEnt.Tag.NomeDataBase = NomeDataBase
                    Nodo_GrServiziEnt.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                    Nodo_GrServiziEnt.Tag.VersioneDataBase = VersioneDataBase
                    Nodo_GrServiziEnt.Tag.SIDOrganizzazione = SIDOrganizzazione
                    Nodo_GrServiziEnt.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                    Nodo_GrServiziEnt.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                    ' Carica
                    If Not NodoEspandi Is Nothing Then
                        ' When NodoEspandi is a single enterprise service group, the two-argument
                        ' loader receives it together with the container. Any other kind, or no
                        ' node at all, falls back to the PrimoValore loader, which gets only the
                        ' container. Unlike the suppliers case below, the organization is not
                        ' compared here.
                        If NodoEspandi.Tag.TipoNodo = TipoNodoAlberoStruttura.GruppoServizioEnterprise Then
                            CaricaGruppiDiServiziEnterprise(Nodo_GrServiziEnt, NodoEspandi)
                        Else
                            CaricaGruppiDiServiziEnterprisePrimoValore(Nodo_GrServiziEnt)
                        End If

                    Else
                        CaricaGruppiDiServiziEnterprisePrimoValore(Nodo_GrServiziEnt)
                    End If

                    ' *** Tipi Flag 1 di servizi enterprise ***

                    ' Aggiunge il nodo
                    Nodo_FlagServiziEnt1 = Nodo_ServiziEnt.Nodes.Add(Flag_1)
                    ' The three enterprise flag folders follow the groups folder in the order 1,
                    ' 2, 3 and always use their PrimoValore loaders, whatever NodoEspandi is.
                    Nodo_FlagServiziEnt1.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoFlag1Enterprise)
                    Nodo_FlagServiziEnt1.Tag.NomeServer = NomeServer
                    Nodo_FlagServiziEnt1.Tag.NomeDataBase = NomeDataBase
                    Nodo_FlagServiziEnt1.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                    Nodo_FlagServiziEnt1.Tag.VersioneDataBase = VersioneDataBase
                    Nodo_FlagServiziEnt1.Tag.SIDOrganizzazione = SIDOrganizzazione
                    Nodo_FlagServiziEnt1.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                    Nodo_FlagServiziEnt1.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                    ' Carica
                    CaricaTipiFlag1ServizioEnterprisePrimoValore(Nodo_FlagServiziEnt1)

                    ' *** Tipi Flag 2 di servizi enterprise ***

                    ' Aggiunge il nodo
                    Nodo_FlagServiziEnt2 = Nodo_ServiziEnt.Nodes.Add(Flag_2)
                    Nodo_FlagServiziEnt2.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoFlag2Enterprise)
                    Nodo_FlagServiziEnt2.Tag.NomeServer = NomeServer
                    Nodo_FlagServiziEnt2.Tag.NomeDataBase = NomeDataBase
                    Nodo_FlagServiziEnt2.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                    Nodo_FlagServiziEnt2.Tag.VersioneDataBase = VersioneDataBase
                    Nodo_FlagServiziEnt2.Tag.SIDOrganizzazione = SIDOrganizzazione
                    Nodo_FlagServiziEnt2.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                    Nodo_FlagServiziEnt2.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                    ' Carica
                    CaricaTipiFlag2ServizioEnterprisePrimoValore(Nodo_FlagServiziEnt2)

                    ' *** Tipi Flag 3 di servizi enterprise ***

                    ' Aggiunge il nodo
                    Nodo_FlagServiziEnt3 = Nodo_ServiziEnt.Nodes.Add(Flag_3)
                    Nodo_FlagServiziEnt3.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoFlag3Enterprise)
                    Nodo_FlagServiziEnt3.Tag.NomeServer = NomeServer
                    Nodo_FlagServiziEnt3.Tag.NomeDataBase = NomeDataBase
                    Nodo_FlagServiziEnt3.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                    Nodo_FlagServiziEnt3.Tag.VersioneDataBase = VersioneDataBase
                    Nodo_FlagServiziEnt3.Tag.SIDOrganizzazione = SIDOrganizzazione
                    Nodo_FlagServiziEnt3.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                    Nodo_FlagServiziEnt3.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                    ' Carica
                    CaricaTipiFlag3ServizioEnterprisePrimoValore(Nodo_FlagServiziEnt3)

                End If

            End If


            ' *** Hardware ***

            ' Aggiunge il nodo
            Nodo_Hdw_Fn = NodoPadre.Nodes.Add(Hardware)
            ' Hardware is added for every version and configuration. From 3.5.0 it is also the
            ' parent of Carico/scarico, which is attached at the end, so Nodo_Hdw_Fn must be
            ' created before that step.
            Nodo_Hdw_Fn.Tag = New TipoNodo(TipoNodoAlberoStruttura.HdwFn)
            Nodo_Hdw_Fn.Tag.NomeServer = NomeServer
            Nodo_Hdw_Fn.Tag.NomeDataBase = NomeDataBase
            Nodo_Hdw_Fn.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
            Nodo_Hdw_Fn.Tag.VersioneDataBase = VersioneDataBase
            Nodo_Hdw_Fn.Tag.SIDOrganizzazione = SIDOrganizzazione
            Nodo_Hdw_Fn.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
            Nodo_Hdw_Fn.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

            ' *** Tipi di Hardware ***

            ' Aggiunge il nodo
            Nodo_M = Nodo_Hdw_Fn.Nodes.Add(Modelli_hardware)
            ' Nodo_M is reused for single-use folders: hardware models, workstation types and
            ' ticket types. Each reuse overwrites it only after the previous folder has been
            ' filled, and no later code reads its earlier value.
            Nodo_M.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoHdw)
            Nodo_M.Tag.NomeServer = NomeServer
            Nodo_M.Tag.NomeDataBase = NomeDataBase
            Nodo_M.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
            Nodo_M.Tag.VersioneDataBase = VersioneDataBase
            Nodo_M.Tag.SIDOrganizzazione = SIDOrganizzazione
            Nodo_M.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
            Nodo_M.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
            ' Models are loaded before the flag folders are created, so the models folder is the
            ' first child of Hardware.
            CaricaTipiHardwarePrimoValore(Nodo_M)

            ' Everything inside this gate, the hardware flags and the whole Postazioni folder,
            ' exists only from 3.0.2. A 3.0.1 database shows Hardware with just the models folder,
            ' followed at top level by Centri di costo.
            If VersioneDataBase >= New Version(3, 0, 2) Then

                ' *** Tipi Flag 1 di hardware ***

                ' Aggiunge il nodo
                Nodo_Hdw_Fl1 = Nodo_Hdw_Fn.Nodes.Add(Flag_1)
                ' In the hardware and workstation flag blocks the icons are set before the Tag.
                ' Neither step reads the other, so the order between them does not matter, but
                ' both are done before the loader is called.
                Nodo_Hdw_Fl1.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                Nodo_Hdw_Fl1.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                ' *** Tipi Flag 1 di hardware ***

                Nodo_Hdw_Fl1.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoFlag1Hdw)
                Nodo_Hdw_Fl1.Tag.NomeServer = NomeServer
                Nodo_Hdw_Fl1.Tag.NomeDataBase = NomeDataBase
                Nodo_Hdw_Fl1.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                Nodo_Hdw_Fl1.Tag.VersioneDataBase = VersioneDataBase
                Nodo_Hdw_Fl1.Tag.SIDOrganizzazione = SIDOrganizzazione

                CaricaTipiFlag1HardwarePrimoValore(Nodo_Hdw_Fl1)

                ' *** Tipi Flag 2 di hardware ***

                ' Aggiunge il nodo
                Nodo_Hdw_Fl2 = Nodo_Hdw_Fn.Nodes.Add(Flag_2)
                Nodo_Hdw_Fl2.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                Nodo_Hdw_Fl2.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                ' *** Tipi Flag 2 di hardware ***

                Nodo_Hdw_Fl2.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoFlag2Hdw)
                Nodo_Hdw_Fl2.Tag.NomeServer = NomeServer
                Nodo_Hdw_Fl2.Tag.NomeDataBase = NomeDataBase
                Nodo_Hdw_Fl2.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                Nodo_Hdw_Fl2.Tag.VersioneDataBase = VersioneDataBase
                Nodo_Hdw_Fl2.Tag.SIDOrganizzazione = SIDOrganizzazione
                CaricaTipiFlag2HardwarePrimoValore(Nodo_Hdw_Fl2)

                ' *** Tipi Flag 3 di hardware ***

                ' Aggiunge il nodo
                Nodo_Hdw_Fl3 = Nodo_Hdw_Fn.Nodes.Add(Flag_3)
                Nodo_Hdw_Fl3.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                Nodo_Hdw_Fl3.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                ' *** Tipi Flag 3 di hardware ***

                Nodo_Hdw_Fl3.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoFlag3Hdw)
                Nodo_Hdw_Fl3.Tag.NomeServer = NomeServer
                Nodo_Hdw_Fl3.Tag.NomeDataBase = NomeDataBase
                Nodo_Hdw_Fl3.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                Nodo_Hdw_Fl3.Tag.VersioneDataBase = VersioneDataBase
                Nodo_Hdw_Fl3.Tag.SIDOrganizzazione = SIDOrganizzazione

                CaricaTipiFlag3HardwarePrimoValore(Nodo_Hdw_Fl3)


                ' *** Postazioni ***

                ' Aggiunge il nodo
                Nodo_Post_Fn = NodoPadre.Nodes.Add(Postazioni)
                ' Postazioni is a top-level folder of the system, added right after Hardware and
                ' inside the 3.0.2 gate.
                Nodo_Post_Fn.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                Nodo_Post_Fn.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                Nodo_Post_Fn.Tag = New TipoNodo(TipoNodoAlberoStruttura.PostazioneFn)
                Nodo_Post_Fn.Tag.NomeServer = NomeServer
                Nodo_Post_Fn.Tag.NomeDataBase = NomeDataBase
                Nodo_Post_Fn.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                Nodo_Post_Fn.Tag.VersioneDataBase = VersioneDataBase


                ' Tipi postazione appears only from 3.5.0. For 3.0.2 to 3.4.x the first child of
                ' Postazioni is Flag 1.
                If VersioneDataBase >= New Version(3, 5, 0) Then

                    ' *** Tipi Postazione ***

                    ' Aggiunge il nodo
                    Nodo_M = Nodo_Post_Fn.Nodes.Add(Tipi_postazione)
                    Nodo_M.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoPost)
                    Nodo_M.Tag.NomeServer = NomeServer
                    Nodo_M.Tag.NomeDataBase = NomeDataBase
                    Nodo_M.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                    Nodo_M.Tag.VersioneDataBase = VersioneDataBase
                    Nodo_M.Tag.SIDOrganizzazione = SIDOrganizzazione
                    Nodo_M.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                    Nodo_M.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                    CaricaTipiPostazionePrimoValore(Nodo_M)

                End If

                ' *** Tipi Flag 1 di postazione ***

                ' Aggiunge il nodo
                Nodo_Post_Fl1 = Nodo_Post_Fn.Nodes.Add(Flag_1)
                Nodo_Post_Fl1.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                Nodo_Post_Fl1.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                ' *** Tipi Flag 1 di postazione ***

                Nodo_Post_Fl1.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoFlag1Post)
                Nodo_Post_Fl1.Tag.NomeServer = NomeServer
                Nodo_Post_Fl1.Tag.NomeDataBase = NomeDataBase
                Nodo_Post_Fl1.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                Nodo_Post_Fl1.Tag.VersioneDataBase = VersioneDataBase
                Nodo_Post_Fl1.Tag.SIDOrganizzazione = SIDOrganizzazione

                ' The workstation flags use the TipoFlagNPost kinds. The Flag_1..Flag_3 labels are
                ' shared with other branches, so the Tag kind, not the text, tells the folders
                ' apart.
                CaricaTipiFlag1PostazionePrimoValore(Nodo_Post_Fl1)

                ' *** Tipi Flag 2 di postazione ***

                ' Aggiunge il nodo
                Nodo_Post_Fl2 = Nodo_Post_Fn.Nodes.Add(Flag_2)
                Nodo_Post_Fl2.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                Nodo_Post_Fl2.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                ' *** Tipi Flag 2 di postazione ***

                Nodo_Post_Fl2.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoFlag2Post)
                Nodo_Post_Fl2.Tag.NomeServer = NomeServer
                Nodo_Post_Fl2.Tag.NomeDataBase = NomeDataBase
                Nodo_Post_Fl2.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                Nodo_Post_Fl2.Tag.VersioneDataBase = VersioneDataBase
                Nodo_Post_Fl2.Tag.SIDOrganizzazione = SIDOrganizzazione

                CaricaTipiFlag2PostazionePrimoValore(Nodo_Post_Fl2)

                ' *** Tipi Flag 3 di postazione ***

                ' Aggiunge il nodo
                Nodo_Post_Fl3 = Nodo_Post_Fn.Nodes.Add(Flag_3)
                Nodo_Post_Fl3.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                Nodo_Post_Fl3.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                ' *** Tipi Flag 3 di postazione ***

                Nodo_Post_Fl3.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoFlag3Post)
                Nodo_Post_Fl3.Tag.NomeServer = NomeServer
                Nodo_Post_Fl3.Tag.NomeDataBase = NomeDataBase
                Nodo_Post_Fl3.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                Nodo_Post_Fl3.Tag.VersioneDataBase = VersioneDataBase
                Nodo_Post_Fl3.Tag.SIDOrganizzazione = SIDOrganizzazione

                CaricaTipiFlag3PostazionePrimoValore(Nodo_Post_Fl3)

                If VersioneDataBase >= New Version(3, 5, 0) Then

                    ' *** Ingresso e uscita ***

                    ' Aggiunge il nodo
                    Dim Nodo_PostIU As TreeNode = Nodo_Post_Fn.Nodes.Add(My.Resources.Ingresso_Uscita)
                    ' Ingresso e uscita is created only from 3.5.0. Its own Tag has no location
                    ' fields; only its Ingresso and Uscita children carry a location path.
                    Nodo_PostIU.Tag = New TipoNodo(TipoNodoAlberoStruttura.PostIngressoUscita)
                    Nodo_PostIU.Tag.NomeServer = NomeServer
                    Nodo_PostIU.Tag.NomeDataBase = NomeDataBase
                    Nodo_PostIU.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                    Nodo_PostIU.Tag.VersioneDataBase = VersioneDataBase
                    Nodo_PostIU.Tag.SIDOrganizzazione = SIDOrganizzazione
                    Nodo_PostIU.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                    Nodo_PostIU.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                    '  *** Ingresso ***

                    ' Aggiunge il nodo
                    Dim Nodo_PostIng As TreeNode = Nodo_PostIU.Nodes.Add(My.Resources.Ingresso)
                    Nodo_PostIng.Tag = New TipoNodo(TipoNodoAlberoStruttura.PostIngresso)
                    Nodo_PostIng.Tag.NomeServer = NomeServer
                    Nodo_PostIng.Tag.NomeDataBase = NomeDataBase
                    Nodo_PostIng.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                    Nodo_PostIng.Tag.VersioneDataBase = VersioneDataBase
                    Nodo_PostIng.Tag.SIDOrganizzazione = SIDOrganizzazione
                    ' The Ingresso Tag carries a full path from area to room made of fixed
                    ' constants: GUID_SISTEMA for the four outer levels and the entry room GUID
                    ' for the room. Uscita below is built the same way and differs only in
                    ' SIDRoom, icon and loader.
                    Nodo_PostIng.Tag.SIDArea = FunzioniRentador.GUID_SISTEMA
                    Nodo_PostIng.Tag.SIDSito = FunzioniRentador.GUID_SISTEMA
                    Nodo_PostIng.Tag.SIDBuilding = FunzioniRentador.GUID_SISTEMA
                    Nodo_PostIng.Tag.SIDPiano = FunzioniRentador.GUID_SISTEMA
                    Nodo_PostIng.Tag.SIDRoom = FunzioniRentador.GUID_ROOM_INGRESSO
                    Nodo_PostIng.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_INGRESSO)
                    Nodo_PostIng.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_INGRESSO)
                    ' Ingresso is filled with CaricaPostazioni350PrimoValore, while Uscita uses
                    ' CaricaAnniRoomUscitaPrimoValore, so the two siblings are loaded differently
                    ' despite their matching Tags.
                    CaricaPostazioni350PrimoValore(Nodo_PostIng)

                    '  *** Uscita ***

                    ' Aggiunge il nodo
                    Dim Nodo_PostUsc As TreeNode = Nodo_PostIU.Nodes.Add(My.Resources.Uscita)
                    Nodo_PostUsc.Tag = New TipoNodo(TipoNodoAlberoStruttura.PostUscita)
                    Nodo_PostUsc.Tag.NomeServer = NomeServer
                    Nodo_PostUsc.Tag.NomeDataBase = NomeDataBase
                    Nodo_PostUsc.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                    Nodo_PostUsc.Tag.VersioneDataBase = VersioneDataBase
                    Nodo_PostUsc.Tag.SIDOrganizzazione = SIDOrganizzazione
                    Nodo_PostUsc.Tag.SIDArea = FunzioniRentador.GUID_SISTEMA
                    Nodo_PostUsc.Tag.SIDSito = FunzioniRentador.GUID_SISTEMA
                    Nodo_PostUsc.Tag.SIDBuilding = FunzioniRentador.GUID_SISTEMA
                    Nodo_PostUsc.Tag.SIDPiano = FunzioniRentador.GUID_SISTEMA
                    Nodo_PostUsc.Tag.SIDRoom = FunzioniRentador.GUID_ROOM_USCITA
                    Nodo_PostUsc.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_USCITA)
                    Nodo_PostUsc.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_USCITA)
                    CaricaAnniRoomUscitaPrimoValore(Nodo_PostUsc)

                End If

            End If

            ' *** Centri di costo ***

            ' Aggiunge il nodo
            Nodo_CCosto_Fn = NodoPadre.Nodes.Add(Centri_di_costo)
            ' Centri di costo is added for every version and configuration, after Postazioni and
            ' before Fornitori.
            Nodo_CCosto_Fn.Tag = New TipoNodo(TipoNodoAlberoStruttura.CCostoFn)
            Nodo_CCosto_Fn.Tag.NomeServer = NomeServer
            Nodo_CCosto_Fn.Tag.NomeDataBase = NomeDataBase
            Nodo_CCosto_Fn.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
            Nodo_CCosto_Fn.Tag.VersioneDataBase = VersioneDataBase
            Nodo_CCosto_Fn.Tag.SIDOrganizzazione = SIDOrganizzazione
            Nodo_CCosto_Fn.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
            Nodo_CCosto_Fn.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

            CaricaCentriCostoPrimoValore(Nodo_CCosto_Fn)

            ' *** Fornitori ***

            ' Aggiunge il nodo
            Nodo_Suppo_Fornit = NodoPadre.Nodes.Add(Fornitori)
            Nodo_Suppo_Fornit.Tag = New TipoNodo(TipoNodoAlberoStruttura.Fornitori)
            Nodo_Suppo_Fornit.Tag.NomeServer = NomeServer
            Nodo_Suppo_Fornit.Tag.NomeDataBase = NomeDataBase
            Nodo_Suppo_Fornit.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
            Nodo_Suppo_Fornit.Tag.VersioneDataBase = VersioneDataBase
            Nodo_Suppo_Fornit.Tag.SIDOrganizzazione = SIDOrganizzazione
            Nodo_Suppo_Fornit.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
            Nodo_Suppo_Fornit.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

            ' Before 3.5.0, suppliers always use the 250 loader and NodoEspandi is ignored. From
            ' 3.5.0, the 350 loaders are used and NodoEspandi can be passed on.
            If VersioneDataBase < New Version(3, 5, 0) Then

                CaricaFornitori250PrimoValore(Nodo_Suppo_Fornit)

            Else

                ' Carica
                If Not NodoEspandi Is Nothing Then
                    ' The two-argument loader is used only when NodoEspandi is a supplier or
                    ' reseller supplier of this same organization. For example, a supplier node
                    ' whose Tag holds another organization's SID falls through to the PrimoValore
                    ' loader. Or evaluates both late-bound comparisons.
                    If NodoEspandi.Tag.TipoNodo = TipoNodoAlberoStruttura.Fornitore Or NodoEspandi.Tag.TipoNodo = TipoNodoAlberoStruttura.FornitoreRivenditore Then
                        ' CType converts the late-bound SID to Guid. A NodoEspandi Tag without a
                        ' SIDOrganizzazione convertible to Guid throws here.
                        If CType(NodoEspandi.Tag.SIDOrganizzazione, Guid) = SIDOrganizzazione Then
                            CaricaFornitori350(Nodo_Suppo_Fornit, NodoEspandi)
                        Else
                            CaricaFornitori350PrimoValore(Nodo_Suppo_Fornit)
                        End If

                    Else
                        CaricaFornitori350PrimoValore(Nodo_Suppo_Fornit)
                    End If
                Else
                    CaricaFornitori350PrimoValore(Nodo_Suppo_Fornit)
                End If

            End If


            ' The DEMO configuration skips the whole Ticket di supporto folder and everything
            ' under it. Every other configuration, Enterprise or not, gets it.
            If NodoPadre.Tag.ConfigurazioneLanleRix <> LanleRix.StoredProcedures.ConfigurazioneLanleRix.DEMO Then

                ' *** Ticket di supporto ***

                ' Aggiunge il nodo
                Nodo_Suppo_Fn = NodoPadre.Nodes.Add(Ticket_di_supporto)
                Nodo_Suppo_Fn.Tag = New TipoNodo(TipoNodoAlberoStruttura.SupportoFn)
                Nodo_Suppo_Fn.Tag.NomeServer = NomeServer
                Nodo_Suppo_Fn.Tag.NomeDataBase = NomeDataBase
                Nodo_Suppo_Fn.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                Nodo_Suppo_Fn.Tag.VersioneDataBase = VersioneDataBase
                Nodo_Suppo_Fn.Tag.SIDOrganizzazione = SIDOrganizzazione
                Nodo_Suppo_Fn.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                Nodo_Suppo_Fn.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                ' Tipi di ticket needs both Enterprise and 3.5.0 or later, and it becomes the
                ' first child of Ticket di supporto when present. AndAlso skips the version
                ' comparison when the configuration is not Enterprise.
                If NodoPadre.Tag.ConfigurazioneLanleRix = LanleRix.StoredProcedures.ConfigurazioneLanleRix.Enterprise AndAlso VersioneDataBase >= New Version(3, 5, 0) Then

                    ' *** Tipi di ticket ***

                    ' Aggiunge il nodo
                    Nodo_M = Nodo_Suppo_Fn.Nodes.Add(Tipi_di_ticket)
                    Nodo_M.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoTicket)
                    Nodo_M.Tag.NomeServer = NomeServer
                    Nodo_M.Tag.NomeDataBase = NomeDataBase
                    Nodo_M.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                    Nodo_M.Tag.VersioneDataBase = VersioneDataBase
                    Nodo_M.Tag.SIDOrganizzazione = SIDOrganizzazione
                    Nodo_M.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                    Nodo_M.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                    CaricaTipiDiTicketPrimoValore(Nodo_M)

                End If

                ' *** Grafici ***

                ' Aggiunge il nodo
                Nodo_Suppo_Grf_Fn = Nodo_Suppo_Fn.Nodes.Add(Grafici)
                ' Grafici always holds Backlog and SLA; Valutazione is added only from 3.5.0. The
                ' chart nodes use their chart icon in both states and no loader is called for them
                ' here, so they are added without children.
                Nodo_Suppo_Grf_Fn.Tag = New TipoNodo(TipoNodoAlberoStruttura.GrafSupportoFn)
                Nodo_Suppo_Grf_Fn.Tag.NomeServer = NomeServer
                Nodo_Suppo_Grf_Fn.Tag.NomeDataBase = NomeDataBase
                Nodo_Suppo_Grf_Fn.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                Nodo_Suppo_Grf_Fn.Tag.VersioneDataBase = VersioneDataBase
                Nodo_Suppo_Grf_Fn.Tag.SIDOrganizzazione = SIDOrganizzazione
                Nodo_Suppo_Grf_Fn.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                Nodo_Suppo_Grf_Fn.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                ' Aggiunge il nodo
                Nodo_Suppo_Grf_Bkl = Nodo_Suppo_Grf_Fn.Nodes.Add(Backlog)
                Nodo_Suppo_Grf_Bkl.Tag = New TipoNodo(TipoNodoAlberoStruttura.GrafSupportoBackLog)
                Nodo_Suppo_Grf_Bkl.Tag.NomeServer = NomeServer
                Nodo_Suppo_Grf_Bkl.Tag.NomeDataBase = NomeDataBase
                Nodo_Suppo_Grf_Bkl.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                Nodo_Suppo_Grf_Bkl.Tag.VersioneDataBase = VersioneDataBase
                Nodo_Suppo_Grf_Bkl.Tag.SIDOrganizzazione = SIDOrganizzazione
                Nodo_Suppo_Grf_Bkl.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)
                Nodo_Suppo_Grf_Bkl.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)

                ' Aggiunge il nodo
                Nodo_Suppo_Grf_Sla = Nodo_Suppo_Grf_Fn.Nodes.Add(My.Resources.Livello_del_servizio & " (SLA)")
                Nodo_Suppo_Grf_Sla.Tag = New TipoNodo(TipoNodoAlberoStruttura.GrafSupportoSLA)
                Nodo_Suppo_Grf_Sla.Tag.NomeServer = NomeServer
                Nodo_Suppo_Grf_Sla.Tag.NomeDataBase = NomeDataBase
                Nodo_Suppo_Grf_Sla.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                Nodo_Suppo_Grf_Sla.Tag.VersioneDataBase = VersioneDataBase
                Nodo_Suppo_Grf_Sla.Tag.SIDOrganizzazione = SIDOrganizzazione
                Nodo_Suppo_Grf_Sla.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)
                Nodo_Suppo_Grf_Sla.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)

                If VersioneDataBase >= New Version(3, 5, 0) Then

                    ' Aggiunge il nodo
                    Nodo_Suppo_Grf_Val = Nodo_Suppo_Grf_Fn.Nodes.Add(My.Resources.Valutazione)
                    Nodo_Suppo_Grf_Val.Tag = New TipoNodo(TipoNodoAlberoStruttura.GrafSupportoVal)
                    Nodo_Suppo_Grf_Val.Tag.NomeServer = NomeServer
                    Nodo_Suppo_Grf_Val.Tag.NomeDataBase = NomeDataBase
                    Nodo_Suppo_Grf_Val.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                    Nodo_Suppo_Grf_Val.Tag.VersioneDataBase = VersioneDataBase
                    Nodo_Suppo_Grf_Val.Tag.SIDOrganizzazione = SIDOrganizzazione
                    Nodo_Suppo_Grf_Val.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)
                    Nodo_Suppo_Grf_Val.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)

                End If

                ' Contratti di assistenza exists only before 3.5.0 and sits between Grafici and
                ' Gruppi di supporto.
                If VersioneDataBase < New Version(3, 5, 0) Then

                    ' *** Contratti di assistenza ***

                    ' Aggiunge il nodo
                    Nodo_Suppo_Cmt = Nodo_Suppo_Fn.Nodes.Add(Contratti_assistenza)
                    Nodo_Suppo_Cmt.Tag = New TipoNodo(TipoNodoAlberoStruttura.SupportoCmt)
                    Nodo_Suppo_Cmt.Tag.NomeServer = NomeServer
                    Nodo_Suppo_Cmt.Tag.NomeDataBase = NomeDataBase
                    Nodo_Suppo_Cmt.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                    Nodo_Suppo_Cmt.Tag.VersioneDataBase = VersioneDataBase
                    Nodo_Suppo_Cmt.Tag.SIDOrganizzazione = SIDOrganizzazione
                    Nodo_Suppo_Cmt.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                    Nodo_Suppo_Cmt.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                    CaricaContratti250PrimoValore(Nodo_Suppo_Cmt)

                End If

                ' *** Gruppi di Supporto ***

                ' Aggiunge il nodo
                Nodo_Suppo_Gp_Lev_1 = Nodo_Suppo_Fn.Nodes.Add(Gruppi_supporto)
                ' Gruppi di supporto exists for every non-DEMO database; only the loader depends
                ' on the version.
                Nodo_Suppo_Gp_Lev_1.Tag = New TipoNodo(TipoNodoAlberoStruttura.GruppoSupportoLevel1)
                Nodo_Suppo_Gp_Lev_1.Tag.NomeServer = NomeServer
                Nodo_Suppo_Gp_Lev_1.Tag.NomeDataBase = NomeDataBase
                Nodo_Suppo_Gp_Lev_1.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                Nodo_Suppo_Gp_Lev_1.Tag.VersioneDataBase = VersioneDataBase
                Nodo_Suppo_Gp_Lev_1.Tag.SIDOrganizzazione = SIDOrganizzazione
                Nodo_Suppo_Gp_Lev_1.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                Nodo_Suppo_Gp_Lev_1.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)


                ' For example, a 3.4.9 database loads through CaricaGruppiSupporto250PrimoValore,
                ' while 3.5.0 and later use CaricaTipiGruppoSupporto1_350PrimoValore.
                If VersioneDataBase < New Version(3, 5, 0) Then
                    CaricaGruppiSupporto250PrimoValore(Nodo_Suppo_Gp_Lev_1)
                Else
                    CaricaTipiGruppoSupporto1_350PrimoValore(Nodo_Suppo_Gp_Lev_1)
                End If


                ' *** Codici di ticket ***

                ' Aggiunge il nodo
                Nodo_Suppo_Tk_Fase_1 = Nodo_Suppo_Fn.Nodes.Add(Codici)
                ' Codici holds the ticket classification folders, in this order: Guasti or Tipi di
                ' problema, Tipi di sospensione, Riparazioni or Tipi di soluzione, WorkInfo (3.0.2
                ' to 3.4.x only), Servizi accessori, then Flag 1 to 3.
                Nodo_Suppo_Tk_Fase_1.Tag = New TipoNodo(TipoNodoAlberoStruttura.TkFase1)
                Nodo_Suppo_Tk_Fase_1.Tag.NomeServer = NomeServer
                Nodo_Suppo_Tk_Fase_1.Tag.NomeDataBase = NomeDataBase
                Nodo_Suppo_Tk_Fase_1.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                Nodo_Suppo_Tk_Fase_1.Tag.VersioneDataBase = VersioneDataBase
                Nodo_Suppo_Tk_Fase_1.Tag.SIDOrganizzazione = SIDOrganizzazione
                Nodo_Suppo_Tk_Fase_1.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                Nodo_Suppo_Tk_Fase_1.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                ' Guasti (before 3.5.0) and Tipi di problema (3.5.0 and later) take the same first
                ' position under Codici, so exactly one of them is created.
                If VersioneDataBase < New Version(3, 5, 0) Then

                    ' *** Tipi di guasto ***

                    ' Aggiunge il nodo
                    Nodo_Guast_Fn = Nodo_Suppo_Tk_Fase_1.Nodes.Add(My.Resources.Guasti)
                    Nodo_Guast_Fn.Tag = New TipoNodo(TipoNodoAlberoStruttura.GuastoFn)
                    Nodo_Guast_Fn.Tag.NomeServer = NomeServer
                    Nodo_Guast_Fn.Tag.NomeDataBase = NomeDataBase
                    Nodo_Guast_Fn.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                    Nodo_Guast_Fn.Tag.VersioneDataBase = VersioneDataBase
                    Nodo_Guast_Fn.Tag.SIDOrganizzazione = SIDOrganizzazione
                    Nodo_Guast_Fn.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                    Nodo_Guast_Fn.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                    CaricaTipiGuasto250PrimoValore(Nodo_Guast_Fn)

                Else

                    ' *** Tipi di problema ***

                    ' Aggiunge il nodo
                    Nodo_TpProb = Nodo_Suppo_Tk_Fase_1.Nodes.Add(Tipi_di_problema)
                    Nodo_TpProb.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoProblema)
                    Nodo_TpProb.Tag.NomeServer = NomeServer
                    Nodo_TpProb.Tag.NomeDataBase = NomeDataBase
                    Nodo_TpProb.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                    Nodo_TpProb.Tag.VersioneDataBase = VersioneDataBase
                    Nodo_TpProb.Tag.SIDOrganizzazione = SIDOrganizzazione
                    Nodo_TpProb.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                    Nodo_TpProb.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                    CaricaTipiProblema1_350PrimoValore(Nodo_TpProb)

                End If

                ' *** Tipi di sospensione ***

                ' Aggiunge il nodo
                Nodo_SospensTpProb = Nodo_Suppo_Tk_Fase_1.Nodes.Add(Tipi_di_sospensione)
                ' Tipi di sospensione exists in both layouts; only its loader switches at 3.5.0.
                Nodo_SospensTpProb.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoSospensione)
                Nodo_SospensTpProb.Tag.NomeServer = NomeServer
                Nodo_SospensTpProb.Tag.NomeDataBase = NomeDataBase
                Nodo_SospensTpProb.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                Nodo_SospensTpProb.Tag.VersioneDataBase = VersioneDataBase
                Nodo_SospensTpProb.Tag.SIDOrganizzazione = SIDOrganizzazione
                Nodo_SospensTpProb.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                Nodo_SospensTpProb.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                If VersioneDataBase < New Version(3, 5, 0) Then
                    CaricaTipiSospensione250PrimoValore(Nodo_SospensTpProb)
                Else
                    CaricaTipiSospensione350PrimoValore(Nodo_SospensTpProb)

                End If

                ' Riparazioni (before 3.5.0) and Tipi di soluzione (3.5.0 and later) take the same
                ' position after Tipi di sospensione.
                If VersioneDataBase < New Version(3, 5, 0) Then

                    ' *** Tipi Riparazione ***

                    ' Aggiunge il nodo
                    Nodo_RiipTpProb = Nodo_Suppo_Tk_Fase_1.Nodes.Add(Riparazioni)
                    Nodo_RiipTpProb.Tag = New TipoNodo(TipoNodoAlberoStruttura.SupportoRip)
                    Nodo_RiipTpProb.Tag.NomeServer = NomeServer
                    Nodo_RiipTpProb.Tag.NomeDataBase = NomeDataBase
                    Nodo_RiipTpProb.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                    Nodo_RiipTpProb.Tag.VersioneDataBase = VersioneDataBase
                    Nodo_RiipTpProb.Tag.SIDOrganizzazione = SIDOrganizzazione
                    Nodo_RiipTpProb.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                    Nodo_RiipTpProb.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                    CaricaTipiRiparazione250PrimoValore(Nodo_RiipTpProb)

                Else

                    ' *** Tipi di soluzione ***

                    ' Aggiunge il nodo
                    Nodo_SoluzTpProb = Nodo_Suppo_Tk_Fase_1.Nodes.Add(Tipi_di_soluzione)
                    Nodo_SoluzTpProb.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoSoluzione)
                    Nodo_SoluzTpProb.Tag.NomeServer = NomeServer
                    Nodo_SoluzTpProb.Tag.NomeDataBase = NomeDataBase
                    Nodo_SoluzTpProb.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                    Nodo_SoluzTpProb.Tag.VersioneDataBase = VersioneDataBase
                    Nodo_SoluzTpProb.Tag.SIDOrganizzazione = SIDOrganizzazione
                    Nodo_SoluzTpProb.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                    Nodo_SoluzTpProb.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                    CaricaTipiSoluzione1_350PrimoValore(Nodo_SoluzTpProb)

                End If

                ' WorkInfo exists from 3.0.2 up to but not including 3.5.0. And evaluates both
                ' comparisons, giving True for 3.2.0 and False for both 3.0.1 and 3.5.0.
                If VersioneDataBase >= New Version(3, 0, 2) And VersioneDataBase < New Version(3, 5, 0) Then

                    ' *** Tipi di workinfo ***

                    ' Aggiunge il nodo
                    Dim Nodo_Wrk As TreeNode = Nodo_Suppo_Tk_Fase_1.Nodes.Add(My.Resources.WorkInfo)
                    Nodo_Wrk.Tag = New TipoNodo(TipoNodoAlberoStruttura.Workinfo)
                    Nodo_Wrk.Tag.NomeServer = NomeServer
                    Nodo_Wrk.Tag.NomeDataBase = NomeDataBase
                    Nodo_Wrk.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                    Nodo_Wrk.Tag.VersioneDataBase = VersioneDataBase
                    Nodo_Wrk.Tag.SIDOrganizzazione = SIDOrganizzazione
                    Nodo_Wrk.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                    Nodo_Wrk.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                    ' Inside the outer gate this comparison always holds, so the loader runs every
                    ' time the WorkInfo folder is created.
                    If VersioneDataBase < New Version(3, 5, 0) Then
                        CaricaTipiWorkInfo302PrimoValore(Nodo_Wrk)
                    End If

                End If

                ' *** Servizi accessori ***

                ' Aggiunge il nodo
                Dim Nodo_More As TreeNode = Nodo_Suppo_Tk_Fase_1.Nodes.Add(Servizi_accessori)
                ' Servizi accessori is present under Codici for every non-DEMO database, and its
                ' Tag kind is Servizio.
                Nodo_More.Tag = New TipoNodo(TipoNodoAlberoStruttura.Servizio)
                Nodo_More.Tag.NomeServer = NomeServer
                Nodo_More.Tag.NomeDataBase = NomeDataBase
                Nodo_More.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                Nodo_More.Tag.VersioneDataBase = VersioneDataBase
                Nodo_More.Tag.SIDOrganizzazione = SIDOrganizzazione
                Nodo_More.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                Nodo_More.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                CaricaServiziAccessoriPrimoValore(Nodo_More)

                ' *** Flag 1 di ticket di supporto ***

                ' Aggiunge il nodo
                Nodo_Usr_Fl1 = Nodo_Suppo_Tk_Fase_1.Nodes.Add(Flag_1)
                ' The ticket flags use the TkFase1FlagN kinds and the CaricaTipiFlagNPrimoValore
                ' loaders, which keeps them apart from the hardware, workstation and enterprise
                ' flag folders that share the same labels.
                Nodo_Usr_Fl1.Tag = New TipoNodo(TipoNodoAlberoStruttura.TkFase1Flag1)
                Nodo_Usr_Fl1.Tag.NomeServer = NomeServer
                Nodo_Usr_Fl1.Tag.NomeDataBase = NomeDataBase
                Nodo_Usr_Fl1.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                Nodo_Usr_Fl1.Tag.VersioneDataBase = VersioneDataBase
                Nodo_Usr_Fl1.Tag.SIDOrganizzazione = SIDOrganizzazione
                Nodo_Usr_Fl1.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                Nodo_Usr_Fl1.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                CaricaTipiFlag1PrimoValore(Nodo_Usr_Fl1)

                ' *** Flag 2 di Ticket di supporto ***

                ' Aggiunge il nodo
                Nodo_Usr_Fl2 = Nodo_Suppo_Tk_Fase_1.Nodes.Add(Flag_2)
                Nodo_Usr_Fl2.Tag = New TipoNodo(TipoNodoAlberoStruttura.TkFase1Flag2)
                Nodo_Usr_Fl2.Tag.NomeServer = NomeServer
                Nodo_Usr_Fl2.Tag.NomeDataBase = NomeDataBase
                Nodo_Usr_Fl2.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                Nodo_Usr_Fl2.Tag.VersioneDataBase = VersioneDataBase
                Nodo_Usr_Fl2.Tag.SIDOrganizzazione = SIDOrganizzazione
                Nodo_Usr_Fl2.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                Nodo_Usr_Fl2.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                CaricaTipiFlag2PrimoValore(Nodo_Usr_Fl2)

                ' *** Flag 3 di Ticket di supporto ***

                ' Aggiunge il nodo
                Nodo_Usr_Fl3 = Nodo_Suppo_Tk_Fase_1.Nodes.Add(Flag_3)
                Nodo_Usr_Fl3.Tag = New TipoNodo(TipoNodoAlberoStruttura.TkFase1Flag3)
                Nodo_Usr_Fl3.Tag.NomeServer = NomeServer
                Nodo_Usr_Fl3.Tag.NomeDataBase = NomeDataBase
                Nodo_Usr_Fl3.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                Nodo_Usr_Fl3.Tag.VersioneDataBase = VersioneDataBase
                Nodo_Usr_Fl3.Tag.SIDOrganizzazione = SIDOrganizzazione
                Nodo_Usr_Fl3.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                Nodo_Usr_Fl3.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                CaricaTipiFlag3PrimoValore(Nodo_Usr_Fl3)

            End If

            ' Before 3.5.0, Carico/scarico is the last top-level folder of the system. From 3.5.0
            ' it moves under Hardware, after the flag folders. For example, a 3.4.9 DEMO database
            ' lists Hardware, Postazioni, Centri di costo, Fornitori and Carico/scarico at top
            ' level.
            If VersioneDataBase < New Version(3, 5, 0) Then
                ' *** Carico/scarico ***

                ' Aggiunge il nodo
                Nodo_MovHdw = NodoPadre.Nodes.Add(My.Resources.Carico_Scarico)

            Else

                ' *** Carico/scarico sotto hardware ***

                ' Aggiunge il nodo
                Nodo_MovHdw = Nodo_Hdw_Fn.Nodes.Add(My.Resources.Carico_Scarico)

            End If

            ' The Tag and icons are set after the branch, so both placements share one setup. One
            ' of the two branches always runs, so Nodo_MovHdw is an added node by this point.
            Nodo_MovHdw.Tag = New TipoNodo(TipoNodoAlberoStruttura.MovimentoHdw)
            Nodo_MovHdw.Tag.NomeServer = NomeServer
            Nodo_MovHdw.Tag.NomeDataBase = NomeDataBase
            Nodo_MovHdw.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
            Nodo_MovHdw.Tag.VersioneDataBase = VersioneDataBase
            Nodo_MovHdw.Tag.SIDOrganizzazione = SIDOrganizzazione
            Nodo_MovHdw.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
            Nodo_MovHdw.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

            ' Carico and Scarico carry a full location path of GUID_SISTEMA constants down to the
            ' room. They differ in the kind and value of SIDPostazione, in icon and in loader.
            Nodo_CaricoHdw = Nodo_MovHdw.Nodes.Add(My.Resources.Carico)
            Nodo_CaricoHdw.Tag = New TipoNodo(TipoNodoAlberoStruttura.Carico)
            Nodo_CaricoHdw.Tag.NomeServer = NomeServer
            Nodo_CaricoHdw.Tag.NomeDataBase = NomeDataBase
            Nodo_CaricoHdw.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
            Nodo_CaricoHdw.Tag.VersioneDataBase = VersioneDataBase
            Nodo_CaricoHdw.Tag.SIDOrganizzazione = SIDOrganizzazione
            Nodo_CaricoHdw.Tag.SIDArea = FunzioniRentador.GUID_SISTEMA
            Nodo_CaricoHdw.Tag.SIDSito = FunzioniRentador.GUID_SISTEMA
            Nodo_CaricoHdw.Tag.SIDBuilding = FunzioniRentador.GUID_SISTEMA
            Nodo_CaricoHdw.Tag.SIDPiano = FunzioniRentador.GUID_SISTEMA
            Nodo_CaricoHdw.Tag.SIDRoom = FunzioniRentador.GUID_SISTEMA
            Nodo_CaricoHdw.Tag.SIDPostazione = FunzioniRentador.GUID_POSTAZIONE_CARICO
            Nodo_CaricoHdw.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARICO)
            Nodo_CaricoHdw.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARICO)
            ' Carico is filled with CaricaHardwarePrimoValore, while Scarico below uses
            ' CaricaAnniPostazioneScaricoPrimoValore.
            CaricaHardwarePrimoValore(Nodo_CaricoHdw)

            Nodo_ScaricoHdw = Nodo_MovHdw.Nodes.Add(My.Resources.Scarico)
            Nodo_ScaricoHdw.Tag = New TipoNodo(TipoNodoAlberoStruttura.Scarico)
            Nodo_ScaricoHdw.Tag.NomeServer = NomeServer
            Nodo_ScaricoHdw.Tag.NomeDataBase = NomeDataBase
            Nodo_ScaricoHdw.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
            Nodo_ScaricoHdw.Tag.VersioneDataBase = VersioneDataBase
            Nodo_ScaricoHdw.Tag.SIDOrganizzazione = SIDOrganizzazione
            Nodo_ScaricoHdw.Tag.SIDArea = FunzioniRentador.GUID_SISTEMA
            Nodo_ScaricoHdw.Tag.SIDSito = FunzioniRentador.GUID_SISTEMA
            Nodo_ScaricoHdw.Tag.SIDBuilding = FunzioniRentador.GUID_SISTEMA
            Nodo_ScaricoHdw.Tag.SIDPiano = FunzioniRentador.GUID_SISTEMA
            Nodo_ScaricoHdw.Tag.SIDRoom = FunzioniRentador.GUID_SISTEMA
            ' The unload workstation GUID used here is the same constant for every database
            ' version.
            Nodo_ScaricoHdw.Tag.SIDPostazione = FunzioniRentador.GUID_POSTAZIONE_SCARICO_250
            Nodo_ScaricoHdw.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SCARICO)
            Nodo_ScaricoHdw.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SCARICO)
            CaricaAnniPostazioneScaricoPrimoValore(Nodo_ScaricoHdw)

        Else

            ' Ricarica i nodi da espandere
            If Not NodoEspandi Is Nothing Then

                ' In the reload branch, the existing top-level folders are walked once to find the
                ' enterprise groups folder and the suppliers folder. Nodo_GrServiziEnt is set to
                ' Nothing so that it stays Nothing when no Servizi enterprise folder exists, and
                ' the groups reload below is then skipped.
                Nodo_Figlio = NodoPadre.FirstNode
                Nodo_GrServiziEnt = Nothing

                ' The bounds only fix the number of passes, one per child, since FirstNode.Index
                ' is 0 and LastNode.Index is Count - 1. Nodo_Figlio advances through NextNode at
                ' the end of each pass.
                For Indice = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index

                    ' Each child Tag is converted to TipoNodo, which matches the Tags the build
                    ' branch assigns to every top-level folder.
                    Dim TagFiglio As TipoNodo = Nodo_Figlio.Tag

                    If Nodo_Figlio.Tag.TipoNodo = TipoNodoAlberoStruttura.ServiziEnterprise Then
                        ' The groups folder is taken as the first child of Servizi enterprise,
                        ' which matches the order used when it was built.
                        Nodo_GrServiziEnt = Nodo_Figlio.FirstNode
                    ElseIf Nodo_Figlio.Tag.TipoNodo = TipoNodoAlberoStruttura.Fornitori Then
                        ' Both the Fornitori and FornitoriRivenditori kinds are accepted. If both
                        ' were present, the one found later in the list would be kept.
                        Nodo_Suppo_Fornit = Nodo_Figlio
                    ElseIf Nodo_Figlio.Tag.TipoNodo = TipoNodoAlberoStruttura.FornitoriRivenditori Then
                        Nodo_Suppo_Fornit = Nodo_Figlio
                    End If

                    ' Advancing after the checks keeps Nodo_Figlio in step with the pass count. On
                    ' the last pass it becomes Nothing and is not read again.
                    Nodo_Figlio = Nodo_Figlio.NextNode

                Next

                ' *** Gruppi di servizi enterprise ***
                If Not Nodo_GrServiziEnt Is Nothing Then
                    ' Groups are reloaded only for a NodoEspandi of this system's organization.
                    ' Unlike the build branch, the kind of NodoEspandi is not checked here, and
                    ' the two-argument loader is used directly.
                    If CType(NodoEspandi.Tag.SIDOrganizzazione, Guid) = SIDOrganizzazione Then
                        CaricaGruppiDiServiziEnterprise(Nodo_GrServiziEnt, NodoEspandi)
                    End If
                End If

                ' *** Fornitori ***
                If Not Nodo_Suppo_Fornit Is Nothing Then
                    If CType(NodoEspandi.Tag.SIDOrganizzazione, Guid) = SIDOrganizzazione Then
                        ' In this branch the 350 supplier loader is called whatever the database
                        ' version, after the same organization check as the groups reload.
                        CaricaFornitori350(Nodo_Suppo_Fornit, NodoEspandi)
                    End If
                End If

            End If

        End If

        Finally
            ' Runs on every exit from the Try block, so the wait cursor raised at the start is
            ' always followed by the default cursor.
            RaiseEvent MostraCursoreDefault()
        End Try

    End Sub

#End Region

End Class
