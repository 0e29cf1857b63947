' Stores and reads a connector's metadata as values under a registry key named by the connector's
' upgrade GUID, and exposes each value as a property. The key lives in the 32-bit software branch
' when the key in REGISTRY_PATH_LM_SOFTWARE_WOW6432NODE exists. Getters call ReadMetadataElement
' and, when it succeeds, refresh a cached field, so a failed read returns the last cached value or
' the field's default. The two setters go through WriteMetadataElement, which acts only for
' administrators and only on keys that already exist, so EnsureSubKeyExists or
' EnsureTaskSubKeyExists must run before anything is written below the connector key.
' MetadataInitialization derives read and write access once from the installation and
' administrator checks. IsConnectorRegistered asks the database whether this machine is recorded
' for the connector.
Imports System.Globalization
Imports System.Resources
Imports System.Security.Principal
Imports Microsoft.Win32
Imports LanleRix.StoredProcedures


Partial Public Class Metadata

#Region "Costanti"

    ''' <summary>
    ''' Fills the shared GB_ message fields with Italian text; it and GlobalizzaPT assign the same
    ''' eighteen fields, so whichever runs last decides the language of every message.
    ''' </summary>
    Public Sub GlobalizzaIT()
        GB_è_già_presente = "è già presente"
        GB_I_metadati_del_connettore_sono_stati_inizializzati = "I metadati del connettore sono stati inizializzati"
        GB_I_metadati_sono_accessibili_in_modalità_di_lettura_e_scrittura = "I metadati sono accessibili in modalità di lettura e scrittura"
        GB_I_metadati_sono_accessibili_in_modalità_di_sola_lettura = "I metadati sono accessibili in modalità di sola lettura"
        GB_Il_connettore_è_in_fase_di_installazione = "Il connettore è in fase di installazione"
        GB_Il_connettore_non_è_installato = "Il connettore non è installato"
        GB_Il_sistema_ha_restituito_l_errore = "Il sistema ha restituito l'errore"
        GB_Il_sistema_ha_restituito_un_errore_durante_l_associazione_con_il_connettore = "Il sistema ha restituito un errore durante l'associazione con il connettore"
        GB_Impossibile_leggere_il_valore_ConnectorName_I_metadati_del_connettore_non_possono_essere_caricati = "Impossibile leggere il valore ConnectorName. I metadati del connettore non possono essere caricati."
        GB_L_utente_non_fa_parte_del_gruppo_Administrators = "L'utente non fa parte del gruppo Administrators"
        GB_La_chiave_del_connettore_non_è_stata_trovata = "La chiave del connettore non è stata trovata"
        GB_La_chiave_del_ticket_non_è_stata_trovata = "La chiave del ticket non è stata trovata"
        GB_La_chiave_di_registro = "La chiave di registro"
        GB_Nome_connettore = "Nome connettore"
        GB_Non_è_stato_possibile_associare_il_sistema_di_gestione_dei_metadati_ad_un_connettore_Il_sistema_verrà_contrassegnato_come_non_disponibile = "Non è stato possibile associare il sistema di gestione dei metadati ad un connettore. Il sistema verrà contrassegnato come non disponibile."
        GB_Questo_è_un_comportamento_atteso_quando_il_componente_Metadata_viene_eseguito_senza_i_diritti_amministrativi = "Questo è un comportamento atteso quando il componente Metadata viene eseguito senza i diritti amministrativi"
        GB_Una_istanza_generica_del_sistema_di_gestione_dei_metadati_è_stata_inizializzata_correttamente = "Una istanza generica del sistema di gestione dei metadati è stata inizializzata correttamente"
        GB_La_chiave_di_registro_non_esiste = "La chiave di registro non esiste"
    End Sub

    ''' <summary>
    ''' Portuguese counterpart of GlobalizzaIT; calling it after GlobalizzaIT replaces every
    ''' message, since both assign the same set of fields.
    ''' </summary>
    Public Sub GlobalizzaPT()

        GB_è_già_presente = "Já existe"
        GB_I_metadati_del_connettore_sono_stati_inizializzati = "Os metadados do conector foram inicializados"
        GB_I_metadati_sono_accessibili_in_modalità_di_lettura_e_scrittura = "Metadados são acessível no modo de leitura/gravação"
        GB_I_metadati_sono_accessibili_in_modalità_di_sola_lettura = "Metadados são acessível no modo somente leitura"
        GB_Il_connettore_è_in_fase_di_installazione = "O conector está sendo instalado."
        GB_Il_connettore_non_è_installato = "O conector não está instalado"
        GB_Il_sistema_ha_restituito_l_errore = "O sistema retornou o erro"
        GB_Il_sistema_ha_restituito_un_errore_durante_l_associazione_con_il_connettore = "O sistema retornou uma ligação de erro com o conector"
        GB_Impossibile_leggere_il_valore_ConnectorName_I_metadati_del_connettore_non_possono_essere_caricati = "Não é possível ler o valor Nome_do_conector. Os metadados do conector não podem ser carregado."
        GB_L_utente_non_fa_parte_del_gruppo_Administrators = "O usuário não é parte do grupo de administradores"
        GB_La_chiave_del_connettore_non_è_stata_trovata = "A chave do conector não pôde ser encontrada"
        GB_La_chiave_del_ticket_non_è_stata_trovata = "A chave do bilhete não foi encontrada"
        GB_La_chiave_di_registro = "Chave de registro"
        GB_Nome_connettore = "Nome de conector"
        GB_Non_è_stato_possibile_associare_il_sistema_di_gestione_dei_metadati_ad_un_connettore_Il_sistema_verrà_contrassegnato_come_non_disponibile = "Não foi possível associar o sistema de gerenciamento de metadados a um conector. O sistema será marcado como indisponível."
        GB_Questo_è_un_comportamento_atteso_quando_il_componente_Metadata_viene_eseguito_senza_i_diritti_amministrativi = "Esse comportamento é esperado quando o componente de metadados é executado sem direitos administrativos"
        GB_Una_istanza_generica_del_sistema_di_gestione_dei_metadati_è_stata_inizializzata_correttamente = "Uma instância genérica do sistema de gestão de metadados foi inicializada corretamente"
        GB_La_chiave_di_registro_non_esiste = "A chave do Registro não existe"
    End Sub

#End Region


#Region "Inizializzazione"


    ''' <summary>
    ''' Sets the access flags only once: the initialized flag is raised before any check, so any
    ''' later call returns at once, even if the first call found the connector missing. Installed
    ''' plus administrator gives read and write, installed without administrator gives read only,
    ''' and not installed gives neither.
    ''' </summary>
    Private Sub MetadataInitialization()
        Dim RaiseAnException As Boolean = False
        Dim sMessage As String = ""
        If Not SwIsClassInitialized_internal Then
            SwIsClassInitialized_internal = True

            If Not RaiseAnException Then

                ' Verifica se il connettore è installato
                If ISConnectorInstalled() Then
                    ' Verifica se l'utente è amministratore
                    If IsAdministrator() Then
                        ' l'utente è amministratore

                        If Not RaiseAnException Then
                            IsMetadataWritable_internal = True
                            IsMetadataReadable_internal = True
                        Else
                            IsMetadataWritable_internal = False
                            IsMetadataReadable_internal = False
                        End If
                    Else
                        ' l'utente non è amministratore
                        IsMetadataWritable_internal = False
                        ' Non-administrators keep read access because ReadMetadataElement opens
                        ' every key read-only.
                        IsMetadataReadable_internal = True
                        RaiseAnException = False
                    End If
                Else
                    ' il connettore non è installato, campi non utilizzabili
                    IsMetadataWritable_internal = False
                    ' With no uninstall entry in either registry branch, both flags stay off.
                    IsMetadataReadable_internal = False
                    RaiseAnException = True
                End If
            End If
        End If
    End Sub

#End Region

#Region "Funzionalità di servizio per l'accesso ai metadati"

    ''' <summary>
    ''' Reads one value from the connector key or a child of it and hands it back through the ByRef
    ''' Object Value. A blank or whitespace SubKey targets the connector key itself; otherwise
    ''' SubKey is appended, e.g. "Tasks" gives the connector path plus "\Tasks". It returns False
    ''' when the key cannot be opened or is absent, because GetValue on Nothing throws and is
    ''' caught. A value missing under an existing key returns True with Nothing, which a String
    ''' caller receives as Nothing and an Integer or Boolean caller as 0 or False. SubKey must not
    ''' be Nothing, since Trim runs outside any Try.
    ''' </summary>
    Public Function ReadMetadataElement(ValueName As String, ByVal SubKey As String, ByRef Value As Object) As Boolean
        Dim RaiseAnException As Boolean = False
        Dim sFullSubKey As String
        Dim Chiave As RegistryKey = Nothing
        Dim Padre As RegistryKey = Nothing

        If SubKey.Trim = "" Then
            ' Guid.ToString gives the hyphenated form without braces, so the braces are added here
            ' to match the key name.
            sFullSubKey = "GarbeVo\Connettori\DormeNix\{" + UpgradeCode_internal.ToString() + "}"
        Else
            sFullSubKey = "GarbeVo\Connettori\DormeNix\{" + UpgradeCode_internal.ToString() + "}" + "\" + SubKey
        End If

        Try
            ' The parent is the LocalMachine root if opening the software branch threw, or Nothing
            ' if that branch is missing; in the second case OpenSubKey throws and the failure flag
            ' is set.
            Padre = ChiaveLocalMachineSoftware32Bit(False)
            Chiave = Padre.OpenSubKey(sFullSubKey, False)
        Catch ex As Exception
            RaiseAnException = True
        End Try

        If Not RaiseAnException Then
            Try
                Value = Chiave.GetValue(ValueName)
            Catch ex As Exception
                RaiseAnException = True
            End Try
        End If
        ' Both keys are closed on every path, including when Chiave is Nothing, since ChiudiChiavi
        ' skips Nothing entries.
        ChiudiChiavi(Chiave, Padre)
        Return Not RaiseAnException

    End Function

    ''' <summary>
    ''' Writes one value under the connector key or a child of it. Unlike EnsureSubKeyExists, it
    ''' opens the target without creating it, so a missing SubKey must be created first. Every
    ''' failure, including a lack of administrator rights, is swallowed, and the caller is not told.
    ''' </summary>
    Public Sub WriteMetadataElement(ValueName As String, SubKey As String, Value As Object, RegistryType As RegistryValueKind)

        Dim RaiseAnException As Boolean = False
        Dim Chiave As RegistryKey = Nothing
        Dim sFullSubKey As String

        If SubKey.Trim = "" Then
            sFullSubKey = "GarbeVo\Connettori\DormeNix\{" + UpgradeCode_internal.ToString() + "}"
        Else
            sFullSubKey = "GarbeVo\Connettori\DormeNix\{" + UpgradeCode_internal.ToString() + "}" + "\" + SubKey
        End If

        ' Rights are checked on each call rather than through IsMetadataWritable, so a
        ' non-administrator call never reaches the registry.
        If IsAdministrator() Then     ' L'utente ha i diritti di amministratore

            Try
                ' Opening with True gives the target key write access; a read-only key would make
                ' SetValue throw.
                Chiave = ChiaveLocalMachineSoftware32Bit(True).OpenSubKey(sFullSubKey, True) ' l'OpenSubKey in scrittura
            Catch ex As Exception
                RaiseAnException = True
            End Try

            If Not RaiseAnException Then
                If Not Chiave Is Nothing Then
                    Try
                        ' .NET stores a String value through ToString (Guids included); Mono's SetValue takes only strings for String.
                        If RegistryType = RegistryValueKind.String AndAlso Value IsNot Nothing Then Value = Value.ToString()
                        Chiave.SetValue(ValueName, Value, RegistryType)
                    Catch ex As Exception
                        RaiseAnException = True
                    End Try
                    ' Closing after the Try releases the key whether or not SetValue succeeded.
                    Chiave.Close()
                Else
                    RaiseAnException = True
                End If
            End If
        Else     'L'utente non ha i diritti di amministratore
            RaiseAnException = True
        End If

    End Sub

    ''' <summary>
    ''' Returns the software branch used for connector data: the key named by
    ''' REGISTRY_PATH_LM_SOFTWARE_WOW6432NODE when WoW64 reports it, otherwise
    ''' REGISTRY_PATH_LM_SOFTWARE. If opening throws, the LocalMachine root itself is returned; if
    ''' the key is missing, Nothing is returned. Writable decides the access of the returned key, so
    ''' creators pass True.
    ''' </summary>
    Public Function ChiaveLocalMachineSoftware32Bit(ByVal Writable As Boolean) As RegistryKey
        Dim Chiave32 As RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim Chiave As RegistryKey = Microsoft.Win32.Registry.LocalMachine

        Dim sKey As String

        ' WoW64 opens and closes its own probe key on every call, so each call here costs an extra
        ' registry open.
        If WoW64() Then
            Try
                sKey = REGISTRY_PATH_LM_SOFTWARE_WOW6432NODE
                Chiave32 = Chiave.OpenSubKey(sKey, Writable)
            Catch ex As Exception
                ' non faccio nulla
            End Try

        Else
            Try
                sKey = REGISTRY_PATH_LM_SOFTWARE
                Chiave32 = Chiave.OpenSubKey(sKey, Writable)
            Catch ex As Exception
                ' non faccio nulla
            End Try
        End If

        ' ReadMetadataElement and IsProductCodeInstalled release the returned key through
        ' ChiudiChiavi.
        Return Chiave32

    End Function

    ''' <summary>
    ''' Opens REGISTRY_PATH_LM_SOFTWARE without the WoW64 test and with the same fallbacks as the
    ''' 32-bit variant: the LocalMachine root on an exception, Nothing when the key is missing.
    ''' IsProductCodeInstalled uses it as the second place to look.
    ''' </summary>
    Public Function ChiaveLocalMachineSoftware64Bit(ByVal Writable As Boolean) As RegistryKey
        Dim Chiave64 As RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim Chiave As RegistryKey = Microsoft.Win32.Registry.LocalMachine

        Dim sKey As String

        Try
            sKey = REGISTRY_PATH_LM_SOFTWARE
            Chiave64 = Chiave.OpenSubKey(sKey, Writable)
        Catch ex As Exception
            ' non faccio nulla
        End Try

        Return Chiave64
    End Function

    ''' <summary>
    ''' Reports a 64-bit system when the key in REGISTRY_PATH_LM_SOFTWARE_WOW6432NODE opens for
    ''' reading, and a 32-bit one when OpenSubKey returns Nothing.
    ''' </summary>
    Public Function WoW64() As Boolean
        Dim Chiave As RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim ChiaveWoW64 As RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim sKey As String
        Dim Retvalue As Boolean = False

        Chiave = Microsoft.Win32.Registry.LocalMachine

        ' Tenta di aprire una sotto chiave a 32 bit per verificare il sistema a 64
        Try
            sKey = REGISTRY_PATH_LM_SOFTWARE_WOW6432NODE
            ' If OpenSubKey throws instead of returning, ChiaveWoW64 keeps its initial
            ' LocalMachine value, which is not Nothing, so the result is True.
            ChiaveWoW64 = Chiave.OpenSubKey(sKey)
        Catch ex As Exception
            ' non faccio nulla
        End Try

        If Not ChiaveWoW64 Is Nothing Then
            'La chiave a 32 bit è stata trovata,
            'Questo è un sistema a 64 bit.
            Retvalue = True
        Else
            'La chiave a 32 bit NON è stata trovata,
            'Questo è un sistema a 32 bit.
            'Retvalue è già a False
        End If
        ChiudiChiavi(ChiaveWoW64)

        Return Retvalue

    End Function

    Public Sub EnsureSubKeyExists(SubKey As String)
        Dim RaiseAnException As Boolean = False
        Dim Chiave As RegistryKey = Nothing
        Dim sFullSubKey As String
        Dim sFullPath_Garbevo As String
        ' Same connector key path as in ReadMetadataElement.
        sFullSubKey = "GarbeVo\Connettori\DormeNix\{" + UpgradeCode_internal.ToString() + "}"
        sFullPath_Garbevo = "GarbeVo\Connettori\DormeNix\{" + UpgradeCode_internal.ToString() + "}" + "\" + SubKey
        If IsAdministrator() Then

            ' A read-only open is enough to learn whether the connector key and SubKey exist;
            ' write access is requested only when something must be created. If the connector key
            ' itself is missing, nothing is created.
            Dim Chiave_Connettore As RegistryKey = ChiaveLocalMachineSoftware32Bit(False).OpenSubKey(sFullSubKey)
            If Chiave_Connettore Is Nothing Then
                RaiseAnException = True
            ElseIf Chiave_Connettore.OpenSubKey(SubKey) Is Nothing Then

                Try
                    ' CreateSubKey needs a writable parent, hence the second open with True.
                    Chiave = ChiaveLocalMachineSoftware32Bit(True).OpenSubKey(sFullSubKey, True) ' l'OpenSubKey in scrittura
                Catch ex As Exception
                    RaiseAnException = True
                End Try

                If Not RaiseAnException Then
                    If Not Chiave Is Nothing Then
                        Try
                            ' CreateSubKey also opens a key that already exists, so this succeeds
                            ' even if SubKey appeared after the existence check.
                            Chiave.CreateSubKey(SubKey)
                        Catch ex As Exception
                            RaiseAnException = True
                        End Try
                    Else
                        RaiseAnException = True
                        Exit Sub
                    End If
                End If
            End If
        Else
            RaiseAnException = True
        End If
    End Sub

    ''' <summary>
    ''' Makes sure the chain connectors root, {UpgradeCode}, tasks key and TaskName exists, creating
    ''' each level that is missing. Each level is opened writable so the next one can be created
    ''' under it. The opened connector keys are closed before returning, children first. Unlike
    ''' EnsureSubKeyExists, it builds the whole chain, so it also works when the connectors root
    ''' does not exist yet. Non-administrators return without touching the registry.
    ''' </summary>
    Public Sub EnsureTaskSubKeyExists(TaskName As String)
        Dim RaiseAnException As Boolean = False
        Dim Chiave_Connettori As RegistryKey = Nothing
        Dim Chiave_Connettore As RegistryKey = Nothing
        Dim Chiave_Tasks As RegistryKey = Nothing
        Dim sFullSubKey_Connettori As String
        Dim sFullSubKey_Connettore As String
        Dim sFullSubKey_Tasks As String
        Dim sFullSubKey_TaskName As String

        sFullSubKey_Connettori = REGISTRY_PATH_LM_OPEN_CONNECTORS_ROOT
        ' Same brace form as the connector path in ReadMetadataElement, but here relative to
        ' REGISTRY_PATH_LM_OPEN_CONNECTORS_ROOT.
        sFullSubKey_Connettore = "{" + UpgradeCode_internal.ToString() + "}"
        sFullSubKey_Tasks = REGISTRY_SUBKEY_TASKS
        sFullSubKey_TaskName = TaskName
        If IsAdministrator() Then

            Dim Chiave_Software As RegistryKey = ChiaveLocalMachineSoftware32Bit(False)
            ' OpenSubKey with True grants write access to this child even though its parent was
            ' opened read-only, so only the creation path below needs a writable parent.
            Chiave_Connettori = Chiave_Software.OpenSubKey(sFullSubKey_Connettori, True)
            If Chiave_Connettori Is Nothing Then
                ' Prima devo assicurarmi del percorso GarbeVo\Connettori
                Dim Chiave_SoftwareW As RegistryKey = ChiaveLocalMachineSoftware32Bit(True)
                Try
                    ' CreateSubKey builds every missing level of a multi-level path in one call
                    ' and returns the deepest key, opened for writing.
                    Chiave_Connettori = Chiave_SoftwareW.CreateSubKey(sFullSubKey_Connettori)
                Catch ex As Exception
                    RaiseAnException = True
                End Try
                ChiudiChiavi(Chiave_SoftwareW)
            End If
            ' Closing the software key does not affect Chiave_Connettori, which was opened as a
            ' key of its own.
            ChiudiChiavi(Chiave_Software)
            ' Ora devo aggiungere la subkey GUID_Connettore
            If Not RaiseAnException Then
                If Not Chiave_Connettori Is Nothing Then
                    ' Opened writable so that a missing tasks key can be created under it further
                    ' down.
                    Chiave_Connettore = Chiave_Connettori.OpenSubKey(sFullSubKey_Connettore, True)
                    If Chiave_Connettore Is Nothing Then
                        Try
                            ' la chiave non c'era, la creo
                            Chiave_Connettore = Chiave_Connettori.CreateSubKey(sFullSubKey_Connettore)
                        Catch ex As Exception
                            RaiseAnException = True
                        End Try
                    End If
                Else
                    RaiseAnException = True
                End If
            End If

            If Not RaiseAnException Then
                If Not Chiave_Connettore Is Nothing Then
                    ' Same pattern one level lower: a writable open first, and creation only when
                    ' the key is missing.
                    Chiave_Tasks = Chiave_Connettore.OpenSubKey(sFullSubKey_Tasks, True)
                    If Chiave_Tasks Is Nothing Then
                        Try
                            ' la chiave non c'era, la creo
                            Chiave_Tasks = Chiave_Connettore.CreateSubKey(sFullSubKey_Tasks)
                        Catch ex As Exception
                            RaiseAnException = True
                        End Try
                    End If
                Else
                    RaiseAnException = True
                End If
            End If


            If Not RaiseAnException Then


                If Not Chiave_Tasks Is Nothing Then
                    ' Se l'utente ha i diritti amministrativi è stato sicuramente aperto


                    ' verifico se esiste la chiave del task
                    Dim Chiave_TaskName As RegistryKey = Chiave_Tasks.OpenSubKey(sFullSubKey_TaskName, True)
                    ' An existing task key is left as it is; none of its values are touched.
                    If Chiave_TaskName Is Nothing Then
                        ' la chiave non c'era, la creo
                        Try
                            ' Only existence matters, so the new key is closed at once.
                            Chiave_TaskName = Chiave_Tasks.CreateSubKey(sFullSubKey_TaskName)
                        Catch ex As Exception
                            RaiseAnException = True
                        End Try
                    End If
                    ChiudiChiavi(Chiave_TaskName)


                Else
                    RaiseAnException = True
                    ' This path exits early, so it closes the two parents itself instead of
                    ' reaching the closing call below.
                    ChiudiChiavi(Chiave_Connettore, Chiave_Connettori)
                    Exit Sub
                End If
            End If
            ' Children are closed before parents, and ChiudiChiavi skips Nothing entries, so a
            ' partial failure still closes whatever was opened.
            ChiudiChiavi(Chiave_Tasks, Chiave_Connettore, Chiave_Connettori)
        Else
            RaiseAnException = True
        End If

    End Sub

    ''' <summary>
    ''' Closes every key passed, in argument order, ignoring Nothing entries, so callers can pass
    ''' keys whether or not their open succeeded.
    ''' </summary>
    Private Sub ChiudiChiavi(ParamArray Chiavi As RegistryKey())
        For Each k As RegistryKey In Chiavi
            If Not k Is Nothing Then k.Close()
        Next
    End Sub

    ''' <summary>
    ''' Reports membership of the current Windows identity in the built-in Administrators role; any
    ''' exception yields False. Under UAC, an unelevated process gets False even for an
    ''' administrator account, which turns off every write path here.
    ''' </summary>
    Public Function IsAdministrator() As Boolean
        Dim Retvalue As Boolean = False

        Try
            Dim identity As WindowsIdentity = WindowsIdentity.GetCurrent()
            Dim principal As WindowsPrincipal = New WindowsPrincipal(identity)
            Retvalue = principal.IsInRole(WindowsBuiltInRole.Administrator)
        Catch ex As Exception
            Retvalue = False
        End Try

        Return Retvalue
    End Function

    ''' <summary>
    ''' Asks the database whether exactly one row in AggiornamentoConnettori matches this
    ''' connector's GUID and this machine's name. Zero rows, more than one row, a blank server or
    ''' database name, and any connection or query error all give False. The connection timeout
    ''' comes from MINIMUM_VALUE_CONNECTION_TIME_OUT through the SP helper.
    ''' </summary>
    Public Function IsConnectorRegistered() As Boolean
        Dim RetValue As Boolean = False
        Dim myAdapter As SqlClient.SqlConnection
        Dim myDataReader As SqlClient.SqlDataReader = Nothing
        Dim myCommand As SqlClient.SqlCommand
        Dim strSql As String = ""
        Dim RaiseAnException As Boolean
        Dim sMessageContent As String = ""
        Dim sp As New LanleRix.StoredProcedures.SP(CShort(MINIMUM_VALUE_CONNECTION_TIME_OUT))

        ' Or evaluates both sides; if either name is blank, the database is skipped entirely.
        If LanleRixServerName.Trim = "" Or LanleRixDataBaseName.Trim = "" Then
            RetValue = False
        Else
            ' apro il database
            myAdapter = New SqlClient.SqlConnection(sp.StringaConnessione(LanleRixServerName_internal, LanleRixDataBaseName_internal))
            Try
                myAdapter.Open()
            Catch ex As Exception
                RaiseAnException = True
                sMessageContent = ex.Message
            End Try

            If Not RaiseAnException Then
                strSql = "select count(*)"
                strSql = strSql + " from AggiornamentoConnettori"
                strSql = strSql + " where GUIDConnettore = @GUIDConnettore"
                ' The machine name is upper-cased before binding and the column is upper-cased in
                ' SQL, so case does not matter: a machine named srv01 matches a stored Srv01
                ' because both sides become SRV01.
                strSql = strSql + "   and upper(NomeServerConnettore) = @NomeServerConnettore"

                myCommand = New SqlClient.SqlCommand(strSql, myAdapter)
                ' ConnectorGUID is the upgrade code, bound as its hyphenated text without braces.
                myCommand.Parameters.AddWithValue("@GUIDConnettore", ConnectorGUID.ToString())
                myCommand.Parameters.AddWithValue("@NomeServerConnettore", UCase(System.Environment.MachineName))

                Try
                    myDataReader = myCommand.ExecuteReader()
                Catch ex As Exception
                    RaiseAnException = True
                    sMessageContent = ex.Message
                End Try
                If Not RaiseAnException Then
                    With myDataReader
                        If .HasRows Then
                            .Read()
                            ' count(*) always yields one row; only a count of exactly 1 counts as
                            ' registered, so duplicate rows make the result False.
                            If .GetInt32(0) = 1 Then
                                RetValue = True
                            End If
                        End If
                    End With
                Else
                    'Non devo tenere raise sul connector registration
                    RetValue = False
                End If
                myAdapter.Close()
            Else
                'Non devo tenere raise sul connector registration
                RetValue = False
            End If

        End If

        Return (RetValue)

    End Function

#End Region

#Region "Elementi di primo livello"

    ''' <summary>
    ''' Returns the flag set by MetadataInitialization; it does not re-check rights or installation.
    ''' </summary>
    Public ReadOnly Property IsMetadataWritable() As Boolean
        Get
            Return IsMetadataWritable_internal
        End Get
    End Property
    Public ReadOnly Property IsMetadataReadable() As Boolean
        Get
            Return IsMetadataReadable_internal
        End Get
    End Property
    Public ReadOnly Property ClassVersion() As System.Version
        Get
            Return CLASS_VERSION_INTERNAL
        End Get
    End Property
    ''' <summary>
    ''' Recomputed on every access, unlike the flags, so each read makes several registry lookups
    ''' through ProductCode and IsProductCodeInstalled.
    ''' </summary>
    Public ReadOnly Property ISConnectorInstalled As Boolean
        Get
            Return IsProductCodeInstalled(ProductCode)
        End Get
    End Property

    ''' <summary>
    ''' True when an uninstall entry named by the product code in braces exists in either branch.
    ''' The 32-bit branch is always checked, and the branch from ChiaveLocalMachineSoftware64Bit is
    ''' checked too when WoW64 reports a 64-bit system. A hit in the first branch is not reset by a
    ''' miss in the second.
    ''' </summary>
    Private Function IsProductCodeInstalled(ProductCode As Guid) As Boolean
        Dim RetVal As Boolean = False

        ' Cerco il nome del connettore sotto 32 bit
        Dim Padre As RegistryKey = ChiaveLocalMachineSoftware32Bit(False)
        Dim Chiave As RegistryKey = Padre.OpenSubKey("Microsoft\Windows\CurrentVersion\Uninstall\{" + ProductCode.ToString() + "}", False)
        If Not Chiave Is Nothing Then
            RetVal = True

        End If
        ChiudiChiavi(Chiave, Padre)

        ' Se è presente un sistema a 64 bit, ma devo leggere la versione che trova a 32 bit, 
        ' (verificato informalmente che in questo caso, nel programma che chiama ne esce la versione giusta)
        ' Cerco il nome del connettore sotto 64 bit
        If WoW64() Then
            Padre = ChiaveLocalMachineSoftware64Bit(False)
            Chiave = Padre.OpenSubKey("Microsoft\Windows\CurrentVersion\Uninstall\{" + ProductCode.ToString() + "}", False)
            If Not Chiave Is Nothing Then
                RetVal = True

            End If
            ChiudiChiavi(Chiave, Padre)
        End If

        Return RetVal

    End Function

#End Region

#Region "ConnectorName"

    ''' <summary>
    ''' The string properties below follow this getter pattern: a successful read refreshes the
    ''' cached _internal field, and a failed one returns the last cached value. A value missing
    ''' under an existing key reads as success and caches Nothing.
    ''' </summary>
    Public ReadOnly Property CONNECTOR_NAME As String
        Get
            Dim Value As String = ""
            If ReadMetadataElement(REGISTRY_VALUE_ConnectorName, "", Value) Then
                ConnectorName_internal = Value
            End If
            Return ConnectorName_internal
        End Get
    End Property

#End Region

#Region "HomeDirectory"
    ''' <summary>
    ''' Same caching pattern as CONNECTOR_NAME, applied to the home directory value.
    ''' </summary>
    Public ReadOnly Property HomeDirectory As String
        Get
            Dim Value As String = ""
            If ReadMetadataElement(REGISTRY_VALUE_HomeDirectory, "", Value) Then
                HomeDirectory_internal = Value
            End If
            Return HomeDirectory_internal
        End Get
    End Property
#End Region

#Region "ConnectorGUID"
    ''' <summary>
    ''' Returns the same upgrade code as UpgradeCode; IsConnectorRegistered sends this value to the
    ''' database as the connector's identity.
    ''' </summary>
    Public ReadOnly Property ConnectorGUID As System.Guid
        Get
            Return UpgradeCode_internal
        End Get
    End Property
#End Region

#Region "UpgradeCode"

    Public ReadOnly Property UpgradeCode As System.Guid
        Get
            Return UpgradeCode_internal
        End Get
    End Property

#End Region

#Region "ProductCode"

    ''' <summary>
    ''' Read and parsed again on every call, with no cache: a failed read and a value that the Guid
    ''' constructor rejects both give GUID_NULLO. The constructor accepts the form with braces as
    ''' well as the bare hyphenated form.
    ''' </summary>
    Public ReadOnly Property ProductCode As System.Guid
        Get
            Dim Retvalue As Guid = GUID_NULLO
            Dim Value As String = ""
            If ReadMetadataElement(REGISTRY_VALUE_ProductCode, "", Value) Then
                Try
                    Retvalue = New Guid(Value)
                Catch ex As Exception
                    Retvalue = GUID_NULLO
                End Try
            End If
            Return Retvalue
        End Get
    End Property

#End Region

#Region "ProductVersion"

    ''' <summary>
    ''' The stored string is cached and parsed on each call, and an unreadable registry value keeps
    ''' the previous string. For example "2.1.5" becomes 2.1.5, while "2", an empty string or
    ''' Nothing falls back to 0.0.0, because Version needs at least a major and a minor part.
    ''' </summary>
    Public ReadOnly Property PRODUCT_VERSION As System.Version
        Get
            Dim Value As String = ""
            Dim Retvalue As System.Version
            If ReadMetadataElement(REGISTRY_VALUE_ProductVersion, "", Value) Then
                StringProductVersion_internal = Value
            End If
            Try
                Retvalue = New Version(StringProductVersion_internal)
            Catch ex As Exception
                Retvalue = New Version(0, 0, 0)
            End Try
            Return Retvalue
        End Get
    End Property

#End Region

#Region "Beta"
    ''' <summary>
    ''' Stored as a number, and any non-zero value counts as beta: 2 gives True, 0 gives False. A
    ''' failed read keeps the previous answer.
    ''' </summary>
    Public ReadOnly Property Beta As Boolean
        Get
            Dim NumericBeta As Integer
            If ReadMetadataElement(REGISTRY_VALUE_Beta, "", NumericBeta) Then
                Beta_internal = NumericBeta <> 0
            End If
            Return Beta_internal
        End Get
    End Property

#End Region

#Region "ConnectorImage"

    ''' <summary>
    ''' The setter caches the new image before writing, but the write does nothing for
    ''' non-administrators. The next successful get replaces the cache with whatever the registry
    ''' holds, so an image that was never written stays visible only until then.
    ''' </summary>
    Public Property ConnectorImage As Byte()
        Get
            Dim Value As Byte()
            If ReadMetadataElement(REGISTRY_VALUE_ConnectorImage, "", Value) Then
                ConnectorImage_internal = Value
            End If
            Return ConnectorImage_internal
        End Get
        Set(Value As Byte())
            ConnectorImage_internal = Value
            ' Stored as a Binary registry value, which reads back as a Byte array.
            WriteMetadataElement(REGISTRY_VALUE_ConnectorImage, "", Value, Microsoft.Win32.RegistryValueKind.Binary)
        End Set
    End Property
#End Region

#Region "ServiceName"
    Public ReadOnly Property ServiceName As String
        Get
            Dim Value As String = ""
            If ReadMetadataElement(REGISTRY_VALUE_ServiceName, "", Value) Then
                ServiceName_internal = Value
            End If
            Return ServiceName_internal
        End Get
    End Property
#End Region

#Region "PreferredTCPPort"

    ''' <summary>
    ''' The port comes back as the registry's integer; a failed read keeps the last cached port.
    ''' </summary>
    Public ReadOnly Property PreferredTCPPort As Integer
        Get
            Dim Value As Integer = 0
            If ReadMetadataElement(REGISTRY_VALUE_PreferredTCPPort, "", Value) Then
                PreferredTCPPort_internal = Value
            End If
            Return PreferredTCPPort_internal
        End Get
    End Property

#End Region

#Region "HasSpecificCustomization"

    ''' <summary>
    ''' Boolean properties follow the same caching pattern; a failed read keeps the last cached
    ''' value.
    ''' </summary>
    Public ReadOnly Property HasSpecificCustomization As Boolean
        Get
            Dim Value As Boolean
            If ReadMetadataElement(REGISTRY_VALUE_HasSpecificCustomization, "", Value) Then
                HasSpecificCustomization_internal = Value
            End If
            Return HasSpecificCustomization_internal

        End Get
    End Property

#End Region

#Region "ConnectorType"

    ''' <summary>
    ''' The stored number reaches the ConnectorType enumeration through the ByRef parameter; a
    ''' failed read keeps the cached type.
    ''' </summary>
    Public ReadOnly Property ConnectorType As LanleRix.StoredProcedures.ConnectorType
        Get
            Dim Value As LanleRix.StoredProcedures.ConnectorType
            If ReadMetadataElement(REGISTRY_VALUE_ConnectorType, "", Value) Then
                ConnectorType_internal = Value
            End If
            Return ConnectorType_internal
        End Get
    End Property

#End Region

#Region "Manufacturer"
    Public ReadOnly Property Manufacturer As String
        Get
            Dim Value As String = ""
            If ReadMetadataElement(REGISTRY_VALUE_Manufacturer, "", Value) Then
                Manufacturer_internal = Value
            End If
            Return Manufacturer_internal
        End Get
    End Property
#End Region

#Region "ManufacturerSite"

    Public ReadOnly Property ManufacturerSite As String
        Get
            Dim Value As String = ""
            If ReadMetadataElement(REGISTRY_VALUE_ManufacturerSite, "", Value) Then
                ManufacturerSite_internal = Value
            End If
            Return ManufacturerSite_internal
        End Get
    End Property

#End Region

#Region "ManufacturerSiteShowAs"
    Public ReadOnly Property ManufacturerSiteShowAs As String
        Get
            Dim Value As String = ""
            If ReadMetadataElement(REGISTRY_VALUE_ManufacturerSiteShowAs, "", Value) Then
                ManufacturerSiteShowAs_internal = Value
            End If
            Return ManufacturerSiteShowAs_internal
        End Get
    End Property

#End Region

#Region "MinimumDBVersion"
    ''' <summary>
    ''' The two fallbacks differ: a failed read keeps the previous cached version, while a value
    ''' that Version cannot parse, such as "3", is replaced by 3.5.0.
    ''' </summary>
    Public ReadOnly Property MinimumDBVersion As System.Version
        Get
            Dim StringValue As String = ""
            If ReadMetadataElement(REGISTRY_VALUE_MinimumDBVersion, "", StringValue) Then
                Try
                    MinimumDBVersion_internal = New Version(StringValue)
                Catch ex As Exception
                    MinimumDBVersion_internal = New Version(3, 5, 0)
                End Try
            End If
            Return MinimumDBVersion_internal
        End Get
    End Property

#End Region

#Region "MinimumDBConfiguration"
    ''' <summary>
    ''' The number is cast to ConfigurazioneLanleRix, and if the cast throws, value 1 of that
    ''' enumeration is used; a failed read keeps the cached configuration.
    ''' </summary>
    Public ReadOnly Property MinimumDBConfiguration As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        Get
            Dim NumericValue As Integer
            If ReadMetadataElement(REGISTRY_VALUE_MinimumDBConfiguration, "", NumericValue) Then
                Try
                    MinimumDBConfiguration_internal = CType(NumericValue, LanleRix.StoredProcedures.ConfigurazioneLanleRix)
                Catch ex As Exception
                    MinimumDBConfiguration_internal = CType(1, LanleRix.StoredProcedures.ConfigurazioneLanleRix)
                End Try
            End If
            Return MinimumDBConfiguration_internal
        End Get
    End Property

#End Region

#Region "MinimumDBConfigurationIsMandatory"
    ''' <summary>
    ''' Unlike most getters here, a failed read resets the cache to False instead of keeping an
    ''' older value, so removing the registry value turns the requirement off.
    ''' </summary>
    Public ReadOnly Property MinimumDBConfigurationIsMandatory As Boolean
        Get
            Dim Value As Boolean
            If ReadMetadataElement(REGISTRY_VALUE_MinimumDBConfigurationIsMandatory, "", Value) Then
                MinimumDBConfigurationIsMandatory_internal = Value
            Else
                MinimumDBConfigurationIsMandatory_internal = False
            End If
            Return MinimumDBConfigurationIsMandatory_internal
        End Get
    End Property
#End Region

#Region "IsGlobalized"

    ''' <summary>
    ''' Same reset rule as MinimumDBConfigurationIsMandatory: with no readable value, the connector
    ''' counts as not globalized.
    ''' </summary>
    Public ReadOnly Property IsGlobalized() As Boolean
        Get
            Dim Value As Boolean
            If ReadMetadataElement(REGISTRY_VALUE_GlobalizationIsGlobalized, "", Value) Then
                GlobalizationIsGlobalized_internal = Value
            Else
                GlobalizationIsGlobalized_internal = False
            End If
            Return GlobalizationIsGlobalized_internal
        End Get
    End Property

#End Region

#Region "AvailableCultures"

    ''' <summary>
    ''' Expects a multi-string value. A failed read returns the last cached array, which may be
    ''' Nothing, and DefaultCulture checks for that.
    ''' </summary>
    Public ReadOnly Property AvailableCultures() As String()
        Get
            Dim Value As String()
            If ReadMetadataElement(REGISTRY_VALUE_GlobalizationAvailableCultures, "", Value) Then
                GlobalizationAvailableCultures_internal = Value
            End If
            Return GlobalizationAvailableCultures_internal
        End Get
    End Property

#End Region

#Region "AvailableLanguage"

    ''' <summary>
    ''' Same caching pattern as AvailableCultures, applied to the language list.
    ''' </summary>
    Public ReadOnly Property AvailableLanguages() As String()
        Get
            Dim Value As String()

            If ReadMetadataElement(REGISTRY_VALUE_GlobalizationAvailableLanguages, "", Value) Then
                GlobalizationAvailableLanguages_internal = Value
            End If

            Return GlobalizationAvailableLanguages_internal
        End Get
    End Property

#End Region

#Region "DefaultCulture"

    ''' <summary>
    ''' The getter accepts the stored culture only if it appears in AvailableCultures, compared
    ''' case-insensitively, and otherwise returns en-US. For example, a stored "IT-it" matches a
    ''' listed "it-IT" and yields the it-IT culture. The setter writes only a culture whose name is
    ''' listed and silently ignores any other, including every value when the list is empty or
    ''' missing.
    ''' </summary>
    Public Property DefaultCulture() As Globalization.CultureInfo
        Get
            Dim ListedID As String = ""
            Dim vdrilAvailable As Boolean = False
            ' Leggo dal registro il LanguageID
            If ReadMetadataElement(REGISTRY_VALUE_GlobalizationDefaultCulture, "", ListedID) Then
                ' sul registro esiste un valore con il nome del linguaggio predefinito,
                ' verifico se il LanguageID letto è tra quelli disponibili, prima di accettarlo
                ' Learn How To Identify LCID, LANGID, and Country/Region Value Codes To Enable Support 
                ' for Microsoft Foundation Class (MFC) Applications
                ' http://support.microsoft.com/kb/231414/en-us

                If Not AvailableCultures Is Nothing Then
                    ' AvailableCultures is read from the registry again here, once for the Nothing
                    ' check and once for the loop.
                    For Each sCulture As String In AvailableCultures
                        If UCase(sCulture) = UCase(ListedID) Then
                            vdrilAvailable = True
                            ' The registry spelling is kept rather than the listed one, since
                            ' CultureInfo accepts either case.
                            GlobalizationDefaultCulture_internal = ListedID
                            Exit For
                        End If
                    Next
                    If vdrilAvailable Then
                        ' il linguaggio predefinito è tra quelli disponibili
                        Return New Globalization.CultureInfo(GlobalizationDefaultCulture_internal)
                    Else
                        ' l'infrastruttura di supporto al linguaggio non ha il linguaggio predefinito tra le lingue disponibili
                        ' uso il linguaggio di default
                        Return New Globalization.CultureInfo("en-US")
                    End If
                Else
                    ' l'infrastruttura di supporto al linguaggio non ha culture tra quelle disponibili
                    ' uso il linguaggio di default
                    Return New Globalization.CultureInfo("en-US")
                End If
            Else
                ' l'infrastruttura di supporto al linguaggio non ha una chiave che identifichi il linguaggio predefinito
                ' uso il linguaggio di default
                Return New Globalization.CultureInfo("en-US")
            End If
        End Get
        Set(Value As Globalization.CultureInfo)
            ' Prima di scrivere nel registro devo verificare che il valore da scrivere sia tra quelli disponibili
            For Each sCulture As String In If(AvailableCultures, New String() {})
                ' CultureInfo.ToString returns the culture name, such as pt-BR, so the comparison
                ' is made against the names in the list.
                If UCase(sCulture) = UCase(Value.ToString()) Then
                    GlobalizationDefaultCulture_internal = Value.ToString()
                    ' Written as a String value; WriteMetadataElement drops the write for
                    ' non-administrators without notice, although the cache already holds the new
                    ' name.
                    WriteMetadataElement(REGISTRY_VALUE_GlobalizationDefaultCulture, "", GlobalizationDefaultCulture_internal, RegistryValueKind.String)
                    Exit For
                End If
            Next
        End Set
    End Property

#End Region

#Region "CanUpdateCompletely"
    ''' <summary>
    ''' Cached Boolean; a failed read keeps the previous value.
    ''' </summary>
    Public ReadOnly Property CanUpdateCompletely As Boolean
        Get
            Dim Value As Boolean
            If ReadMetadataElement(REGISTRY_VALUE_CanUpdateCompletely, "", Value) Then
                CanUpdateCompletely_internal = Value
            End If
            Return CanUpdateCompletely_internal
        End Get
    End Property

#End Region

#Region "CanUpdateIncrementally"
    ''' <summary>
    ''' Same caching rule as CanUpdateCompletely, applied to incremental updates.
    ''' </summary>
    Public ReadOnly Property CanUpdateIncrementally As Boolean
        Get
            Dim Value As Boolean
            If ReadMetadataElement(REGISTRY_VALUE_CanUpdateIncrementally, "", Value) Then
                CanUpdateIncrementally_internal = Value
            End If
            Return CanUpdateIncrementally_internal
        End Get
    End Property

#End Region

End Class
