Imports LanleRix.Registry
Imports LanleRix.ModuliComuni
Imports LanleRix.DBM
Imports LanleRix.Forms
Imports LanleRix.IconeHardware.FunzioniComuni
Imports LanleRix.ModuliStampa
Imports LanleRix.StoredProcedures

Imports LanleRix.Struttura.FunzioniRentador
Imports System.ServiceProcess
Imports Microsoft.Win32
Imports LanleRix.ImageControls
Imports LanleRix.ImageControls.ImageButton
Imports LanleRix.IconeHardware
Partial Public Class Asset
    Inherits UserControl

    ''' <summary>
    ''' Rebuilds the children of NodoPadre as one node per data share. NodoPadre.Tag must expose
    ''' NomeServer, NomeDataBase, NomeServerConnettore, NomeServizioNT, ConfigurazioneLanleRix and
    ''' VersioneDataBase, and these are read late bound, so a Tag without them fails at run time. If
    ''' the port lookup returns 0 or less, or the first read returns any other result, the node ends
    ''' up with no children.
    ''' </summary>
    Private Sub ConnettoreLanleRixConCaricaDataShares(ByVal NodoPadre As TreeNode)

        ' Each variable is reassigned to the node that Nodes.Add returns before it is used, so
        ' these always hold the share node and the Siti folder whose Tags are being filled.
        Dim NodoFiglioLanleRix As New TreeNode()
        Dim NodoFiglioLanleRix2 As New TreeNode()

        Dim NomeServer As String
        Dim NomeDataBaseImpostazioni As String
        Dim NomeServerConnettore As String
        Dim NomeServizioNT As String

        ' These are read from the parent only to be copied unchanged into every child Tag; they
        ' are not used to reach the connector.
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        Dim VersioneDataBase As Version


        Dim MetodiRemoti20 As New LanleRixCon.MetodiRemoti.Metodi
        Dim Uri As String
        Dim NomeDataShare As String = ""
        ' Marks that the current read threw. It is cleared before each fallback so that the same
        ' flag can then report a failure of the fallback itself.
        Dim ErroreRemoting As Boolean = False
        Dim ReturnGestioneDataShare As LanleRixCon.MetodiRemoti.ReturnGestioneDataShare
        ' LeggiDataShare20 sets this flag for each share, and the flag chooses between the version
        ' 2 and version 1 node type and icons. The fallback LeggiDataShare does not receive it, so
        ' after a fallback read the flag keeps the value it already had.
        Dim VersioneDataShare2 As Boolean = False

        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBaseImpostazioni = NodoPadre.Tag.NomeDataBase
        NomeServerConnettore = NodoPadre.Tag.NomeServerConnettore
        NomeServizioNT = NodoPadre.Tag.NomeServizioNT


        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase


        ' Clearing first means each expansion rebuilds the list from scratch, and a failed port
        ' lookup leaves the node with no children rather than stale ones.
        NodoPadre.Nodes.Clear()

        ' A result of 0 or less counts as no connector available and skips all remote work.
        Dim PortaTCPRemotingMetodiRemoti As Integer = FunzioniRentador.LeggiConfigurazionePortaDelConnettore(NomeServer, NomeDataBaseImpostazioni, Me.ConnectionTimeOut_internal, NomeServerConnettore, NomeServizioNT)

        If PortaTCPRemotingMetodiRemoti > 0 Then

            'determino il tipo di aggiornamento del nodo da leggere Share nascoste o No
            'se almeno uno dei due 20 tip 2 è presente allora utilizzo la versione 2 altrimenti per ogni nodo andrò sulla singola.
            Uri = "tcp://" & NomeServerConnettore & ":" & PortaTCPRemotingMetodiRemoti & "/Metodi"
            MetodiRemoti20 = CType(Activator.GetObject(MetodiRemoti20.GetType(), Uri), LanleRixCon.MetodiRemoti.Metodi)

            ' A Nothing proxy is shown as a single red access-denied entry, typed Nessuno and
            ' given the forbidden folder icon, and no share is read.
            If MetodiRemoti20 Is Nothing Then
                NodoFiglioLanleRix = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                NodoFiglioLanleRix.ForeColor = System.Drawing.Color.Red
                NodoFiglioLanleRix.Tag = New TipoNodo(TipoNodoAlberoStruttura.Nessuno)
                NodoFiglioLanleRix.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_VIETATA)
                NodoFiglioLanleRix.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_VIETATA)
            Else

                ' Shares are addressed by a zero-based progressive index, and the listing
                ' continues only while the connector answers LETTURA_VALORE_DATASHARE_ESEGUITA.
                Dim NumeroProgressivoShare As Integer = 0

                Try
                    ' The version 2 call is tried first. The code relies on it filling
                    ' NomeDataShare and VersioneDataShare2 for the given index.
                    ReturnGestioneDataShare = MetodiRemoti20.LeggiDataShare20(NumeroProgressivoShare, NomeDataShare, VersioneDataShare2)
                Catch Eccezzione As Exception
                    ErroreRemoting = True
                    Exit Try
                End Try

                ' Any exception from the version 2 call falls back to the older LeggiDataShare for
                ' the same index. If that also throws, the exception is rethrown and the caller
                ' receives it with the node already cleared.
                If ErroreRemoting Then
                    ErroreRemoting = False
                    Try
                        ReturnGestioneDataShare = MetodiRemoti20.LeggiDataShare(NumeroProgressivoShare, NomeDataShare)
                    Catch Eccezzione As Exception
                        Dim ss2 As String = Eccezzione.Message
                        Throw
                    End Try
                End If

                ' Only a successful first read starts the list; any other result leaves NodoPadre
                ' empty.
                If ReturnGestioneDataShare = LanleRixCon.MetodiRemoti.ReturnGestioneDataShare.LETTURA_VALORE_DATASHARE_ESEGUITA Then
                    NodoFiglioLanleRix = NodoPadre.Nodes.Add(NomeDataShare) 'crea il nodo figlio
                    ' Version 2 shares get the default shared folder icons and version 1 shares
                    ' the plain shared folder icons, each with separate closed and open images for
                    ' the unselected and selected state.
                    If VersioneDataShare2 = True Then
                        NodoFiglioLanleRix.Tag = New TipoNodo(TipoNodoAlberoStruttura.DataShareVersione2Normale)
                        NodoFiglioLanleRix.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CONDIVISA_DEFAULT_CHIUSA)
                        NodoFiglioLanleRix.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CONDIVISA_DEFAULT_APERTA)
                    Else
                        NodoFiglioLanleRix.Tag = New TipoNodo(TipoNodoAlberoStruttura.DataShareVersione1Normale)
                        NodoFiglioLanleRix.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CONDIVISA_CHIUSA)
                        NodoFiglioLanleRix.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CONDIVISA_APERTA)
                    End If

                    ' The share node's Tag carries every connection field, because
                    ' ConnettoreLanleRixConCaricaSiti rebuilds its connection only from the Tag of
                    ' the node it is given.
                    NodoFiglioLanleRix.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LANLERIX
                    NodoFiglioLanleRix.Tag.NomeServerConnettore = NomeServerConnettore
                    NodoFiglioLanleRix.Tag.NomeServizioNT = NomeServizioNT

                    NodoFiglioLanleRix.Tag.NomeServer = NomeServer
                    NodoFiglioLanleRix.Tag.NomeDataBase = NomeDataBaseImpostazioni

                    NodoFiglioLanleRix.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                    NodoFiglioLanleRix.Tag.VersioneDataBase = VersioneDataBase
                    ' This holds the share name just read, which ConnettoreLanleRixConCaricaSiti
                    ' later passes to LeggiSito.
                    NodoFiglioLanleRix.Tag.StringaShareConnettoreLanleRix = NomeDataShare

                    ' The Siti folder repeats the share's connection fields and share name in its
                    ' own Tag, since ConnettoreLanleRixConCaricaSiti reads NomeServer,
                    ' NomeServerConnettore, NomeServizioNT and StringaShareConnettoreLanleRix from
                    ' this node.
                    NodoFiglioLanleRix2 = NodoFiglioLanleRix.Nodes.Add(My.Resources.Siti)
                    ' A new TipoNodo is placed in Tag before any field is set, because the
                    ' late-bound assignments below need an object there.
                    NodoFiglioLanleRix2.Tag = New TipoNodo(TipoNodoAlberoStruttura.CartellaSitiLanleRix)
                    NodoFiglioLanleRix2.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                    NodoFiglioLanleRix2.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                    NodoFiglioLanleRix2.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LANLERIX
                    NodoFiglioLanleRix2.Tag.NomeServerConnettore = NomeServerConnettore
                    NodoFiglioLanleRix2.Tag.NomeServizioNT = NomeServizioNT

                    NodoFiglioLanleRix2.Tag.NomeServer = NomeServer
                    NodoFiglioLanleRix2.Tag.NomeDataBase = NomeDataBaseImpostazioni

                    NodoFiglioLanleRix2.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                    NodoFiglioLanleRix2.Tag.VersioneDataBase = VersioneDataBase

                    NodoFiglioLanleRix2.Tag.StringaShareConnettoreLanleRix = NomeDataShare


                    ' This is called for each share only after its Siti folder is complete, so it
                    ' sees a Tag that already holds the share name and connection fields.
                    ConnettoreLanleRixConCaricaSitiPrimoValore(NodoFiglioLanleRix2)


                    'carica gli altri valori
                    While ReturnGestioneDataShare = LanleRixCon.MetodiRemoti.ReturnGestioneDataShare.LETTURA_VALORE_DATASHARE_ESEGUITA

                        ' Example: if the reads at index 0 and 1 succeed and index 2 returns
                        ' another value, two share nodes are created and the loop ends.
                        NumeroProgressivoShare = NumeroProgressivoShare + 1
                        Try
                            ' Unlike the first read, a failure of both calls here ends the listing
                            ' without an exception, and the shares already added are kept.
                            ReturnGestioneDataShare = MetodiRemoti20.LeggiDataShare20(NumeroProgressivoShare, NomeDataShare, VersioneDataShare2)
                        Catch Eccezione As Exception
                            ErroreRemoting = True
                            Exit Try
                        End Try

                        ' Because the flag was cleared just before, reaching the check below with
                        ' it set means the fallback also threw.
                        If ErroreRemoting = True Then
                            ErroreRemoting = False
                            Try
                                ReturnGestioneDataShare = MetodiRemoti20.LeggiDataShare(NumeroProgressivoShare, NomeDataShare)
                            Catch Eccezione As Exception
                                Dim ss2 As String = Eccezione.Message
                                ErroreRemoting = True
                                Exit Try
                            End Try
                        End If

                        ' When both calls fail, the list ends here instead of adding the previous
                        ' share again.
                        If ErroreRemoting = True Then Exit While
                        ' A read that completes without an exception but returns another result
                        ' adds nothing, and the While condition then stops the loop.
                        If ReturnGestioneDataShare = LanleRixCon.MetodiRemoti.ReturnGestioneDataShare.LETTURA_VALORE_DATASHARE_ESEGUITA Then
                            ' Each later share gets the same node type, icons, Tag fields and Siti
                            ' folder as the first one, so any change to one block must be mirrored
                            ' in the other.
                            NodoFiglioLanleRix = NodoPadre.Nodes.Add(NomeDataShare)


                            If VersioneDataShare2 = True Then
                                NodoFiglioLanleRix.Tag = New TipoNodo(TipoNodoAlberoStruttura.DataShareVersione2Normale)
                                NodoFiglioLanleRix.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CONDIVISA_DEFAULT_CHIUSA)
                                NodoFiglioLanleRix.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CONDIVISA_DEFAULT_APERTA)
                            Else
                                NodoFiglioLanleRix.Tag = New TipoNodo(TipoNodoAlberoStruttura.DataShareVersione1Normale)
                                NodoFiglioLanleRix.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CONDIVISA_CHIUSA)
                                NodoFiglioLanleRix.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CONDIVISA_APERTA)
                            End If

                            NodoFiglioLanleRix.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LANLERIX
                            NodoFiglioLanleRix.Tag.NomeServerConnettore = NomeServerConnettore
                            NodoFiglioLanleRix.Tag.NomeServizioNT = NomeServizioNT

                            NodoFiglioLanleRix.Tag.NomeServer = NomeServer
                            NodoFiglioLanleRix.Tag.NomeDataBase = NomeDataBaseImpostazioni

                            NodoFiglioLanleRix.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            NodoFiglioLanleRix.Tag.VersioneDataBase = VersioneDataBase
                            NodoFiglioLanleRix.Tag.StringaShareConnettoreLanleRix = NomeDataShare

                            NodoFiglioLanleRix2 = NodoFiglioLanleRix.Nodes.Add(My.Resources.Siti)
                            NodoFiglioLanleRix2.Tag = New TipoNodo(TipoNodoAlberoStruttura.CartellaSitiLanleRix)
                            NodoFiglioLanleRix2.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                            NodoFiglioLanleRix2.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                            NodoFiglioLanleRix2.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LANLERIX
                            NodoFiglioLanleRix2.Tag.NomeServerConnettore = NomeServerConnettore
                            NodoFiglioLanleRix2.Tag.NomeServizioNT = NomeServizioNT

                            NodoFiglioLanleRix2.Tag.NomeServer = NomeServer
                            NodoFiglioLanleRix2.Tag.NomeDataBase = NomeDataBaseImpostazioni

                            NodoFiglioLanleRix2.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            NodoFiglioLanleRix2.Tag.VersioneDataBase = VersioneDataBase

                            NodoFiglioLanleRix2.Tag.StringaShareConnettoreLanleRix = NomeDataShare

                            ConnettoreLanleRixConCaricaSitiPrimoValore(NodoFiglioLanleRix2)
                        End If

                    End While
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Lists the sites of one data share under NodoPadre, which is normally a Siti folder built by
    ''' ConnettoreLanleRixConCaricaDataShares. Its Tag must supply StringaShareConnettoreLanleRix
    ''' along with the connection fields. Sites are requested by zero-based index until LeggiSito
    ''' stops answering LETTURA_SITO_ESEGUITA.
    ''' </summary>
    Private Sub ConnettoreLanleRixConCaricaSiti(ByVal NodoPadre As TreeNode)

        Dim NodoFiglioLanleRix As New TreeNode()


        Dim StringaShareLanleRixConnect As String
        Dim NomeServer As String
        Dim NomeDataBaseImpostazioni As String
        Dim NomeServerConnettore As String
        Dim NomeServizioNT As String

        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        Dim VersioneDataBase As Version


        Dim MetodiRemoti20 As New LanleRixCon.MetodiRemoti.Metodi
        Dim Uri As String 'indirizzo remoting Sito
        Dim ReturnSiti As LanleRixCon.MetodiRemoti.ReturnGestioneSiti
        Dim SitoConnettoreLanleRix As LanleRixCon.MetodiRemoti.SitoAggiornamento

        ' The share name chooses which share's sites the connector returns.
        StringaShareLanleRixConnect = NodoPadre.Tag.StringaShareConnettoreLanleRix
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBaseImpostazioni = NodoPadre.Tag.NomeDataBase
        NomeServerConnettore = NodoPadre.Tag.NomeServerConnettore
        NomeServizioNT = NodoPadre.Tag.NomeServizioNT

        ' These are not used to reach the connector; they are passed unchanged to each site node.
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        'nel caso della cartella siti questo è il nome della DataShare da utilizzare
        NodoPadre.Nodes.Clear()

        ' The port is looked up again from the settings carried by the Tag rather than reused from
        ' the share listing.
        Dim PortaTCPRemotingMetodiRemoti As Integer = FunzioniRentador.LeggiConfigurazionePortaDelConnettore(NomeServer, NomeDataBaseImpostazioni, Me.ConnectionTimeOut_internal, NomeServerConnettore, NomeServizioNT)

        If PortaTCPRemotingMetodiRemoti > 0 Then

            Uri = "tcp://" & NomeServerConnettore & ":" & PortaTCPRemotingMetodiRemoti & "/Metodi"
            MetodiRemoti20 = CType(Activator.GetObject(MetodiRemoti20.GetType(), Uri), LanleRixCon.MetodiRemoti.Metodi)

            ' This is the same red access-denied entry used for shares; no site is read.
            If MetodiRemoti20 Is Nothing Then
                NodoFiglioLanleRix = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                NodoFiglioLanleRix.ForeColor = System.Drawing.Color.Red
                NodoFiglioLanleRix.Tag = New TipoNodo(TipoNodoAlberoStruttura.Nessuno)
                NodoFiglioLanleRix.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_VIETATA)
                NodoFiglioLanleRix.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_VIETATA)
            Else

                Dim NumeroProgressivoSito As Integer = 0
                ' Only the first read is wrapped in Try; an exception from it, as from a later read
                ' in the loop, reaches the caller.
                Try
                    ' The code relies on LeggiSito filling SitoConnettoreLanleRix, whose
                    ' StringaEstesa becomes the node text.
                    ReturnSiti = MetodiRemoti20.LeggiSito(StringaShareLanleRixConnect, NumeroProgressivoSito, SitoConnettoreLanleRix)
                Catch Eccezzione As Exception
                    Dim SS As String = Eccezzione.Message
                    Throw
                End Try
                ' If the first read fails, no children are added and the cleared folder stays
                ' empty.
                If ReturnSiti = LanleRixCon.MetodiRemoti.ReturnGestioneSiti.LETTURA_SITO_ESEGUITA Then
                    NodoFiglioLanleRix = NodoPadre.Nodes.Add(SitoConnettoreLanleRix.StringaEstesa) 'crea il nodo figlio
                    NodoFiglioLanleRix.Tag = New TipoNodo(TipoNodoAlberoStruttura.SitoLanleRix)
                    NodoFiglioLanleRix.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SITO_IP)
                    NodoFiglioLanleRix.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SITO_IP)
                    NodoFiglioLanleRix.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LANLERIX
                    NodoFiglioLanleRix.Tag.NomeServerConnettore = NomeServerConnettore
                    NodoFiglioLanleRix.Tag.NomeServizioNT = NomeServizioNT

                    NodoFiglioLanleRix.Tag.NomeServer = NomeServer
                    NodoFiglioLanleRix.Tag.NomeDataBase = NomeDataBaseImpostazioni
                    NodoFiglioLanleRix.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                    NodoFiglioLanleRix.Tag.VersioneDataBase = VersioneDataBase
                    ' Each site node carries both the share name and the site record in its Tag,
                    ' next to the connection fields.
                    NodoFiglioLanleRix.Tag.StringaShareConnettoreLanleRix = StringaShareLanleRixConnect
                    NodoFiglioLanleRix.Tag.SitoConnettoreLanleRix = SitoConnettoreLanleRix
                    While ReturnSiti = LanleRixCon.MetodiRemoti.ReturnGestioneSiti.LETTURA_SITO_ESEGUITA
                        ' Example: a share with three sites is read at index 0, 1 and 2, and index
                        ' 3 returns another result and ends the loop. An exception from this read
                        ' is not caught and leaves the folder holding the sites added so far.
                        NumeroProgressivoSito = NumeroProgressivoSito + 1
                        ReturnSiti = MetodiRemoti20.LeggiSito(StringaShareLanleRixConnect, NumeroProgressivoSito, SitoConnettoreLanleRix)
                        If ReturnSiti = LanleRixCon.MetodiRemoti.ReturnGestioneSiti.LETTURA_SITO_ESEGUITA Then
                            ' Later sites get the same node type, icon and Tag fields as the first
                            ' one, so any change must be made in both blocks.
                            NodoFiglioLanleRix = NodoPadre.Nodes.Add(SitoConnettoreLanleRix.StringaEstesa) 'crea il nodo figlio
                            NodoFiglioLanleRix.Tag = New TipoNodo(TipoNodoAlberoStruttura.SitoLanleRix)
                            NodoFiglioLanleRix.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SITO_IP)
                            NodoFiglioLanleRix.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SITO_IP)
                            NodoFiglioLanleRix.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LANLERIX
                            NodoFiglioLanleRix.Tag.NomeServerConnettore = NomeServerConnettore
                            NodoFiglioLanleRix.Tag.NomeServizioNT = NomeServizioNT

                            NodoFiglioLanleRix.Tag.NomeServer = NomeServer
                            NodoFiglioLanleRix.Tag.NomeDataBase = NomeDataBaseImpostazioni
                            NodoFiglioLanleRix.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            NodoFiglioLanleRix.Tag.VersioneDataBase = VersioneDataBase
                            NodoFiglioLanleRix.Tag.StringaShareConnettoreLanleRix = StringaShareLanleRixConnect
                            NodoFiglioLanleRix.Tag.SitoConnettoreLanleRix = SitoConnettoreLanleRix
                        End If
                    End While
                End If

            End If


        End If


    End Sub


End Class
