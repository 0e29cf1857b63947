Imports LanleRix.DBM
Imports LanleRix.StoredProcedures
Imports Xunit

''' <summary>
''' The database manager (006) without SQL Server: the Create-database wizard driven as its callers
''' drive it, and the rules its steps rest on (FunzioniDatabase, ModuloVariabiliGlobali). The
''' registry is Mono's emulated one; every key written here is removed again.
''' </summary>
Public Class DBMTest

    Private Const CHIAVE_SQL As String = "Software\Microsoft\Microsoft SQL Server"
    Private Const CHIAVE_CONSOLE As String = "software\GarbeVo\LanleRixNet"

    ''' <summary>
    ''' One local default instance (SQL Server 2008 R2) as SQL Server's setup registers it, and the
    ''' console's program folder, so that the wizard lists the instance and finds an assembly.
    ''' </summary>
    Private Shared Sub RegistraIstanzaEConsole(CartellaProgrammi As String)
        Using K = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(CHIAVE_SQL)
            K.SetValue("InstalledInstances", New String() {"MSSQLSERVER"}, Microsoft.Win32.RegistryValueKind.MultiString)
            K.CreateSubKey("Instance Names\SQL").SetValue("MSSQLSERVER", "MSSQL10_50.MSSQLSERVER")
            K.CreateSubKey("MSSQL10_50.MSSQLSERVER\MSSQLServer\CurrentVersion").SetValue("CurrentVersion", "10.50.1600.1")
            Dim Setup = K.CreateSubKey("MSSQL10_50.MSSQLSERVER\Setup")
            Setup.SetValue("SQLBinRoot", "C:\SQL\Binn")
            Setup.SetValue("SQLDataRoot", "C:\SQL\Data")
        End Using
        Using K = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(CHIAVE_CONSOLE)
            K.SetValue("ProductVersion", "3.5.100")
            K.SetValue("HomeDirectory", CartellaProgrammi)
        End Using
    End Sub

    Private Shared Sub CancellaRegistro()
        Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree(CHIAVE_SQL, False)
        Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree(CHIAVE_CONSOLE, False)
    End Sub

    Friend Shared Function Controllo(Of T As Control)(F As Form, Nome As String) As T
        Return CType(F.Controls.Find(Nome, True)(0), T)
    End Function

    ''' <summary>
    ''' Clicks once the timer's tick is over: Mono's timer does not tick again while a tick is still
    ''' running, so a message box opened by a click inside the tick would never be answered.
    ''' </summary>
    Friend Shared Sub Premi(B As Button)
        B.BeginInvoke(New MethodInvoker(AddressOf B.PerformClick))
    End Sub

    ''' <summary>
    ''' Answers the message box on top (Yes, else OK) and returns its text.
    ''' </summary>
    Friend Shared Function RispondiAMessaggio(F As Form) As String
        Dim Testo As String = F.Text
        Dim Bottoni = F.Controls.Cast(Of Control).SelectMany(Function(C) C.Controls.Cast(Of Control).Concat({C})).OfType(Of Button)()
        Dim Si = Bottoni.FirstOrDefault(Function(B) B.DialogResult = DialogResult.Yes)
        If Si Is Nothing Then Si = Bottoni.FirstOrDefault(Function(B) B.DialogResult = DialogResult.OK)
        If Si IsNot Nothing Then Premi(Si) Else F.DialogResult = DialogResult.Yes
        Return Testo
    End Function

    ' Job: Tools > Create database (004 FormMDIMain loops until CREAZIONE_COMPLETATA_CON_SUCCESSO or
    ' CANCELLATA, 004 ModuloChiaviRegistro until OK or Cancel). With no SQL Server the local
    ' instance from the registry cannot be started: the wizard shows its own error, stays on the
    ' connection page, and once cancelled returns a value that ends both callers' loops at once.
    ' Its constructor reads the schema version from the build's LanleRixDatabase.dll in the program
    ' folder: 3.5.1, the title "LanleRix 3.5 (SP1)".
    <Fact>
    Public Sub CreazioneGuidataSenzaSQLServerTerminaConErroreENonSiRiapre()
        Dim Cartella = IO.Path.Combine(IO.Path.GetTempPath(), "DBMWizard")
        IO.Directory.CreateDirectory(Cartella)
        IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "LanleRixDatabase.dll"), IO.Path.Combine(Cartella, "LanleRixDatabase.dll"), True)
        RegistraIstanzaEConsole(Cartella)
        Dim Messaggi As New List(Of String)
        Dim Istanze As Integer = -1, Titolo As String = ""
        Dim PaginaDopoErrore As Boolean
        Dim Passo As Integer = 0
        Dim Pilota As New Timer With {.Interval = 200}
        AddHandler Pilota.Tick, Sub()
                                    Dim Cima As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault()
                                    If Cima Is Nothing Then Exit Sub
                                    If Not TypeOf Cima Is FormCreazione Then Messaggi.Add(RispondiAMessaggio(Cima)) : Exit Sub
                                    Select Case Passo
                                        Case 0 ' splash page
                                            Istanze = Controllo(Of ComboBox)(Cima, "ComboBoxNomeServer").Items.Count
                                            Titolo = Controllo(Of Label)(Cima, "LabelVersione").Text
                                            Premi(Controllo(Of Button)(Cima, "ButtonAvanti"))
                                        Case 1 ' connection page: the local instance
                                            Controllo(Of RadioButton)(Cima, "RadioButtonInstallazioneLocale").Checked = True
                                            Premi(Controllo(Of Button)(Cima, "ButtonAvanti"))
                                        Case 2 ' after the error the connection page is still shown
                                            PaginaDopoErrore = Controllo(Of GroupBox)(Cima, "GroupBoxConnessione").Visible
                                            Premi(Controllo(Of Button)(Cima, "ButtonAnnulla"))
                                    End Select
                                    Passo += 1
                                End Sub
        Try
            Pilota.Start()
            Dim Creazione As New FormCreazione
            Assert.Equal(New Version(3, 5, 1, 0), ModuloVariabiliGlobali.VersioneAssemblyPiùRecente)
            Dim Server As String = "", DataBase As String = ""
            Dim Ritorno As RitornoFinestra = RitornoFinestra.FINESTRA_ANCORA_ATTIVA
            Dim Aperture As Integer = 0
            Do Until Ritorno = RitornoFinestra.CREAZIONE_COMPLETATA_CON_SUCCESSO Or Ritorno = RitornoFinestra.CANCELLATA Or Aperture = 3
                Ritorno = Creazione.ShowDialogConDati(Server, DataBase)
                Aperture += 1
            Loop
            Assert.Equal(1, Aperture)
            Assert.Equal(RitornoFinestra.Cancel, Ritorno)
            Assert.Equal(1, Istanze)
            Assert.Equal("LanleRix 3.5 (SP1)", Titolo)
            Assert.True(PaginaDopoErrore)
            Assert.Equal(2, Messaggi.Count) ' the service error, then "cancel this procedure?"
            Assert.Equal("", Server & DataBase)
        Finally
            Pilota.Stop()
            CancellaRegistro()
            IO.Directory.Delete(Cartella, True)
        End Try
    End Sub

    ' Rules of the connection page: with no SQL Server listening the version reads 0.0.0 (the
    ' wizard's "no valid connection"), no platform, no database and no creation folder; the local
    ' instance listed from the registry is refused, since its service cannot be started.
    <Fact>
    Public Sub SenzaSQLServerLaConnessioneERifiutata()
        Assert.Equal(New Version(0, 0, 0), ServerSQLLeggiVersioneServerSQL("127.0.0.1,1", "", True, "", ""))
        Assert.Equal("", ServerSQLLeggiPiattaformaServerSQL("127.0.0.1,1", "", True, "", ""))
        Assert.False(DataBaseGiàPresente("127.0.0.1,1", "", "LanleRix", True, "", ""))
        Dim Locale = "", Rete = "", Messaggio = ""
        Assert.False(TrovaDirectoryDiCreazione("127.0.0.1,1", "", Locale, Rete, Messaggio, True, "", ""))
        Assert.NotEqual("", Messaggio)
        RegistraIstanzaEConsole(IO.Path.GetTempPath())
        Try
            Dim Istanze As New ArrayList
            Assert.True(New LanleRix.Registry.ChiaviRegistro().LeggiIstanzeLocaliSQL(Istanze))
            Dim Istanza = CType(Assert.Single(Istanze), OggettoIstanzaSQL)
            Assert.True(Istanza.SwIstanzaPredefinita)
            Assert.False(ConfermaAvvioServizioSQLServer(Istanza))
        Finally
            CancellaRegistro()
        End Try
    End Sub

    ' Rules of backup/restore (FormUpgrade's safety copy) and activation: every step reports its
    ' error and sets the error flag that stops the following steps; an activation key file that
    ' is not there loads nothing.
    <Fact>
    Public Sub PassiDiBackupRestoreEAttivazioneRiportanoLErrore()
        Dim Istanza As New OggettoIstanzaSQL(True, False, "127.0.0.1,1", "", "", "", "", "", "", "", "", "", "", "", New Version(10, 50, 1600), TipoArchitetturaSQLServer.x64, True, "", "")
        Dim Griglia As New DataGridView
        Griglia.Columns.Add("Passo", "Passo") : Griglia.Columns.Add("Esito", "Esito")
        Dim Cella As DataGridViewCell = Griglia.Rows(Griglia.Rows.Add("Backup", "")).Cells(1)
        Dim SwErrore As Boolean
        Assert.NotEqual("", BackupDataBaseAsincrono(SwErrore, "/tmp/LanleRix.bak", Istanza, "LanleRix", Griglia, Cella))
        Assert.True(SwErrore)
        SwErrore = False
        Assert.NotEqual("", DropConnections(SwErrore, "/tmp/LanleRix.bak", "LanleRix", Istanza))
        Assert.True(SwErrore)
        SwErrore = False
        Assert.NotEqual("", RestoreDataBaseAsincrono(SwErrore, "/tmp/LanleRix.bak", Istanza, "LanleRix", Griglia, Cella))
        Assert.True(SwErrore)
        SwErrore = False
        Assert.NotEqual("", CaricaAssemblyAsincronoPerAttivazione(SwErrore, Istanza, "LanleRix", IO.Path.Combine(IO.Path.GetTempPath(), "manca.lxk"), Griglia, Cella))
        Assert.True(SwErrore)
    End Sub

    ' Rules of the connection and database pages: "SERVER\ISTANZA" splits into server and
    ' instance; the owner must be a Windows account DOMINIO\Utente.
    <Fact>
    Public Sub NomeServerIstanzaEProprietarioWindows()
        Assert.Equal("SRV", RitornaNomeServer("SRV\SQLEXPRESS"))
        Assert.Equal("SQLEXPRESS", RitornaNomeIstanza("SRV\SQLEXPRESS"))
        Assert.Equal("SRV", RitornaNomeServer("SRV"))
        Assert.Equal("", RitornaNomeIstanza("SRV"))
        Assert.True(UtenteNT("DOMINIO\Mario"))
        Assert.False(UtenteNT("sa"))
        Assert.False(UtenteNT("\Mario"))
    End Sub

    ' Rule of create and upgrade: the server assembly loaded is the newest LanleRixDatabase*.dll
    ' under the program folder (registry HomeDirectory), and an upgrade step takes the one of its
    ' own version; none found gives "", which skips every step.
    <Fact>
    Public Sub AssemblyDelDatabaseDallaCartellaProgrammi()
        Dim Cartella = IO.Path.Combine(IO.Path.GetTempPath(), "DBMAssembly")
        If IO.Directory.Exists(Cartella) Then IO.Directory.Delete(Cartella, True)
        IO.Directory.CreateDirectory(IO.Path.Combine(Cartella, "300"))
        IO.Directory.CreateDirectory(IO.Path.Combine(Cartella, "351"))
        Dim Base = AppDomain.CurrentDomain.BaseDirectory
        IO.File.Copy(IO.Path.Combine(Base, "LanleRixDatabase.dll"), IO.Path.Combine(Cartella, "300", "LanleRixDatabase.dll"))
        ' Another assembly with a higher version, under the pattern's name.
        IO.File.Copy(IO.Path.Combine(Base, "System.Resources.Extensions.dll"), IO.Path.Combine(Cartella, "351", "LanleRixDatabase351.dll"))
        Dim Nuovo = IO.Path.Combine(Cartella, "351", "LanleRixDatabase351.dll")
        RegistraIstanzaEConsole(Cartella)
        Try
            Assert.Equal(Nuovo, RecuperaAssemblyPiùRecente(Cartella))
            Assert.Equal(Nuovo, PercorsoAssemblyCorrente(Reflection.AssemblyName.GetAssemblyName(Nuovo).Version))
            Assert.Equal("", PercorsoAssemblyCorrente(New Version(9, 9, 9)))
            Assert.Equal("", RecuperaAssemblyPiùRecente(IO.Path.Combine(Cartella, "manca")))
        Finally
            CancellaRegistro()
        End Try
    End Sub

End Class
