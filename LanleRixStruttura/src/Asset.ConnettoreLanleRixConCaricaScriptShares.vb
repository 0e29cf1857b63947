Imports System.Data.SqlClient

Imports LanleRix.StoredProcedures.UtilityDB
Imports LanleRix.DBM

Imports BrariDex.MetodiRemoti
Imports DormeNix.RemoteMethods
Imports LanleRix.StoredProcedures
Imports LanleRixCon.MetodiRemoti
Imports LanleRix.IconeHardware
Imports LanleRix.ImageControls
Imports System.ServiceProcess
Imports LanleRix.Win32
Imports LanleRix.ModuliStampa
Imports LanleRix.ModuliComuni

Partial Public Class Asset
    Inherits UserControl

#Region "ConnettoreLanleRixConCarica"
    ''' <summary>
    ''' Adds at most one child under NodoPadre: either an access-denied node or the site read from
    ''' the connector. NodoPadre.Tag is used late-bound, so a Tag object lacking any of these
    ''' members fails at run time on the read that needs it.
    ''' </summary>
    Private Sub ConnettoreLanleRixConCaricaSitiPrimoValore(ByVal NodoPadre As TreeNode)
        Dim ValoreRitornato As Integer
        Dim NodoAdd As New TreeNode
        Dim NodoAssetCiclo As New TreeNode
        Dim MetodiRemoti As New LanleRixCon.MetodiRemoti.Metodi
        Dim StringaMetodoRemoto As String
        Dim mcro As ReturnGestioneSiti
        Dim NomeServerConnettore As String
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim NomeServizioNT As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As Version

        Dim StringaShareConnettoreLanleRix As String

        StringaShareConnettoreLanleRix = NodoPadre.Tag.StringaShareConnettoreLanleRix
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        NomeServerConnettore = NodoPadre.Tag.NomeServerConnettore
        NomeServizioNT = NodoPadre.Tag.NomeServizioNT
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        ' Clearing first makes a reload replace the old children instead of appending to them. It
        ' also means that a port lookup of zero or less leaves the parent with no children and no
        ' message node.
        NodoPadre.Nodes.Clear()

        ' Only a positive value is treated as a usable port. Anything else skips the whole remote
        ' part silently.
        ValoreRitornato = FunzioniRentador.LeggiConfigurazionePortaDelConnettore(NomeServer, NomeDataBase, ConnectionTimeOut_internal, NomeServerConnettore, NomeServizioNT)

        If ValoreRitornato > 0 Then
            StringaMetodoRemoto = "tcp://" & NomeServerConnettore & ":" & ValoreRitornato & "/" & "Metodi"
            ' GetObject only builds a proxy and does not contact the server. An unreachable
            ' connector therefore usually shows up as an exception at the first remote call, not
            ' as Nothing here.
            MetodiRemoti = CType(Activator.GetObject(MetodiRemoti.GetType, StringaMetodoRemoto), LanleRixCon.MetodiRemoti.Metodi)
            If MetodiRemoti Is Nothing Then
                ' The denied node is red, is tagged IpVietato and uses the forbidden-site icon.
                ' Exit Sub skips the remote read.
                NodoAdd = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                NodoAdd.ForeColor = Color.Red
                NodoAdd.Tag = New TipoNodo(TipoNodoAlberoStruttura.IpVietato)
                NodoAdd.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SITO_IP_VIETATO)
                NodoAdd.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SITO_IP_VIETATO)
                Exit Sub
            Else
                Dim SitoTemp As New SitoAggiornamento
                Try
                    ' Only site index 0 is read. An exception from this read reaches the caller.
                    mcro = MetodiRemoti.LeggiSito(StringaShareConnettoreLanleRix, 0, SitoTemp)
                Catch Ecc As Exception
                    Dim stringa As String = Ecc.Message
                    ' Throw without an argument rethrows the original exception with its stack
                    ' trace intact.
                    Throw
                End Try

                ' Any return code other than a completed read adds no node, so the parent stays
                ' empty.
                If mcro = ReturnGestioneSiti.LETTURA_SITO_ESEGUITA Then
                    NodoAdd = NodoPadre.Nodes.Add(SitoTemp.StringaEstesa)
                    NodoAdd.Tag = New TipoNodo(TipoNodoAlberoStruttura.SitoConnettoreLanleRix)
                    NodoAdd.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SITO_IP)
                    NodoAdd.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SITO_IP)

                    'Carico nel nodo le informazioni che mi servono
                    NodoAdd.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LANLERIX
                    ' The child Tag repeats every connection value taken from the parent. It also
                    ' stores the share string and the SitoAggiornamento object that was just
                    ' filled, so the site is kept on its node.
                    NodoAdd.Tag.NomeServerConnettore = NomeServerConnettore
                    NodoAdd.Tag.NomeServizioNT = NomeServizioNT
                    NodoAdd.Tag.NomeServer = NomeServer
                    NodoAdd.Tag.NomeDataBase = NomeDataBase
                    NodoAdd.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                    NodoAdd.Tag.VersioneDataBase = VersioneDataBase
                    NodoAdd.Tag.StringaShareConnettoreLanleRix = StringaShareConnettoreLanleRix
                    NodoAdd.Tag.SitoConnettoreLanleRix = SitoTemp
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lists the connector's script shares as children of NodoPadre. Unlike the site loader, it
    ''' does not read StringaShareConnettoreLanleRix from the parent, and LeggiScriptShare receives
    ''' only an index and the name variable.
    ''' </summary>
    Private Sub ConnettoreLanleRixConCaricaScriptShares(ByVal NodoPadre As TreeNode)
        Dim ValoreRitornato As Integer
        Dim NodoAdd As New TreeNode
        Dim MetodiRemoti As New LanleRixCon.MetodiRemoti.Metodi
        Dim StringaMetodoRemoto As String
        Dim mcro As ReturnGestioneScriptShare
        Dim NomeServerConnettore As String
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim NomeServizioNT As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As Version

        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        NomeServerConnettore = NodoPadre.Tag.NomeServerConnettore
        NomeServizioNT = NodoPadre.Tag.NomeServizioNT
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        NodoPadre.Nodes.Clear()

        ValoreRitornato = FunzioniRentador.LeggiConfigurazionePortaDelConnettore(NomeServer, NomeDataBase, ConnectionTimeOut_internal, NomeServerConnettore, NomeServizioNT)

        If ValoreRitornato > 0 Then
            StringaMetodoRemoto = "tcp://" & NomeServerConnettore & ":" & ValoreRitornato & "/" & "Metodi"
            MetodiRemoti = CType(Activator.GetObject(MetodiRemoti.GetType, StringaMetodoRemoto), LanleRixCon.MetodiRemoti.Metodi)
            ' Same denied handling as for sites, but with the forbidden-folder icon.
            If MetodiRemoti Is Nothing Then
                NodoAdd = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                NodoAdd.ForeColor = Color.Red
                NodoAdd.Tag = New TipoNodo(TipoNodoAlberoStruttura.IpVietato)
                NodoAdd.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_VIETATA)
                NodoAdd.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_VIETATA)
                Exit Sub
            Else

                ' Shares are addressed by a zero-based index that is increased by one per read.
                Dim NumeroScriptShare As Integer
                NumeroScriptShare = 0

                Dim NomeShare As String

                Try
                    ' Only this first read is inside Try. Exceptions from this read and from the
                    ' reads in the loop below reach the caller.
                    mcro = MetodiRemoti.LeggiScriptShare(NumeroScriptShare, NomeShare)
                Catch Ecc As Exception
                    Dim stringa As String = Ecc.Message
                    Throw
                End Try

                ' If index 0 does not read successfully, no share node is added and the loop below
                ' is never entered.
                If mcro = ReturnGestioneScriptShare.LETTURA_VALORE_SCRIPTSHARE_ESEGUITO Then
                    NodoAdd = NodoPadre.Nodes.Add(NomeShare)
                    NodoAdd.Tag = New TipoNodo(TipoNodoAlberoStruttura.ScriptShare)
                    NodoAdd.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_SCRIPT_CHIUSA)
                    ' Unselected share nodes show a closed script folder and selected ones an open
                    ' folder.
                    NodoAdd.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_SCRIPT_APERTA)

                    'Carico nel nodo le informazioni che mi servono
                    NodoAdd.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LANLERIX
                    ' Unlike site nodes, share nodes are not given StringaShareConnettoreLanleRix
                    ' or a site object.
                    NodoAdd.Tag.NomeServerConnettore = NomeServerConnettore
                    NodoAdd.Tag.NomeServizioNT = NomeServizioNT
                    NodoAdd.Tag.NomeServer = NomeServer
                    NodoAdd.Tag.NomeDataBase = NomeDataBase
                    NodoAdd.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                    NodoAdd.Tag.VersioneDataBase = VersioneDataBase

                    ' The loop ends at the first index whose read is not a success. For example,
                    ' if indices 0, 1 and 2 succeed and index 3 does not, the reads at 1 and 2 add
                    ' nodes here, the read at 3 ends the loop, and three share nodes exist in
                    ' total. Indices after the first failure are never tried.
                    While mcro = ReturnGestioneScriptShare.LETTURA_VALORE_SCRIPTSHARE_ESEGUITO
                        NumeroScriptShare = NumeroScriptShare + 1
                        mcro = MetodiRemoti.LeggiScriptShare(NumeroScriptShare, NomeShare)

                        If mcro = ReturnGestioneScriptShare.LETTURA_VALORE_SCRIPTSHARE_ESEGUITO Then
                            ' This block repeats the construction used for index 0 above. Any
                            ' change to a share node's icons or Tag fields has to be made in both
                            ' places, or the first share will differ from the rest.
                            NodoAdd = NodoPadre.Nodes.Add(NomeShare)
                            NodoAdd.Tag = New TipoNodo(TipoNodoAlberoStruttura.ScriptShare)
                            NodoAdd.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_SCRIPT_CHIUSA)
                            NodoAdd.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_SCRIPT_APERTA)

                            'Carico nel nodo le informazioni che mi servono
                            NodoAdd.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LANLERIX
                            NodoAdd.Tag.NomeServerConnettore = NomeServerConnettore
                            NodoAdd.Tag.NomeServizioNT = NomeServizioNT
                            NodoAdd.Tag.NomeServer = NomeServer
                            NodoAdd.Tag.NomeDataBase = NomeDataBase
                            NodoAdd.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            NodoAdd.Tag.VersioneDataBase = VersioneDataBase
                        End If
                    End While
                End If
            End If
        End If
    End Sub
#End Region

End Class
