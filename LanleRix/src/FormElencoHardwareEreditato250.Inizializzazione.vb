' Builds the hardware-list form's context menu and loads a query into the form.
' ShowNoDialogConDati first calls InizializzaControllo for one-time setup, then stores the server,
' query strings, caller's progress bar and asset pointer in inherited fields. It runs the count
' query asynchronously to size the progress bar and only then shows the form non-modally.
' EseguiLoad attaches the menu to the grid and sets how rows are selected; EseguiClosing records
' the close request and hides the caller's progress bar.
Imports LanleRix.StoredProcedures.SP
Imports LanleRix.ModuliComuni
Imports LanleRix.IconeHardware.Icone
Imports LanleRix.Struttura.Asset
Imports LanleRix.GrigliaDati.FormElencoDinamico
Imports LanleRix.ImageControls.TabellaIcone
Partial Public Class FormElencoHardwareEreditato250
    Inherits FormElencoHardwareEreditatoGenerico

    'Nota: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormElencoHardwareEreditato250))
        ContextMenuStripHardware = New System.Windows.Forms.ContextMenuStrip(components)
        MenuStripHardwareProprietà = New System.Windows.Forms.ToolStripMenuItem
        MenuStripHardwareTrova = New ToolStripMenuItem
        MenuStripHardwareControlloRemoto = New ToolStripMenuItem
        MenuStripHardwareControlloRemotoTelnet = New ToolStripMenuItem
        MenuStripHardwareControlloRemotoHTTP = New ToolStripMenuItem
        MenuStripHardwareControlloRemotoHTTPS = New ToolStripMenuItem
        MenuStripHardwareControlloRemotoFTP = New ToolStripMenuItem
        MenuStripHardwareControlloRemotoPING = New ToolStripMenuItem
        MenuStripHardwareControlloRemotoFiller1 = New ToolStripSeparator
        MenuStripHardwareControlloRemotoConnessione01 = New ToolStripMenuItem
        MenuStripHardwareControlloRemotoConnessione02 = New ToolStripMenuItem
        MenuStripHardwareControlloRemotoConnessione03 = New ToolStripMenuItem
        MenuStripHardwareControlloRemotoConnessione04 = New ToolStripMenuItem
        MenuStripHardwareControlloRemotoConnessione05 = New ToolStripMenuItem
        MenuStripHardwareControlloRemotoConnessione06 = New ToolStripMenuItem
        MenuStripHardwareControlloRemotoConnessione07 = New ToolStripMenuItem
        MenuStripHardwareControlloRemotoConnessione08 = New ToolStripMenuItem
        MenuStripHardwareControlloRemotoConnessione09 = New ToolStripMenuItem
        MenuStripHardwareControlloRemotoConnessione10 = New ToolStripMenuItem
        MenuStripHardwareControlloRemotoConnessione11 = New ToolStripMenuItem
        MenuStripHardwareControlloRemotoConnessione12 = New ToolStripMenuItem
        MenuStripHardwareEsporta = New ToolStripMenuItem
        MenuStripHardwareEsportaOggetto = New ToolStripMenuItem
        MenuStripHardwareEsportaOggettoSalva = New ToolStripMenuItem
        MenuStripHardwareEsportaOggettoInviaA = New ToolStripMenuItem
        MenuStripHardwareEsportaQuery = New ToolStripMenuItem
        MenuStripHardwareEsportaQuerySalva = New ToolStripMenuItem
        MenuStripHardwareEsportaQueryInviaA = New ToolStripMenuItem
        MenuStripHardwareFiller1 = New ToolStripSeparator
        MenuStripHardwareAggiorna = New ToolStripMenuItem
        MenuStripHardwareColonne = New ToolStripMenuItem
        MenuStripHardwareColonneGestisci = New ToolStripMenuItem
        ToolStripMenuItem2 = New ToolStripSeparator
        MenuStripHardwareLayout = New ToolStripMenuItem
        MenuStripHardwareLayoutSalva = New ToolStripMenuItem
        ToolStripMenuItem1 = New ToolStripSeparator
        MenuStripHardwareLayoutApplica = New ToolStripMenuItem
        MenuStripHardwareLayoutElimina = New ToolStripMenuItem
        MenuStripHardwareFiller2 = New ToolStripSeparator
        MenuStripHardwareTrasferisci = New ToolStripMenuItem
        MenuStripHardwareScarica = New ToolStripMenuItem
        MenuStripHardwareListaTrasferimenti = New ToolStripMenuItem
        MenuStripHardwareFiller3 = New ToolStripSeparator
        MenuStripHardwareApriChiamata = New ToolStripMenuItem
        MenuStripHardwareFiller4 = New ToolStripSeparator
        MenuStripHardwareElimina = New ToolStripMenuItem
        ContextMenuStripHardware.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuStripHardware
        '
        ContextMenuStripHardware.Items.AddRange(New System.Windows.Forms.ToolStripItem() {MenuStripHardwareProprietà, MenuStripHardwareTrova, MenuStripHardwareControlloRemoto, MenuStripHardwareEsporta, MenuStripHardwareFiller1, MenuStripHardwareAggiorna, MenuStripHardwareColonne, MenuStripHardwareFiller2, MenuStripHardwareTrasferisci, MenuStripHardwareScarica, MenuStripHardwareListaTrasferimenti, MenuStripHardwareFiller3, MenuStripHardwareApriChiamata, MenuStripHardwareFiller4, MenuStripHardwareElimina})
        ContextMenuStripHardware.Name = "ContextMenuStripHardware"
        resources.ApplyResources(ContextMenuStripHardware, "ContextMenuStripHardware")
        '
        'MenuStripHardwareProprietà
        '
        resources.ApplyResources(MenuStripHardwareProprietà, "MenuStripHardwareProprietà")
        MenuStripHardwareProprietà.Image = Global.LanleRix.My.Resources.Resources.ICONA_PROPRIETA
        MenuStripHardwareProprietà.Name = "MenuStripHardwareProprietà"
        '
        'MenuStripHardwareTrova
        '
        MenuStripHardwareTrova.Image = Global.LanleRix.My.Resources.Resources.ICONA_TROVA
        MenuStripHardwareTrova.Name = "MenuStripHardwareTrova"
        resources.ApplyResources(MenuStripHardwareTrova, "MenuStripHardwareTrova")
        '
        'MenuStripHardwareControlloRemoto
        '
        MenuStripHardwareControlloRemoto.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {MenuStripHardwareControlloRemotoTelnet, MenuStripHardwareControlloRemotoHTTP, MenuStripHardwareControlloRemotoHTTPS, MenuStripHardwareControlloRemotoFTP, MenuStripHardwareControlloRemotoPING, MenuStripHardwareControlloRemotoFiller1, MenuStripHardwareControlloRemotoConnessione01, MenuStripHardwareControlloRemotoConnessione02, MenuStripHardwareControlloRemotoConnessione03, MenuStripHardwareControlloRemotoConnessione04, MenuStripHardwareControlloRemotoConnessione05, MenuStripHardwareControlloRemotoConnessione06, MenuStripHardwareControlloRemotoConnessione07, MenuStripHardwareControlloRemotoConnessione08, MenuStripHardwareControlloRemotoConnessione09, MenuStripHardwareControlloRemotoConnessione10, MenuStripHardwareControlloRemotoConnessione11, MenuStripHardwareControlloRemotoConnessione12})
        MenuStripHardwareControlloRemoto.Name = "MenuStripHardwareControlloRemoto"
        resources.ApplyResources(MenuStripHardwareControlloRemoto, "MenuStripHardwareControlloRemoto")
        '
        'MenuStripHardwareControlloRemotoTelnet
        '
        MenuStripHardwareControlloRemotoTelnet.Image = Global.LanleRix.My.Resources.Resources.ICONA_CONTROLLO_REMOTO_DOS
        MenuStripHardwareControlloRemotoTelnet.Name = "MenuStripHardwareControlloRemotoTelnet"
        resources.ApplyResources(MenuStripHardwareControlloRemotoTelnet, "MenuStripHardwareControlloRemotoTelnet")
        '
        'MenuStripHardwareControlloRemotoHTTP
        '
        MenuStripHardwareControlloRemotoHTTP.Image = Global.LanleRix.My.Resources.Resources.ICONA_CONTROLLO_REMOTO_HTTP
        MenuStripHardwareControlloRemotoHTTP.Name = "MenuStripHardwareControlloRemotoHTTP"
        resources.ApplyResources(MenuStripHardwareControlloRemotoHTTP, "MenuStripHardwareControlloRemotoHTTP")
        '
        'MenuStripHardwareControlloRemotoHTTPS
        '
        MenuStripHardwareControlloRemotoHTTPS.Image = Global.LanleRix.My.Resources.Resources.ICONA_CONTROLLO_REMOTO_HTTPS
        MenuStripHardwareControlloRemotoHTTPS.Name = "MenuStripHardwareControlloRemotoHTTPS"
        resources.ApplyResources(MenuStripHardwareControlloRemotoHTTPS, "MenuStripHardwareControlloRemotoHTTPS")
        '
        'MenuStripHardwareControlloRemotoFTP
        '
        MenuStripHardwareControlloRemotoFTP.Image = Global.LanleRix.My.Resources.Resources.ICONA_CONTROLLO_REMOTO_DOS
        MenuStripHardwareControlloRemotoFTP.Name = "MenuStripHardwareControlloRemotoFTP"
        resources.ApplyResources(MenuStripHardwareControlloRemotoFTP, "MenuStripHardwareControlloRemotoFTP")
        '
        'MenuStripHardwareControlloRemotoPING
        '
        MenuStripHardwareControlloRemotoPING.Image = Global.LanleRix.My.Resources.Resources.ICONA_CONTROLLO_REMOTO_DOS
        MenuStripHardwareControlloRemotoPING.Name = "MenuStripHardwareControlloRemotoPING"
        resources.ApplyResources(MenuStripHardwareControlloRemotoPING, "MenuStripHardwareControlloRemotoPING")
        '
        'MenuStripHardwareControlloRemotoFiller1
        '
        MenuStripHardwareControlloRemotoFiller1.Name = "MenuStripHardwareControlloRemotoFiller1"
        resources.ApplyResources(MenuStripHardwareControlloRemotoFiller1, "MenuStripHardwareControlloRemotoFiller1")
        '
        'MenuStripHardwareControlloRemotoConnessione01
        '
        MenuStripHardwareControlloRemotoConnessione01.Name = "MenuStripHardwareControlloRemotoConnessione01"
        resources.ApplyResources(MenuStripHardwareControlloRemotoConnessione01, "MenuStripHardwareControlloRemotoConnessione01")
        '
        'MenuStripHardwareControlloRemotoConnessione02
        '
        MenuStripHardwareControlloRemotoConnessione02.Name = "MenuStripHardwareControlloRemotoConnessione02"
        resources.ApplyResources(MenuStripHardwareControlloRemotoConnessione02, "MenuStripHardwareControlloRemotoConnessione02")
        '
        'MenuStripHardwareControlloRemotoConnessione03
        '
        MenuStripHardwareControlloRemotoConnessione03.Name = "MenuStripHardwareControlloRemotoConnessione03"
        resources.ApplyResources(MenuStripHardwareControlloRemotoConnessione03, "MenuStripHardwareControlloRemotoConnessione03")
        '
        'MenuStripHardwareControlloRemotoConnessione04
        '
        MenuStripHardwareControlloRemotoConnessione04.Name = "MenuStripHardwareControlloRemotoConnessione04"
        resources.ApplyResources(MenuStripHardwareControlloRemotoConnessione04, "MenuStripHardwareControlloRemotoConnessione04")
        '
        'MenuStripHardwareControlloRemotoConnessione05
        '
        MenuStripHardwareControlloRemotoConnessione05.Name = "MenuStripHardwareControlloRemotoConnessione05"
        resources.ApplyResources(MenuStripHardwareControlloRemotoConnessione05, "MenuStripHardwareControlloRemotoConnessione05")
        '
        'MenuStripHardwareControlloRemotoConnessione06
        '
        MenuStripHardwareControlloRemotoConnessione06.Name = "MenuStripHardwareControlloRemotoConnessione06"
        resources.ApplyResources(MenuStripHardwareControlloRemotoConnessione06, "MenuStripHardwareControlloRemotoConnessione06")
        '
        'MenuStripHardwareControlloRemotoConnessione07
        '
        MenuStripHardwareControlloRemotoConnessione07.Name = "MenuStripHardwareControlloRemotoConnessione07"
        resources.ApplyResources(MenuStripHardwareControlloRemotoConnessione07, "MenuStripHardwareControlloRemotoConnessione07")
        '
        'MenuStripHardwareControlloRemotoConnessione08
        '
        MenuStripHardwareControlloRemotoConnessione08.Name = "MenuStripHardwareControlloRemotoConnessione08"
        resources.ApplyResources(MenuStripHardwareControlloRemotoConnessione08, "MenuStripHardwareControlloRemotoConnessione08")
        '
        'MenuStripHardwareControlloRemotoConnessione09
        '
        MenuStripHardwareControlloRemotoConnessione09.Name = "MenuStripHardwareControlloRemotoConnessione09"
        resources.ApplyResources(MenuStripHardwareControlloRemotoConnessione09, "MenuStripHardwareControlloRemotoConnessione09")
        '
        'MenuStripHardwareControlloRemotoConnessione10
        '
        MenuStripHardwareControlloRemotoConnessione10.Name = "MenuStripHardwareControlloRemotoConnessione10"
        resources.ApplyResources(MenuStripHardwareControlloRemotoConnessione10, "MenuStripHardwareControlloRemotoConnessione10")
        '
        'MenuStripHardwareControlloRemotoConnessione11
        '
        MenuStripHardwareControlloRemotoConnessione11.Name = "MenuStripHardwareControlloRemotoConnessione11"
        resources.ApplyResources(MenuStripHardwareControlloRemotoConnessione11, "MenuStripHardwareControlloRemotoConnessione11")
        '
        'MenuStripHardwareControlloRemotoConnessione12
        '
        MenuStripHardwareControlloRemotoConnessione12.Name = "MenuStripHardwareControlloRemotoConnessione12"
        resources.ApplyResources(MenuStripHardwareControlloRemotoConnessione12, "MenuStripHardwareControlloRemotoConnessione12")
        '
        'MenuStripHardwareEsporta
        '
        MenuStripHardwareEsporta.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {MenuStripHardwareEsportaOggetto, MenuStripHardwareEsportaQuery})
        MenuStripHardwareEsporta.Name = "MenuStripHardwareEsporta"
        resources.ApplyResources(MenuStripHardwareEsporta, "MenuStripHardwareEsporta")
        '
        'MenuStripHardwareEsportaOggetto
        '
        MenuStripHardwareEsportaOggetto.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {MenuStripHardwareEsportaOggettoSalva, MenuStripHardwareEsportaOggettoInviaA})
        MenuStripHardwareEsportaOggetto.Name = "MenuStripHardwareEsportaOggetto"
        resources.ApplyResources(MenuStripHardwareEsportaOggetto, "MenuStripHardwareEsportaOggetto")
        '
        'MenuStripHardwareEsportaOggettoSalva
        '
        MenuStripHardwareEsportaOggettoSalva.Image = Global.LanleRix.My.Resources.Resources.ICONA_SALVA
        MenuStripHardwareEsportaOggettoSalva.Name = "MenuStripHardwareEsportaOggettoSalva"
        resources.ApplyResources(MenuStripHardwareEsportaOggettoSalva, "MenuStripHardwareEsportaOggettoSalva")
        '
        'MenuStripHardwareEsportaOggettoInviaA
        '
        MenuStripHardwareEsportaOggettoInviaA.Image = Global.LanleRix.My.Resources.Resources.ICONA_ALLEGA
        MenuStripHardwareEsportaOggettoInviaA.Name = "MenuStripHardwareEsportaOggettoInviaA"
        resources.ApplyResources(MenuStripHardwareEsportaOggettoInviaA, "MenuStripHardwareEsportaOggettoInviaA")
        '
        'MenuStripHardwareEsportaQuery
        '
        MenuStripHardwareEsportaQuery.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {MenuStripHardwareEsportaQuerySalva, MenuStripHardwareEsportaQueryInviaA})
        MenuStripHardwareEsportaQuery.Name = "MenuStripHardwareEsportaQuery"
        resources.ApplyResources(MenuStripHardwareEsportaQuery, "MenuStripHardwareEsportaQuery")
        '
        'MenuStripHardwareEsportaQuerySalva
        '
        MenuStripHardwareEsportaQuerySalva.Image = Global.LanleRix.My.Resources.Resources.ICONA_SALVA
        MenuStripHardwareEsportaQuerySalva.Name = "MenuStripHardwareEsportaQuerySalva"
        resources.ApplyResources(MenuStripHardwareEsportaQuerySalva, "MenuStripHardwareEsportaQuerySalva")
        '
        'MenuStripHardwareEsportaQueryInviaA
        '
        MenuStripHardwareEsportaQueryInviaA.Image = Global.LanleRix.My.Resources.Resources.ICONA_ALLEGA
        MenuStripHardwareEsportaQueryInviaA.Name = "MenuStripHardwareEsportaQueryInviaA"
        resources.ApplyResources(MenuStripHardwareEsportaQueryInviaA, "MenuStripHardwareEsportaQueryInviaA")
        '
        'MenuStripHardwareFiller1
        '
        MenuStripHardwareFiller1.Name = "MenuStripHardwareFiller1"
        resources.ApplyResources(MenuStripHardwareFiller1, "MenuStripHardwareFiller1")
        '
        'MenuStripHardwareAggiorna
        '
        MenuStripHardwareAggiorna.Image = Global.LanleRix.My.Resources.Resources.ICONA_AGGIORNA
        MenuStripHardwareAggiorna.Name = "MenuStripHardwareAggiorna"
        resources.ApplyResources(MenuStripHardwareAggiorna, "MenuStripHardwareAggiorna")
        '
        'MenuStripHardwareColonne
        '
        MenuStripHardwareColonne.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {MenuStripHardwareColonneGestisci, ToolStripMenuItem2, MenuStripHardwareLayout})
        MenuStripHardwareColonne.Image = Global.LanleRix.My.Resources.Resources.ICONA_COLONNE
        MenuStripHardwareColonne.Name = "MenuStripHardwareColonne"
        resources.ApplyResources(MenuStripHardwareColonne, "MenuStripHardwareColonne")
        '
        'MenuStripHardwareColonneGestisci
        '
        MenuStripHardwareColonneGestisci.Image = Global.LanleRix.My.Resources.Resources.ICONA_COLONNE_MOSTRA
        MenuStripHardwareColonneGestisci.Name = "MenuStripHardwareColonneGestisci"
        resources.ApplyResources(MenuStripHardwareColonneGestisci, "MenuStripHardwareColonneGestisci")
        '
        'ToolStripMenuItem2
        '
        ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        resources.ApplyResources(ToolStripMenuItem2, "ToolStripMenuItem2")
        '
        'MenuStripHardwareLayout
        '
        MenuStripHardwareLayout.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {MenuStripHardwareLayoutSalva, ToolStripMenuItem1, MenuStripHardwareLayoutApplica, MenuStripHardwareLayoutElimina})
        MenuStripHardwareLayout.Name = "MenuStripHardwareLayout"
        resources.ApplyResources(MenuStripHardwareLayout, "MenuStripHardwareLayout")
        '
        'MenuStripHardwareLayoutSalva
        '
        MenuStripHardwareLayoutSalva.Image = Global.LanleRix.My.Resources.Resources.ICONA_SALVA
        MenuStripHardwareLayoutSalva.Name = "MenuStripHardwareLayoutSalva"
        resources.ApplyResources(MenuStripHardwareLayoutSalva, "MenuStripHardwareLayoutSalva")
        '
        'ToolStripMenuItem1
        '
        ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        resources.ApplyResources(ToolStripMenuItem1, "ToolStripMenuItem1")
        '
        'MenuStripHardwareLayoutApplica
        '
        MenuStripHardwareLayoutApplica.Name = "MenuStripHardwareLayoutApplica"
        resources.ApplyResources(MenuStripHardwareLayoutApplica, "MenuStripHardwareLayoutApplica")
        '
        'MenuStripHardwareLayoutElimina
        '
        MenuStripHardwareLayoutElimina.Name = "MenuStripHardwareLayoutElimina"
        resources.ApplyResources(MenuStripHardwareLayoutElimina, "MenuStripHardwareLayoutElimina")
        '
        'MenuStripHardwareFiller2
        '
        MenuStripHardwareFiller2.Name = "MenuStripHardwareFiller2"
        resources.ApplyResources(MenuStripHardwareFiller2, "MenuStripHardwareFiller2")
        '
        'MenuStripHardwareTrasferisci
        '
        MenuStripHardwareTrasferisci.Name = "MenuStripHardwareTrasferisci"
        resources.ApplyResources(MenuStripHardwareTrasferisci, "MenuStripHardwareTrasferisci")
        '
        'MenuStripHardwareScarica
        '
        MenuStripHardwareScarica.Image = Global.LanleRix.My.Resources.Resources.ICONA_SCARICO
        MenuStripHardwareScarica.Name = "MenuStripHardwareScarica"
        resources.ApplyResources(MenuStripHardwareScarica, "MenuStripHardwareScarica")
        '
        'MenuStripHardwareListaTrasferimenti
        '
        MenuStripHardwareListaTrasferimenti.Name = "MenuStripHardwareListaTrasferimenti"
        resources.ApplyResources(MenuStripHardwareListaTrasferimenti, "MenuStripHardwareListaTrasferimenti")
        '
        'MenuStripHardwareFiller3
        '
        MenuStripHardwareFiller3.Name = "MenuStripHardwareFiller3"
        resources.ApplyResources(MenuStripHardwareFiller3, "MenuStripHardwareFiller3")
        '
        'MenuStripHardwareApriChiamata
        '
        MenuStripHardwareApriChiamata.Name = "MenuStripHardwareApriChiamata"
        resources.ApplyResources(MenuStripHardwareApriChiamata, "MenuStripHardwareApriChiamata")
        '
        'MenuStripHardwareFiller4
        '
        MenuStripHardwareFiller4.Name = "MenuStripHardwareFiller4"
        resources.ApplyResources(MenuStripHardwareFiller4, "MenuStripHardwareFiller4")
        '
        'MenuStripHardwareElimina
        '
        MenuStripHardwareElimina.Image = Global.LanleRix.My.Resources.Resources.ICONA_ELIMINA
        MenuStripHardwareElimina.Name = "MenuStripHardwareElimina"
        resources.ApplyResources(MenuStripHardwareElimina, "MenuStripHardwareElimina")
        '
        'FormElencoHardwareEreditato250
        '
        resources.ApplyResources(Me, "$this")
        Me.Name = "FormElencoHardwareEreditato250"
        ContextMenuStripHardware.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    ''' <summary>
    ''' Called at the start of ShowNoDialogConDati. The timeout given here goes to both helper
    ''' constructors.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, _
                        ByVal NomeDatabase As String, _
                        ByVal ConnectionTimeOut As Short)
        ' Only the first call builds the stored-procedure, icon and shared-module helpers and
        ' reads the configuration. Later calls with another server or database keep those objects.
        If SwControlloInizializzato = False Then
            ' The flag is set before any helper is built, so this block runs at most once per form
            ' instance.
            SwControlloInizializzato = True
            TipoQuerySQL_internal = TipoQuerySQL.ELENCO_HARDWARE
            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut
            LogiXSP = New StoredProcedures.SP(ConnectionTimeOut)
            Icone_internal = New IconeHardware.Icone
            ModuliComuni_internal = New ModuliComuni.ModuliComuni(ConnectionTimeOut)
            ' The configuration is read with the server and database of the first call only.
            ConfigurazioneLanleRix_internal = LogiXSP.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer, NomeDatabase)
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the count query succeeded and the form was shown. In every other case
    ''' a critical message box has already been shown.
    ''' </summary>
    Public Function ShowNoDialogConDati(ByVal Server As String, _
                        ByVal DataBase As String, _
                        ByVal ConnTimeOut As Short, _
                        ByVal VersioneDB As Version, _
                        ByVal StringaCount As String, _
                        ByVal StringaQuery As String, _
                        ByRef ProgressBarCaricamento As ProgressBar, _
                        ByVal Titolo As String, ByRef PuntaAsset As Struttura.Asset, _
                        ByRef SwMostraSchedaAutomaticamenteSeUnicaRiga As Boolean) As Boolean
        ' Defaults to False, so any path that does not set it returns False.
        Dim Ok As Boolean
        Dim ConnessioneCount As SqlClient.SqlConnection
        Dim ComandoSQLCount As SqlClient.SqlCommand
        Dim ReaderCount As SqlClient.SqlDataReader
        ' Set when the connection could not be opened or the command could not start. It decides
        ' whether the later database steps run.
        Dim ConnessioneFallita As Boolean
        ' Set by any failure, including the count read. It decides whether the form opens or the
        ' error is shown.
        Dim CaricamentoECountFallito As Boolean
        ' Holds the message of the most recent caught exception, shown once at the end.
        Dim MessaggioErrore As String = ""

        'Per sicurezza nel debug runtime controllo che se sto passando di nuovo qui in altre occasioni
        'la struttura dati LanleRix_SG VB sia effettivamente inizializzata

        InizializzaControllo(Server, _
                                DataBase, _
                                ConnTimeOut)


        ' A second query is refused while the grid is still loading. The user must close the form
        ' to stop the current load.
        If SwCaricamentoGrigliaDatiInEsecuzione_internal = False Then

            ' These fields are rewritten on every accepted call, unlike the one-time setup in
            ' InizializzaControllo.
            NomeServer_internal = Server
            NomeDataBase_internal = DataBase
            ConnectionTimeOut_internal = ConnTimeOut
            VersioneDataBase_internal = VersioneDB
            ' Replaces the table left by any earlier query on this form.
            TabellaHardwareInterno = New TabellaHardware
            SwMostraSchedaAutomatica = SwMostraSchedaAutomaticamenteSeUnicaRiga

            ' Local helper built with this call's timeout. It is used here only to build the
            ' connection string.
            Dim LogiXSP As New StoredProcedures.SP(ConnectionTimeOut_internal)
            StringaCountSQL_internal = StringaCount
            StringaQuerySQL_internal = StringaQuery
            SwQuerySQLCollegata_internal = True
            ' This is the caller's progress bar, not a copy. Maximum and the reset on closing act
            ' on the caller's control.
            ProgressBarCaricamentoDati = ProgressBarCaricamento
            TitoloFinestra_internal = Titolo
            ' Keeps the caller's asset reference for later use by the form.
            PuntatoreAsset = PuntaAsset

            ' On .NET Framework, BeginExecuteReader needs a connection string that allows
            ' asynchronous processing. That is why this connection uses
            ' StringaConnessioneAsincrona.
            ConnessioneCount = New SqlClient.SqlConnection(LogiXSP.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))
            Try
                ConnessioneCount.Open()
            Catch ex As Exception
                ' An open failure sets both flags, so the count is skipped and the message is
                ' shown once at the end.
                ConnessioneFallita = True
                CaricamentoECountFallito = True
                MessaggioErrore = ex.Message
            End Try
            ' Skipped entirely when the open failed, so no command is created on a closed
            ' connection.
            If ConnessioneFallita = False Then

                ComandoSQLCount = New SqlClient.SqlCommand(StringaCountSQL_internal, ConnessioneCount)

                Dim IasRisultato As IAsyncResult

                Try
                    IasRisultato = ComandoSQLCount.BeginExecuteReader()

                Catch ex As Exception

                    ' This failure sets both flags, so the message is shown once at the end
                    ' and the form is not opened.
                    ConnessioneFallita = True
                    CaricamentoECountFallito = True

                    MessaggioErrore = ex.Message

                End Try
                ' Reached only if BeginExecuteReader returned, so IasRisultato is assigned before
                ' the loop reads it.
                If ConnessioneFallita = False Then

                    Application.DoEvents()

                    ' Polling with DoEvents keeps the window responsive while the count query
                    ' runs. Other UI events can run inside this loop.
                    While IasRisultato.IsCompleted = False
                        Application.DoEvents()
                    End While

                    Try
                        ' EndExecuteReader raises any error from the count query. The catch sets
                        ' only CaricamentoECountFallito, so the connection is still closed below.
                        ReaderCount = ComandoSQLCount.EndExecuteReader(IasRisultato)
                    Catch ex As Exception
                        CaricamentoECountFallito = True
                        MessaggioErrore = ex.Message
                    End Try
                    If CaricamentoECountFallito = False Then

                        With ReaderCount
                            'Leggo il numero totale di Record per settare correttamente la barre di caricamento
                            If .HasRows = True Then
                                ' Only the first row is read. Any further rows or columns are
                                ' ignored.
                                .Read()
                                ' The count query must return an Int32 in its first column. A
                                ' bigint result makes GetInt32 throw.
                                NumeroRecord = .GetInt32(0)
                                ' Example: a count of 1500 sets the bar's Maximum to 1500 and
                                ' saves 1500 for later restoring.
                                ProgressBarCaricamento.Maximum = NumeroRecord
                                ProgressBarMaximumSalvato = NumeroRecord
                            Else
                                ' An empty result gives a progress bar with Maximum 0.
                                NumeroRecord = 0
                                ProgressBarCaricamento.Maximum = 0
                                ProgressBarMaximumSalvato = 0
                            End If

                            ' The reader is closed before the connection that owns it.
                            .Close()

                        End With
                    End If

                End If

                ' Runs whenever the open succeeded, even when the command failed to start or to
                ' finish, so the connection is not left open.
                ConnessioneCount.Close()

            End If
            ' The form opens non-modally. The function returns True only when it has been shown.
            If CaricamentoECountFallito = False Then
                'Show
                MyBase.Show()
                Ok = True
            Else
                ' Shows the text of the exception that stopped the load, under the warning title.
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                Ok = False
            End If
        Else
            ' Shown when a load is still running. The new parameters are ignored and no field is
            ' changed.
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, _
                        MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            Ok = False
        End If
        Return Ok
    End Function
    ''' <summary>
    ''' Runs the base load before applying this form's window tag, size and grid setup.
    ''' </summary>
    Public Overrides Sub EseguiLoad()
        MyBase.EseguiLoad()
        Me.Tag = TipoMDIChild.ELENCO_HARDWARE
        CalcolaDimensioniInizialiFinestra()

        ' The grid uses this form's hardware context menu, built in InitializeComponent.
        GrigliaDatiVB.ContextMenuStrip = ContextMenuStripHardware
        GrigliaDatiVB.AllowUserToOrderColumns = True
        GrigliaDatiVB.Visible = True
        ' Full-row multi-selection lets the context menu act on several selected assets at once.
        GrigliaDatiVB.MultiSelect = True
        GrigliaDatiVB.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        ' Starts the grid empty before any query rows are loaded.
        GrigliaDatiVB.Rows.Clear()
    End Sub
    ''' <summary>
    ''' Runs the base closing logic first, then resets the shared progress bar.
    ''' </summary>
    Public Overrides Sub EseguiClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        MyBase.EseguiClosing(sender, e)
        ' The flag is set after the base closing logic has run.
        SwRichiestaChiusuraForm = True
        ProgressBarCaricamentoDati.Value = 0
        ' The bar belongs to the caller, so hiding it here also hides it in the caller's window.
        ProgressBarCaricamentoDati.Visible = False
    End Sub
End Class
