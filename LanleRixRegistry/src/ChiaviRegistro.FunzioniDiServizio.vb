' Finds the SQL Server instances installed on the local machine by reading the registry, and turns
' each one into an OggettoIstanzaSQL. LeggiIstanzeLocaliSQL is the entry point. When WoW64 reports
' its marker key, it appends the 64-bit list and then the 32-bit list; otherwise it reads only the
' 32-bit list. Each list function reads the InstalledInstances names and calls the matching
' single-instance reader for each name. That reader looks the name up under Instance Names\SQL,
' follows it to the instance's own subkey and collects the version, setup folders, server name and
' up to eight cluster node names. The single-instance readers release their keys through
' ChiudiChiave, which copes with locals that still hold the shared LocalMachine root they were
' initialised with.
Imports Microsoft.Win32
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures

Partial Public Class ChiaviRegistro

#Region "Dichiarazioni Costanti e Variabili"

#End Region
#Region "Funzioni di Servizio per le Chiavi di Registro"
    ''' <summary>
    ''' Verifica se il sistema è a 64 bit
    ''' </summary>
    ''' <returns>TRUE se il sistema è a 64 bit, FALSE altrimenti</returns>
    Public Function WoW64() As Boolean
        ' Returns True when the subkey software\wow6432node\garbevo opens under
        ' HKEY_LOCAL_MACHINE. A missing subkey makes OpenSubKey return Nothing, so the result is
        ' False. The answer comes from this one key, not from any processor or operating-system
        ' query, and it also decides which SOFTWARE branch and architecture value the other
        ' methods use.
        Dim Registro As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim ChiaveTemp As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim EsitoWoW64 As Boolean = False
        Registro = Microsoft.Win32.Registry.LocalMachine
        Try
            ChiaveTemp = Registro.OpenSubKey("software\wow6432node\garbevo")
        Catch ex As Exception
            'System32
        End Try
        If Not ChiaveTemp Is Nothing Then EsitoWoW64 = True
        ChiudiChiave(ChiaveTemp)
        Return EsitoWoW64
    End Function

    ''' <summary>
    ''' Closes a key the methods here opened. It does nothing for Nothing. It also skips the
    ''' process-wide Registry.LocalMachine object, which many locals in this class hold as their
    ''' starting value, so this helper never closes it.
    ''' </summary>
    Private Sub ChiudiChiave(ByVal Chiave As Microsoft.Win32.RegistryKey)
        If Not Chiave Is Nothing AndAlso Not Chiave Is Microsoft.Win32.Registry.LocalMachine Then Chiave.Close()
    End Sub

    ' Reads NodeName under the cluster's Nodes\<Numero> key, which is closed again. A missing
    ' node key throws on the GetValue call and gives ""; a node key without NodeName gives
    ' Nothing instead.
    Private Shared Function LeggiNomeNodo(ByVal RegistroNomeNodo As Microsoft.Win32.RegistryKey, ByVal Numero As Integer) As String
        Try
            Using ChiaveNodo As Microsoft.Win32.RegistryKey = RegistroNomeNodo.OpenSubKey("Nodes\" & Numero, False)
                Return CType(ChiaveNodo.GetValue("NodeName"), String)
            End Using
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Opens REGISTRY_KEY_LM_SYSTEM read-only and hands the key to the caller, who must release it.
    ''' A missing key gives Nothing. If opening throws, a critical message box is shown and the
    ''' LocalMachine root assigned here is returned instead.
    ''' </summary>
    Public Function ChiaveLocalMachineSystem() As Microsoft.Win32.RegistryKey
        Dim Registro As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim RegistroLocalMachine As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine
        RegistroLocalMachine = Microsoft.Win32.Registry.LocalMachine
        Try
            Registro = RegistroLocalMachine.OpenSubKey(REGISTRY_KEY_LM_SYSTEM, False)
        Catch ex As Exception
            MsgBox(My.Resources.Errore_durante_la_lettura_della_chiave & " LOCALMACHINE\SYSTEM. " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        Return Registro
    End Function

    ''' <summary>
    ''' Picks the SOFTWARE branch from WoW64: REGISTRY_KEY_LM_SOFTWARE_WOW6432NODE when it reports
    ''' True, REGISTRY_KEY_LM_SOFTWARE otherwise. Writable is passed through to OpenSubKey. As with
    ''' the SYSTEM key, a missing key gives Nothing and a thrown error shows a message box and
    ''' returns the LocalMachine root. The caller owns the returned key.
    ''' </summary>
    Public Function ChiaveLocalMachineSoftware32Bit(ByVal Writable As Boolean) As Microsoft.Win32.RegistryKey
        Dim Registro As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim RegistroLocalMachine As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine
        RegistroLocalMachine = Microsoft.Win32.Registry.LocalMachine
        If WoW64() = True Then
            Try
                Registro = RegistroLocalMachine.OpenSubKey(REGISTRY_KEY_LM_SOFTWARE_WOW6432NODE, Writable)
            Catch ex As Exception
                MsgBox(My.Resources.Errore_durante_la_lettura_della_chiave_LocalMachine_Software_con_parametro_di_scrittura & " = " & Writable.ToString & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
        Else
            Try
                Registro = RegistroLocalMachine.OpenSubKey(REGISTRY_KEY_LM_SOFTWARE, Writable)
            Catch ex As Exception
                MsgBox(My.Resources.Errore_durante_la_lettura_della_chiave_LocalMachine_Software_con_parametro_di_scrittura & " = " & Writable.ToString & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
        End If
        Return Registro
    End Function

    ''' <summary>
    ''' Appends instances to ListaIstanzeSQL and never replaces it, so the caller must pass an
    ''' existing ArrayList; entries already in it are kept. With WoW64, 64-bit entries come first
    ''' and 32-bit entries follow.
    ''' </summary>
    Public Function LeggiIstanzeLocaliSQL(ByRef ListaIstanzeSQL As ArrayList) As Boolean
        Dim RiuscitaOperazione As Boolean = True
        Dim ElencoIstanze32Bit As New ArrayList
        Dim ElencoIstanze64Bit As New ArrayList

        ' The 32-bit read is tried only after the 64-bit read succeeds. If the 64-bit read
        ' succeeds and the 32-bit read fails, ListaIstanzeSQL already holds the 64-bit entries
        ' although the method returns False.
        If WoW64() = True Then
            If LeggiIstanzeLocaliSQL64Bit(ElencoIstanze64Bit) = True Then
                ' An empty list gives CShort(-1) as the upper bound, so the loop does not run.
                For NumeroIstanza As Int16 = 0 To CShort(ElencoIstanze64Bit.Count - 1)
                    Dim IstanzaTempImport As OggettoIstanzaSQL = CType(ElencoIstanze64Bit.Item(CInt(NumeroIstanza)), OggettoIstanzaSQL)
                    ListaIstanzeSQL.Add(IstanzaTempImport)
                Next
            Else
                RiuscitaOperazione = False
            End If
            If RiuscitaOperazione = True Then
                If LeggiIstanzeLocaliSQL32Bit(ElencoIstanze32Bit) = True Then
                    For NumeroIstanza As Int16 = 0 To CShort(ElencoIstanze32Bit.Count - 1)
                        Dim IstanzaTempImport As OggettoIstanzaSQL = CType(ElencoIstanze32Bit.Item(CInt(NumeroIstanza)), OggettoIstanzaSQL)
                        ListaIstanzeSQL.Add(IstanzaTempImport)
                    Next
                Else
                    RiuscitaOperazione = False
                End If
            End If
        Else
            If LeggiIstanzeLocaliSQL32Bit(ElencoIstanze32Bit) = True Then
                For NumeroIstanza As Int16 = 0 To CShort(ElencoIstanze32Bit.Count - 1)
                    Dim IstanzaTempImport As OggettoIstanzaSQL = CType(ElencoIstanze32Bit.Item(CInt(NumeroIstanza)), OggettoIstanzaSQL)
                    ListaIstanzeSQL.Add(IstanzaTempImport)
                Next
            Else
                RiuscitaOperazione = False
            End If
        End If
        Return RiuscitaOperazione
    End Function

    ''' <summary>
    ''' Legge nel registro di sistema le istanze a 32 bit di SQL Server presenti in locale
    ''' </summary>
    ''' <param name="TabellaIstanze">Tabella conenete le informazioni sulle istanze locali di SQL Server facendo riferimento alle chiavi di registro di Windows</param>
    ''' <returns>TRUE se l'operazione è andata a buon fine, FALSE altrimenti.</returns>
    Public Function LeggiIstanzeLocaliSQL32Bit(ByRef TabellaIstanze As ArrayList) As Boolean
        ' Parametri per la lettura delle informazioni da registro di windows
        Dim Registro As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim RegistroLocalMachine As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim Indice As Integer
        Dim IstanzaPredefinita As Boolean = False
        Dim ErroreOperazione As Boolean = False
        'Parametri di riutilizzo
        Dim NomeIstanze() As String
        Dim RiuscitaOperazione As Boolean = False
        Dim ElencoIstanze As New ArrayList
        Registro = Microsoft.Win32.Registry.LocalMachine
        'Operazione ValueNames
        Try
            ' The SOFTWARE key comes from ChiaveLocalMachineSoftware32Bit, so on WoW64 this reads
            ' below the Wow6432Node branch. If that helper returns Nothing, this call throws and
            ' the method returns False.
            RegistroLocalMachine = ChiaveLocalMachineSoftware32Bit(False).OpenSubKey("Microsoft\Microsoft SQL Server", False)
        Catch ex As Exception
            ErroreOperazione = True
        End Try
        'Lettura chiave di registro per nome istanze
        If ErroreOperazione = False Then
            ' Ricavo le varie istanze di sql server
            Try
                ' A missing Microsoft SQL Server key leaves RegistroLocalMachine as Nothing, so
                ' this line throws; a value that is not a string array throws here too. A missing
                ' InstalledInstances value does not throw: CType gives Nothing, both loops are
                ' skipped and TabellaIstanze becomes an empty list.
                NomeIstanze = CType(RegistroLocalMachine.GetValue("InstalledInstances"), String())
            Catch ex As Exception
                ErroreOperazione = True
                Dim Errore As String = ex.Message
            End Try

            If ErroreOperazione = False Then
                'Controllo che sia presente almeno un'istanza
                If Not NomeIstanze Is Nothing Then
                    ' Two passes fix the order: the default instance first, then the named ones in
                    ' InstalledInstances order. Example: {"SQLEXPRESS","MSSQLSERVER"} with majors
                    ' 10 and 9 gives [default with name "", SQLEXPRESS].
                    For Indice = 0 To NomeIstanze.GetLength(0) - 1
                        'Inserisco alla prima posizione per visualizzo le versioni dopo la 2005
                        If LeggiIstanzaSingolaLocaleSQL32Bit(NomeIstanze(Indice), IstanzaPredefinita).VersioneServer.Major >= 9 Then
                            ' The reader runs again to produce the stored object. The call in the
                            ' If above runs first so that the ByRef IstanzaPredefinita is set
                            ' before it is tested. Across both passes a kept instance is read
                            ' three times and a dropped one twice.
                            If IstanzaPredefinita = True Then ElencoIstanze.Add(LeggiIstanzaSingolaLocaleSQL32Bit(NomeIstanze(Indice), IstanzaPredefinita))
                        End If
                    Next
                    'Inserisco a fondo le altre istanze
                    For Indice = 0 To NomeIstanze.GetLength(0) - 1
                        ' The major-version test drops instances below 9, including those left at
                        ' the 0.0.0 default because CurrentVersion could not be read.
                        If LeggiIstanzaSingolaLocaleSQL32Bit(NomeIstanze(Indice), IstanzaPredefinita).VersioneServer.Major >= 9 Then
                            If IstanzaPredefinita = False Then ElencoIstanze.Add(LeggiIstanzaSingolaLocaleSQL32Bit(NomeIstanze(Indice), IstanzaPredefinita))
                        End If
                    Next
                End If
                ' Se è andato tutto bene
                RiuscitaOperazione = True
                'Copio in una tabella globale l'esito della lettura
                TabellaIstanze = CType(ElencoIstanze.Clone, ArrayList)
            Else
                ' Reached when the instance names could not be read. It is still reported as
                ' success and TabellaIstanze is left as the caller passed it, so callers see no
                ' new instances rather than an error.
                RiuscitaOperazione = True
            End If
        Else
            ' Only a failure while opening the SOFTWARE or SQL Server key path gives False.
            RiuscitaOperazione = False
        End If
        Return RiuscitaOperazione

    End Function

    ''' <summary>
    ''' Legge nel registro di sistema le istanze a 64 bit di SQL Server presenti in locale
    ''' </summary>
    ''' <param name="TabellaIstanze">Tabella conenete le informazioni sulle istanze locali di SQL Server facendo riferimento alle chiavi di registro di Windows</param>
    ''' <returns>TRUE se l'operazione è andata a buon fine, FALSE altrimenti.</returns>
    Public Function LeggiIstanzeLocaliSQL64Bit(ByRef TabellaIstanze As ArrayList) As Boolean
        ' Parametri per la lettura delle informazioni da registro di windows
        Dim Registro As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim RegistroLocalMachine As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim Indice As Integer
        Dim IstanzaPredefinita As Boolean = False
        Dim ErroreOperazione As Boolean = False
        'Parametri di riutilizzo
        Dim NomeIstanze() As String
        Dim RiuscitaOperazione As Boolean = False
        Dim ElencoIstanze As New ArrayList
        Registro = Microsoft.Win32.Registry.LocalMachine
        'Operazione ValueNames
        Try
            ' Same flow as the 32-bit list function, but the path is opened straight under
            ' HKEY_LOCAL_MACHINE with its Software\ prefix rather than through
            ' ChiaveLocalMachineSoftware32Bit. Each name goes to
            ' LeggiIstanzaSingolaLocaleSQL64Bit.
            RegistroLocalMachine = Registro.OpenSubKey("Software\Microsoft\Microsoft SQL Server", False)
        Catch ex As Exception
            ErroreOperazione = True
        End Try
        'Lettura chiave di registro per nome istanze
        If ErroreOperazione = False Then
            ' Ricavo le varie istanze di sql server
            Try
                NomeIstanze = CType(RegistroLocalMachine.GetValue("InstalledInstances"), String())
            Catch ex As Exception
                ErroreOperazione = True
                Dim Errore As String = ex.Message
            End Try

            If ErroreOperazione = False Then
                'Controllo che sia presente almeno un'istanza
                If Not NomeIstanze Is Nothing Then
                    For Indice = 0 To NomeIstanze.GetLength(0) - 1
                        'Inserisco alla prima posizione per visualizzo le versioni dopo la 2005
                        If LeggiIstanzaSingolaLocaleSQL64Bit(NomeIstanze(Indice), IstanzaPredefinita).VersioneServer.Major >= 9 Then
                            If IstanzaPredefinita = True Then ElencoIstanze.Add(LeggiIstanzaSingolaLocaleSQL64Bit(NomeIstanze(Indice), IstanzaPredefinita))
                        End If
                    Next
                    'Inserisco a fondo le altre istanze
                    For Indice = 0 To NomeIstanze.GetLength(0) - 1
                        If LeggiIstanzaSingolaLocaleSQL64Bit(NomeIstanze(Indice), IstanzaPredefinita).VersioneServer.Major >= 9 Then
                            If IstanzaPredefinita = False Then ElencoIstanze.Add(LeggiIstanzaSingolaLocaleSQL64Bit(NomeIstanze(Indice), IstanzaPredefinita))
                        End If
                    Next
                End If
                ' Se è andato tutto bene
                RiuscitaOperazione = True
                'Copio in una tabella globale l'esito della lettura
                TabellaIstanze = CType(ElencoIstanze.Clone, ArrayList)
            Else
                RiuscitaOperazione = True
            End If
        Else
            RiuscitaOperazione = False
        End If
        Return RiuscitaOperazione

    End Function

    ''' <summary>
    ''' Builds one OggettoIstanzaSQL for NomeIstanza and sets the ByRef IstanzaPredefinita, which
    ''' the list functions test right after the call. When the instance cannot be found, the object
    ''' still comes back with defaults: version 0.0.0, empty folders and an empty server name.
    ''' </summary>
    Public Function LeggiIstanzaSingolaLocaleSQL32Bit(ByVal NomeIstanza As String, ByRef IstanzaPredefinita As Boolean) As OggettoIstanzaSQL
        Dim Registro As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim RegistroLocalMachine As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim RegistroNomeNodo As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim RegistroDatiClusterVirtuale As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim RegistroCurrentVersion As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine
        ' Stays 0.0.0 unless the instance's CurrentVersion value is read. The list functions then
        ' drop the instance because its major is 0.
        Dim VersioneServer As New Version(0, 0, 0)
        Dim InformazioniSetup As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim Indice As Integer
        Dim Instance_Names_Sql As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim CampiValoreNomeIstanza() As String
        Dim NomeRegistrySubKeyIstanza As String = ""
        Dim NomeIstanzaPredefinita As String = ""
        Dim NomeClusterVirtuale As String = ""
        Dim IstanzaSulCluster As Boolean
        Dim Nodo1, Nodo2, Nodo3, Nodo4, Nodo5, Nodo6, Nodo7, Nodo8 As String
        Nodo1 = ""
        Nodo2 = ""
        Nodo3 = ""
        Nodo4 = ""
        Nodo5 = ""
        Nodo6 = ""
        Nodo7 = ""
        Nodo8 = ""
        Dim BinaryRoot As String = ""
        Dim DataRoot As String = ""
        Dim Architettura As TipoArchitetturaSQLServer
        ' Impostazione architettura
        If WoW64() = True Then
            Architettura = TipoArchitetturaSQLServer.x86_su_x64
        Else
            Architettura = TipoArchitetturaSQLServer.x86
        End If
        Registro = Microsoft.Win32.Registry.LocalMachine
        'Operazione ValueNames
        Try
            ' The machine-level Cluster key only decides whether node names are read. Whether this
            ' instance is clustered is decided later, from the instance's own Cluster subkey.
            RegistroNomeNodo = Registro.OpenSubKey("Cluster")
        Catch ex As Exception

        End Try

        If RegistroNomeNodo Is Nothing Then
            IstanzaSulCluster = False
        Else
            ' Imposto nomi nodi. Only nodes 1 to 8 are read.
            Nodo1 = LeggiNomeNodo(RegistroNomeNodo, 1)
            Nodo2 = LeggiNomeNodo(RegistroNomeNodo, 2)
            Nodo3 = LeggiNomeNodo(RegistroNomeNodo, 3)
            Nodo4 = LeggiNomeNodo(RegistroNomeNodo, 4)
            Nodo5 = LeggiNomeNodo(RegistroNomeNodo, 5)
            Nodo6 = LeggiNomeNodo(RegistroNomeNodo, 6)
            Nodo7 = LeggiNomeNodo(RegistroNomeNodo, 7)
            Nodo8 = LeggiNomeNodo(RegistroNomeNodo, 8)
        End If
        Try
            Dim ChiaveSoftware As Microsoft.Win32.RegistryKey = ChiaveLocalMachineSoftware32Bit(False)
            RegistroLocalMachine = ChiaveSoftware.OpenSubKey("Microsoft\Microsoft SQL Server")
            ' The parent is closed once the child is open; the child RegistryKey keeps its own
            ' handle and stays usable.
            ChiudiChiave(ChiaveSoftware)
            ' If the SQL Server key is absent, OpenSubKey returns Nothing and this line throws.
            ' The exception is swallowed.
            Instance_Names_Sql = RegistroLocalMachine.OpenSubKey("Instance Names\SQL")
        Catch ex As Exception

        End Try
        'Lettura chiave di registro per nome istanze
        If Not Instance_Names_Sql Is Nothing Then
            ' Ricavo le varie istanze di sql server
            Try
                ' In Instance Names\SQL each value name is an instance name, and its data names
                ' that instance's own subkey below the SQL Server key.
                CampiValoreNomeIstanza = Instance_Names_Sql.GetValueNames
            Catch ex As Exception

            End Try
            'Controllo che sia presente almeno un'istanza
            If CampiValoreNomeIstanza.Length > 0 Then
                For Indice = 0 To CampiValoreNomeIstanza.Length - 1
                    ' UCase on both sides makes the match case-insensitive, so "sqlexpress" finds
                    ' the value SQLEXPRESS. The loop does not stop at the first match.
                    If UCase(CampiValoreNomeIstanza(Indice).ToString) = UCase(NomeIstanza) Then
                        NomeRegistrySubKeyIstanza = CType(Instance_Names_Sql.GetValue(CampiValoreNomeIstanza(Indice)), String)
                        Try
                            ' The three subkeys are opened before the product key is closed. A
                            ' subkey that does not exist comes back as Nothing.
                            Dim RegistryKeyProduct As Microsoft.Win32.RegistryKey = RegistroLocalMachine.OpenSubKey(NomeRegistrySubKeyIstanza)
                            RegistroCurrentVersion = RegistryKeyProduct.OpenSubKey("MSSQLServer\CurrentVersion")
                            InformazioniSetup = RegistryKeyProduct.OpenSubKey("Setup")
                            RegistroDatiClusterVirtuale = RegistryKeyProduct.OpenSubKey("Cluster")
                            RegistryKeyProduct.Close()
                        Catch ex As Exception
                            ' A missing instance subkey makes the next OpenSubKey call throw. All
                            ' three keys are then reset so the fields below keep their defaults.
                            RegistroCurrentVersion = Nothing
                            InformazioniSetup = Nothing
                            RegistroDatiClusterVirtuale = Nothing
                        End Try
                        ' An instance counts as clustered only when its own Cluster subkey exists.
                        If Not RegistroDatiClusterVirtuale Is Nothing Then IstanzaSulCluster = True Else IstanzaSulCluster = False
                        ' Se la chiave esiste allora
                        If Not RegistroCurrentVersion Is Nothing Then
                            ' A string such as "10.50.2500.0" becomes a Version with Major 10. A
                            ' value Version cannot parse, a missing Setup key, or a missing
                            ' SQLBinRoot or SQLDataRoot value throws out of this method, because
                            ' these lines sit outside any Try.
                            VersioneServer = New Version(RegistroCurrentVersion.GetValue("CurrentVersion").ToString)
                            BinaryRoot = InformazioniSetup.GetValue("SQLBinRoot").ToString
                            DataRoot = InformazioniSetup.GetValue("SQLDataRoot").ToString
                            If IstanzaSulCluster = False Then
                                ' For a non-clustered instance, the local machine name is used as
                                ' the server name.
                                NomeClusterVirtuale = Environment.MachineName
                            Else
                                Try
                                    ' If ClusterName cannot be read, the user is warned and the
                                    ' server name stays "".
                                    NomeClusterVirtuale = RegistroDatiClusterVirtuale.GetValue("ClusterName").ToString
                                Catch ex As Exception
                                    MsgBox(My.Resources.Errore_durante_la_lettura_della_posizione_del_cluster_di_Microsoft_SQL_Il_sistema_è_un_cluster_ma_non_è_stato_possibile_leggere_il_nome_del_server_virtuale, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                End Try
                            End If
                        Else
                            'Errore Lettura Chiave di Registro [versione istanza SQL]
                        End If
                    End If
                Next
            End If
        End If
        ' The keys are closed in any order. ChiudiChiave skips keys still at Nothing or at the
        ' LocalMachine root they started as.
        ChiudiChiave(RegistroCurrentVersion)
        ChiudiChiave(InformazioniSetup)
        ChiudiChiave(RegistroDatiClusterVirtuale)
        ChiudiChiave(Instance_Names_Sql)
        ChiudiChiave(RegistroLocalMachine)
        ChiudiChiave(RegistroNomeNodo)
        ' Imposto se è un'istanza predefinita
        If NomeIstanza = "MSSQLSERVER" Then
            ' This test is case-sensitive, unlike the lookup above. A lowercase "mssqlserver" is
            ' found but not flagged as default. For the default instance, the name passed on is
            ' blanked to "".
            IstanzaPredefinita = True
            NomeIstanza = ""
        Else
            IstanzaPredefinita = False
        End If

        ' Node names, folders and version come from the reads above or stay at their defaults when
        ' a read was skipped.
        Return New OggettoIstanzaSQL(IstanzaPredefinita, IstanzaSulCluster, NomeClusterVirtuale, NomeIstanza, Nodo1, Nodo2, Nodo3, Nodo4, Nodo5, Nodo6, Nodo7, Nodo8, BinaryRoot, DataRoot, VersioneServer, Architettura, True, "", "")
    End Function

    ''' <summary>
    ''' Same steps as the 32-bit single-instance reader. The difference is that the SQL Server key
    ''' is opened directly under HKEY_LOCAL_MACHINE with its Software\ prefix, and the architecture
    ''' is fixed.
    ''' </summary>
    Public Function LeggiIstanzaSingolaLocaleSQL64Bit(ByVal NomeIstanza As String, ByRef IstanzaPredefinita As Boolean) As OggettoIstanzaSQL
        Dim Registro As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim RegistroLocalMachine As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim RegistroNomeNodo As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim RegistroDatiClusterVirtuale As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim RegistroCurrentVersion As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim VersioneServer As New Version(0, 0, 0)
        Dim InformazioniSetup As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim Indice As Integer
        Dim Instance_Names_Sql As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim CampiValoreNomeIstanza() As String
        Dim NomeRegistrySubKeyIstanza As String = ""
        Dim NomeIstanzaPredefinita As String = ""
        Dim NomeClusterVirtuale As String = ""
        Dim IstanzaSulCluster As Boolean
        Dim Nodo1, Nodo2, Nodo3, Nodo4, Nodo5, Nodo6, Nodo7, Nodo8 As String
        Nodo1 = ""
        Nodo2 = ""
        Nodo3 = ""
        Nodo4 = ""
        Nodo5 = ""
        Nodo6 = ""
        Nodo7 = ""
        Nodo8 = ""
        Dim BinaryRoot As String = ""
        Dim DataRoot As String = ""
        ' Always x64 here, whatever WoW64 reports.
        Dim Architettura As TipoArchitetturaSQLServer = TipoArchitetturaSQLServer.x64

        Registro = Microsoft.Win32.Registry.LocalMachine
        'Operazione ValueNames
        Try
            ' As in the 32-bit reader, this key only drives the node-name reads.
            RegistroNomeNodo = Registro.OpenSubKey("Cluster")
        Catch ex As Exception

        End Try

        If RegistroNomeNodo Is Nothing Then
            IstanzaSulCluster = False
        Else
            ' Imposto nomi nodi. Only nodes 1 to 8 are read.
            Nodo1 = LeggiNomeNodo(RegistroNomeNodo, 1)
            Nodo2 = LeggiNomeNodo(RegistroNomeNodo, 2)
            Nodo3 = LeggiNomeNodo(RegistroNomeNodo, 3)
            Nodo4 = LeggiNomeNodo(RegistroNomeNodo, 4)
            Nodo5 = LeggiNomeNodo(RegistroNomeNodo, 5)
            Nodo6 = LeggiNomeNodo(RegistroNomeNodo, 6)
            Nodo7 = LeggiNomeNodo(RegistroNomeNodo, 7)
            Nodo8 = LeggiNomeNodo(RegistroNomeNodo, 8)
        End If
        Try
            ' A missing key gives Nothing here, so the next line throws and the exception is
            ' swallowed, leaving Instance_Names_Sql at its initial value.
            RegistroLocalMachine = Registro.OpenSubKey("Software\Microsoft\Microsoft SQL Server")
            Instance_Names_Sql = RegistroLocalMachine.OpenSubKey("Instance Names\SQL")
        Catch ex As Exception

        End Try
        'Lettura chiave di registro per nome istanze
        If Not Instance_Names_Sql Is Nothing Then
            ' Ricavo le varie istanze di sql server
            Try
                CampiValoreNomeIstanza = Instance_Names_Sql.GetValueNames
            Catch ex As Exception

            End Try
            'Controllo che sia presente almeno un'istanza
            If CampiValoreNomeIstanza.Length > 0 Then
                For Indice = 0 To CampiValoreNomeIstanza.Length - 1
                    ' A case-insensitive match, the same as in the 32-bit reader.
                    If UCase(CampiValoreNomeIstanza(Indice).ToString) = UCase(NomeIstanza) Then
                        NomeRegistrySubKeyIstanza = CType(Instance_Names_Sql.GetValue(CampiValoreNomeIstanza(Indice)), String)
                        Try
                            Dim RegistryKeyProduct As Microsoft.Win32.RegistryKey = RegistroLocalMachine.OpenSubKey(NomeRegistrySubKeyIstanza)
                            RegistroCurrentVersion = RegistryKeyProduct.OpenSubKey("MSSQLServer\CurrentVersion")
                            InformazioniSetup = RegistryKeyProduct.OpenSubKey("Setup")
                            RegistroDatiClusterVirtuale = RegistryKeyProduct.OpenSubKey("Cluster")
                            RegistryKeyProduct.Close()
                        Catch ex As Exception
                            RegistroCurrentVersion = Nothing
                            InformazioniSetup = Nothing
                            RegistroDatiClusterVirtuale = Nothing
                        End Try
                        ' Clustered only when the instance's own Cluster subkey exists.
                        If Not RegistroDatiClusterVirtuale Is Nothing Then IstanzaSulCluster = True Else IstanzaSulCluster = False
                        ' Se la chiave esiste allora
                        If Not RegistroCurrentVersion Is Nothing Then
                            ' Parse or missing-value errors here escape the method, as in the
                            ' 32-bit reader.
                            VersioneServer = New Version(RegistroCurrentVersion.GetValue("CurrentVersion").ToString)
                            BinaryRoot = InformazioniSetup.GetValue("SQLBinRoot").ToString
                            DataRoot = InformazioniSetup.GetValue("SQLDataRoot").ToString
                            If IstanzaSulCluster = False Then
                                NomeClusterVirtuale = Environment.MachineName
                            Else
                                Try
                                    NomeClusterVirtuale = RegistroDatiClusterVirtuale.GetValue("ClusterName").ToString
                                Catch ex As Exception
                                    MsgBox(My.Resources.Errore_durante_la_lettura_della_posizione_del_cluster_di_Microsoft_SQL_Il_sistema_è_un_cluster_ma_non_è_stato_possibile_leggere_il_nome_del_server_virtuale, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                End Try
                            End If
                        Else
                            'Errore Lettura Chiave di Registro [versione istanza SQL]
                        End If
                    End If
                Next
            End If
        End If
        ' ChiudiChiave skips Nothing and the LocalMachine root, so keys never opened are left
        ' alone.
        ChiudiChiave(RegistroCurrentVersion)
        ChiudiChiave(InformazioniSetup)
        ChiudiChiave(RegistroDatiClusterVirtuale)
        ChiudiChiave(Instance_Names_Sql)
        ChiudiChiave(RegistroLocalMachine)
        ChiudiChiave(RegistroNomeNodo)
        ' Imposto se è un'istanza predefinita
        If NomeIstanza = "MSSQLSERVER" Then
            ' The match is exact and case-sensitive. The default instance is returned with an
            ' empty name.
            IstanzaPredefinita = True
            NomeIstanza = ""
        Else
            IstanzaPredefinita = False
        End If

        ' The object carries Architettura x64 whatever the machine's WoW64 result.
        Return New OggettoIstanzaSQL(IstanzaPredefinita, IstanzaSulCluster, NomeClusterVirtuale, NomeIstanza, Nodo1, Nodo2, Nodo3, Nodo4, Nodo5, Nodo6, Nodo7, Nodo8, BinaryRoot, DataRoot, VersioneServer, Architettura, True, "", "")
    End Function
#End Region


End Class
