' Members of Metodi that the update and script jobs call and that the repository declares nowhere,
' written from their callers (Metodi.2, Metodi.6, MetodiRemoti.Ver) and from the code beside them.

Namespace LanleRixCon.MetodiRemoti
    Partial Public Class Metodi

        ''' <summary>
        ''' True only for four dot-separated decimal parts, each from 0 to 255 (as in the BrariDex
        ''' connector's IsIPv4). False for an empty or Nothing string.
        ''' </summary>
        Private Function IsIPv4(ByVal StringaIP As String) As Boolean
            Dim Parti() As String = If(StringaIP, "").Split("."c)
            If Parti.Length <> 4 Then Return False
            For Each Parte As String In Parti
                Dim Valore As Integer
                If Parte.Length = 0 OrElse Parte.Length > 3 OrElse Not Integer.TryParse(Parte, Globalization.NumberStyles.None, Globalization.CultureInfo.InvariantCulture, Valore) OrElse Valore > 255 Then Return False
            Next
            Return True
        End Function

        ''' <summary>
        ''' Runs a query that returns one minimum-version string on the LanleRix database and parses
        ''' it into a Version. "0.0.0" when no row comes back or the connection or query fails.
        ''' </summary>
        Private Function RecuperaVersioneMinimaConnettore(ByVal NomeServer As String, ByVal NomeDataBase As String,
                                                          ByVal ConnectionTimeOut As Short, ByVal StringaQuerySQL As String) As Version
            Dim VS As New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
            Dim StringaVersioneMinimaConnettore As String = "0.0.0"
            Try
                Using Connessione As New SqlClient.SqlConnection(VS.StringaConnessione(NomeServer, NomeDataBase))
                    Connessione.Open()
                    Using Lettore As SqlClient.SqlDataReader = New SqlClient.SqlCommand(StringaQuerySQL, Connessione).ExecuteReader()
                        If Lettore.Read() Then StringaVersioneMinimaConnettore = Trim(Lettore.GetString(0))
                    End Using
                End Using
            Catch ex As SqlClient.SqlException
            Catch ex As InvalidOperationException
            End Try
            Return New Version(StringaVersioneMinimaConnettore)
        End Function

        ''' <summary>
        ''' The directory of the service's executable, where the KiXtart interpreter copy and the
        ''' generated scripts go. False when it cannot be determined.
        ''' </summary>
        Private Function LeggiDirectoryCorrente(ByRef DirectoryCorrente As String) As Boolean
            Try
                DirectoryCorrente = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
            Catch ex As Exception
                DescrizioneErroreMetodo = ex.Message
                Return False
            End Try
            Return DirectoryCorrente <> ""
        End Function

        ''' <summary>
        ''' Licence check that gates GeneraScriptKiXtart: the licence stored in the database, as its
        ''' LX002 procedure reports it (011 SP). Without the database the licence is not valid.
        ''' </summary>
        Private Function ControllaDemo(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short) As Boolean
            Return New LanleRix.StoredProcedures.SP(ConnectionTimeOut).LX002_LicenzaLanleRix(NomeServer, NomeDataBase)
        End Function

        ''' <summary>
        ''' Moves a data file that could not be read into the share's "unreadable" folder (created by
        ''' the update run), replacing a file of the same name. Without the folder, or when the move
        ''' fails, the file stays in the share and is read again on the next run.
        ''' </summary>
        Private Sub SpostaFileIlleggibile(ByVal NomeFile As String, ByVal PathDataShare As String, ByRef RigaLogCorrente As String)
            Dim PathDirectory As String = PathDataShare & "\unreadable"
            If System.IO.Directory.Exists(PathDirectory) Then
                Try
                    System.IO.File.Delete(PathDirectory & "\" & NomeFile)
                Catch ex As Exception
                End Try
                Try
                    System.IO.File.Move(PathDataShare & "\" & NomeFile, PathDirectory & "\" & NomeFile)
                    RigaLogCorrente = NomeFile & "->" & My.Resources.Il_file_è_stato_spostato_nella_directory_dei_file_non_leggibili_su & " " & PathDataShare & "."
                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, RigaLogCorrente, TipoOggettoRigaLog.OGGETTO_FILE, PathDirectory & "\" & NomeFile)
                    Exit Sub
                Catch ex As Exception
                    RigaLogCorrente = NomeFile & "->" & My.Resources.Errore_durante_lo_spostamento_del_file_nella_directory_dei_file_non_leggibili_Il_server_ha_risposto_con_il_messaggio & ": " & ex.Message
                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, RigaLogCorrente, TipoOggettoRigaLog.OGGETTO_FILE, PathDataShare & "\" & NomeFile)
                End Try
            End If
            RigaLogCorrente = NomeFile & "->" & My.Resources.Il_file_non_è_stato_eliminato_a_causa_di_errori_in_fase_di_lettura & "."
            LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, RigaLogCorrente)
        End Sub

        ''' <summary>
        ''' Moves a data file that the database did not take into the share's "unloadable" folder,
        ''' replacing a file of the same name. Without the folder, or when the move fails, the file
        ''' stays in the share and the database update is tried again on the next run.
        ''' </summary>
        Private Sub SpostaFileNonCaricabile(ByVal NomeFile As String, ByVal PathDataShare As String, ByRef RigaLogCorrente As String)
            Dim PathDirectory As String = PathDataShare & "\unloadable"
            If System.IO.Directory.Exists(PathDirectory) Then
                Try
                    System.IO.File.Delete(PathDirectory & "\" & NomeFile)
                Catch ex As Exception
                End Try
                Try
                    System.IO.File.Move(PathDataShare & "\" & NomeFile, PathDirectory & "\" & NomeFile)
                    RigaLogCorrente = NomeFile & "->" & My.Resources.Il_file_è_stato_spostato_nella_directory_dei_file_non_caricabili_su & " " & PathDataShare & "."
                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, RigaLogCorrente, TipoOggettoRigaLog.OGGETTO_FILE, PathDirectory & "\" & NomeFile)
                    Exit Sub
                Catch ex As Exception
                    RigaLogCorrente = NomeFile & "->" & My.Resources.Errore_durante_lo_spostamento_del_file_nella_directory_dei_file_non_caricabili_Il_server_ha_risposto_con_il_messaggio & ": " & ex.Message
                    LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_CRITICAL, RigaLogCorrente, TipoOggettoRigaLog.OGGETTO_FILE, PathDataShare & "\" & NomeFile)
                End Try
            End If
            RigaLogCorrente = NomeFile & "->" & My.Resources.Il_file_non_è_stato_eliminato_in_quanto_non_è_caricabile_nel_database_di_LanleRix & "."
            LogEventi.ScriviRigaLog(0, TipoRigaLog.TIPO_WARNING, RigaLogCorrente)
        End Sub

        ''' <summary>
        ''' Attaches the data file to the hardware object it describes: finds the object by MAC
        ''' address or by domain and NetBIOS name (within the organization and domain limits, as the
        ''' component update does), then stores the file's bytes as a new document of that object.
        ''' Any failure gives ERRORI_DURANTE_CARICAMENTO.
        ''' </summary>
        Private Function UploadFileXML(ByVal NomeServerSQL As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short,
                                       ByVal SIDOrganizzazioneLimite As Guid, ByVal DominioWorkGroupLimite As String,
                                       ByVal OggettoHardware As LanleRix.StoredProcedures.OggettoHardware, ByVal TipoAggiornamento As TipoAggiornamento,
                                       ByVal PathDataShare As String, ByVal NomeFile As String) As ReturnGestioneUploadFile
            Dim SPLanleRix As New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
            Dim StringaSQL As String
            Dim SIDOrganizzazione As Guid
            Dim SIDHardware As Guid
            Dim Trovato As Boolean = False
            Try
                If TipoAggiornamento = TipoAggiornamento.AGGIORNA_MAC_ADDRESS Then
                    StringaSQL = "Select SIDOrganizzazione, SIDHardware from Hardware where IndirizzoMAC = @IndirizzoMAC"
                Else
                    StringaSQL = "Select SIDOrganizzazione, SIDHardware from Hardware where upper(DominioWorkGroup) = @DominioWorkgroup and upper(NomeNetBIOS) = @NomeNetBIOS"
                End If
                If SIDOrganizzazioneLimite <> ModuloFunzioni.GUID_NULLO Then StringaSQL &= " and SIDOrganizzazione = @SIDOrganizzazione"
                If DominioWorkGroupLimite <> "" Then StringaSQL &= " and upper(DominioWorkgroup) = @DominioWorkGroupLimite"
                Using Connessione As New SqlClient.SqlConnection(SPLanleRix.StringaConnessione(NomeServerSQL, NomeDataBase))
                    Connessione.Open()
                    Dim Comando As New SqlClient.SqlCommand(StringaSQL, Connessione)
                    Comando.Parameters.AddWithValue("@IndirizzoMAC", If(OggettoHardware.IndirizzoMAC, ""))
                    Comando.Parameters.AddWithValue("@DominioWorkgroup", UCase(If(OggettoHardware.DominioWorkgroup, "")))
                    Comando.Parameters.AddWithValue("@NomeNetBIOS", UCase(If(OggettoHardware.NomeNetBIOS, "")))
                    Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazioneLimite)
                    Comando.Parameters.AddWithValue("@DominioWorkGroupLimite", UCase(If(DominioWorkGroupLimite, "")))
                    Using Lettore As SqlClient.SqlDataReader = Comando.ExecuteReader()
                        If Lettore.Read() Then
                            SIDOrganizzazione = Lettore.GetGuid(0)
                            SIDHardware = Lettore.GetGuid(1)
                            Trovato = True
                        End If
                    End Using
                End Using
                If Not Trovato Then Return ReturnGestioneUploadFile.ERRORI_DURANTE_CARICAMENTO
                SPLanleRix.SPDocumentoHardwareCreaOModifica(NomeServerSQL, NomeDataBase, False, SIDOrganizzazione, SIDHardware, Guid.NewGuid(),
                                                            NomeFile, False, System.IO.File.ReadAllBytes(PathDataShare & "\" & NomeFile))
                If SPLanleRix.ErroreProcedura Then Return ReturnGestioneUploadFile.ERRORI_DURANTE_CARICAMENTO
            Catch ex As Exception
                DescrizioneErroreMetodo = ex.Message
                Return ReturnGestioneUploadFile.ERRORI_DURANTE_CARICAMENTO
            End Try
            Return ReturnGestioneUploadFile.CARICAMENTO_ESEGUITO
        End Function

        ''' <summary>
        ''' Reads the LanleRix server and database (and connection timeout) the connector is
        ''' configured for, as the uninstall reads them (as in the BrariDex connector's method).
        ''' True when a server or a database name was found.
        ''' </summary>
        Public Function LeggiChiaveConnettorePerDisinstallazione(ByRef Server As String, ByRef DataBase As String, ByRef ConnectionTimeOut As Short) As Boolean
            Dim GestoreRegistro As New LanleRix.Registry.ChiaviRegistro
            Try
                Using Chiave As Microsoft.Win32.RegistryKey = GestoreRegistro.ChiaveLocalMachineSoftware32Bit(False).OpenSubKey(REGISTRY_KEY_LM_GarbeVo_Connettori_LanleRixCon, False)
                If Chiave IsNot Nothing Then
                    Server = CStr(Chiave.GetValue(REGISTRY_VALUE_NomeServerLanleRix))
                    DataBase = CStr(Chiave.GetValue(REGISTRY_VALUE_NomeDataBaseLanleRix))
                    ConnectionTimeOut = CShort(Chiave.GetValue(REGISTRY_VALUE_ConnectionTimeOut))
                End If
                End Using
            Catch ex As Exception
                Return False
            End Try
            Return Not (Trim(Server) = "" And Trim(DataBase) = "")
        End Function

    End Class
End Namespace
