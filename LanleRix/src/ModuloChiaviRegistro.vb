' Reads and writes the application's registry settings: installation data under the 32-bit
' local-machine Software view, plus remote-control entries, a shell display name and the saved
' database connection list under the current user. The connection list is a flat set of numbered
' values (ServerN, DataBaseN and a day/month/year licence-reminder date per N). The loader turns
' that list into tree connections and may run the licence check, which writes a new reminder date
' back under the same N. The writer rebuilds the list from the tree, and the XML import replaces
' it and then calls the loader. Where one method calls another that opens the connection key, the
' caller closes its own handle first and reopens it afterwards.
Imports System.Xml
Imports System.Data.SqlTypes

Module ModuloChiaviRegistro

    ''' <summary>
    ''' Returns the update path value from the 32-bit local-machine view. It returns an empty string
    ''' when the subkey is absent or any registry call throws.
    ''' </summary>
    Public Function LeggiChiaveLocalMachineSoftwareGarbeVoPercorsoAggiornamentiAutomatici() As String

        Dim Chiave As Microsoft.Win32.RegistryKey
        Dim PercorsoAggiornamenti As String

        Dim ChiaveLocalMachine As Microsoft.Win32.RegistryKey


        ' Default result, kept when the subkey is missing.
        PercorsoAggiornamenti = ""

        Try
            'In questo modo controllo la keycopy, settata in caricamento dati e quindi scrivo sempre dentro la chiave a cui punta !!
            ChiaviRegistro_public.ChiaveLocalMachineSoftware32Bit(False).Close()

            ' A fresh handle is taken here because the previous one was closed just above; this
            ' one is closed once the value has been read.
            ChiaveLocalMachine = ChiaviRegistro_public.ChiaveLocalMachineSoftware32Bit(False)
            Chiave = ChiaveLocalMachine.OpenSubKey("GarbeVo\LanleRixNet", False)
            ' GetValue returns Nothing when the value is absent. VB string comparisons treat that
            ' Nothing as equal to "", so callers testing for "" see it as empty.
            If Not Chiave Is Nothing Then PercorsoAggiornamenti = Chiave.GetValue("PercorsoAggiornamenti")
            If Not Chiave Is Nothing Then Chiave.Close()
            ChiaveLocalMachine.Close()
        Catch Eccezione As Exception
            ' Any failure while opening or reading gives the same empty result as a missing value.
            PercorsoAggiornamenti = ""
        End Try

        Return PercorsoAggiornamenti

    End Function

    ''' <summary>
    ''' Looks up the installed product chosen by ProdottoDaCercare and returns its ProductCode GUID
    ''' and version through the ByRef arguments. The result is True only when both values were read
    ''' and parsed. Each failure path puts a fallback in the matching output: the null GUID, or
    ''' version 0.0.0.
    ''' </summary>
    Public Function LeggiChiaveLocalMachineSoftwareGarbeVoProdottiInstallati(ByVal ProdottoDaCercare As Prodotto, ByRef GuidTrovato As Guid, ByRef VersioneTrovata As Version) As Boolean

        Dim ListaGUIDs As New ArrayList
        Dim ChiaveGarbeVo, Chiave As Microsoft.Win32.RegistryKey
        ' Starts True, and any failed step sets it False without resetting the other output.
        ' Example: a valid ProductCode with no ProductVersion value returns the real GUID, version
        ' 0.0.0 and False.
        Dim ProdottoTrovato As Boolean = True
        Dim StringaVersione As String = ""

        Dim ChiaveLocalMachine As Microsoft.Win32.RegistryKey

        ChiaveLocalMachine = Microsoft.Win32.Registry.LocalMachine
        ' Parent key of every product subkey; if it is absent, none of the Case branches can run.
        ChiaveGarbeVo = ChiaviRegistro_public.ChiaveLocalMachineSoftware32Bit(False).OpenSubKey("GarbeVo\")

        If ChiaveGarbeVo Is Nothing Then
            GuidTrovato = New Guid(ModuloInizio.GUID_NULLO.ToString)
            ' This early return also passes the fallback version through VersioneRicalcolata, as
            ' the normal exit does.
            VersioneTrovata = ModuloInizio.VersioneRicalcolata(New Version(0, 0, 0))
            Return False
        End If

        ' Each Case runs the same read-and-parse sequence on a different subkey; only the path
        ' changes.
        Select Case ProdottoDaCercare

            Case Prodotto.LanleRixConsole

                Chiave = ChiaveGarbeVo.OpenSubKey("LanleRixNet")
                If Chiave Is Nothing Then
                    ProdottoTrovato = False
                    GuidTrovato = New Guid(ModuloInizio.GUID_NULLO.ToString)
                    VersioneTrovata = New Version(0, 0, 0)
                Else
                    Try
                        ' A missing value makes Nothing.ToString throw, and malformed text makes
                        ' the Guid constructor throw. Both land in the Catch below.
                        GuidTrovato = New Guid(Chiave.GetValue("ProductCode").ToString)
                    Catch Eccezione As Exception
                        GuidTrovato = New Guid(ModuloInizio.GUID_NULLO.ToString)
                        ProdottoTrovato = False
                    End Try


                    Try
                        StringaVersione = Chiave.GetValue("ProductVersion").ToString
                        ' The four helper results feed the four-part Version constructor (major,
                        ' minor, build, revision). A negative part makes that constructor throw,
                        ' so it falls back to 0.0.0 as a missing value does.
                        VersioneTrovata = New Version(ModuloInizio.RecuperaMajorVersionDaStringa(StringaVersione), ModuloInizio.RecuperaMinorVersionDaStringa(StringaVersione), _
                                                      ModuloInizio.RecuperaBuildVersionDaStringa(StringaVersione), ModuloInizio.RecuperaBetaVersionDaStringa(StringaVersione))
                    Catch Eccezione As Exception
                        VersioneTrovata = New Version(0, 0, 0)
                        ProdottoTrovato = False
                    End Try

                End If

            Case Prodotto.LanleRixConnector

                Chiave = ChiaveGarbeVo.OpenSubKey("Connettori\LanleRixCon")
                If Chiave Is Nothing Then
                    ProdottoTrovato = False
                    GuidTrovato = New Guid(ModuloInizio.GUID_NULLO.ToString)
                    VersioneTrovata = New Version(0, 0, 0)
                Else
                    Try
                        GuidTrovato = New Guid(Chiave.GetValue("ProductCode").ToString)
                    Catch Eccezione As Exception
                        GuidTrovato = New Guid(ModuloInizio.GUID_NULLO.ToString)
                        ProdottoTrovato = False
                    End Try

                    Try
                        StringaVersione = Chiave.GetValue("ProductVersion").ToString
                        VersioneTrovata = New Version(ModuloInizio.RecuperaMajorVersionDaStringa(StringaVersione), ModuloInizio.RecuperaMinorVersionDaStringa(StringaVersione), _
                                                      ModuloInizio.RecuperaBuildVersionDaStringa(StringaVersione), ModuloInizio.RecuperaBetaVersionDaStringa(StringaVersione))
                    Catch Eccezione As Exception
                        VersioneTrovata = New Version(0, 0, 0)
                        ProdottoTrovato = False
                    End Try

                End If

            Case Prodotto.LanleRixWebConnector

                Chiave = ChiaveGarbeVo.OpenSubKey("Connettori\LanleRixWeb")
                If Chiave Is Nothing Then
                    ProdottoTrovato = False
                    GuidTrovato = New Guid(ModuloInizio.GUID_NULLO.ToString)
                    VersioneTrovata = New Version(0, 0, 0)
                Else
                    Try
                        GuidTrovato = New Guid(Chiave.GetValue("ProductCode").ToString)
                    Catch Eccezione As Exception
                        GuidTrovato = New Guid(ModuloInizio.GUID_NULLO.ToString)
                        ProdottoTrovato = False
                    End Try

                    Try
                        StringaVersione = Chiave.GetValue("ProductVersion").ToString
                        VersioneTrovata = New Version(ModuloInizio.RecuperaMajorVersionDaStringa(StringaVersione), ModuloInizio.RecuperaMinorVersionDaStringa(StringaVersione), _
                                                      ModuloInizio.RecuperaBuildVersionDaStringa(StringaVersione), ModuloInizio.RecuperaBetaVersionDaStringa(StringaVersione))
                    Catch Eccezione As Exception
                        VersioneTrovata = New Version(0, 0, 0)
                        ProdottoTrovato = False
                    End Try

                End If

            Case Prodotto.LanleRixPortalConnector

                Chiave = ChiaveGarbeVo.OpenSubKey("Connettori\LanleRixPortal")
                If Chiave Is Nothing Then
                    ProdottoTrovato = False
                    GuidTrovato = New Guid(ModuloInizio.GUID_NULLO.ToString)
                    VersioneTrovata = New Version(0, 0, 0)
                Else
                    Try
                        GuidTrovato = New Guid(Chiave.GetValue("ProductCode").ToString)
                    Catch Eccezione As Exception
                        GuidTrovato = New Guid(ModuloInizio.GUID_NULLO.ToString)
                        ProdottoTrovato = False
                    End Try

                    Try
                        StringaVersione = Chiave.GetValue("ProductVersion").ToString
                        VersioneTrovata = New Version(ModuloInizio.RecuperaMajorVersionDaStringa(StringaVersione), ModuloInizio.RecuperaMinorVersionDaStringa(StringaVersione), _
                                                      ModuloInizio.RecuperaBuildVersionDaStringa(StringaVersione), ModuloInizio.RecuperaBetaVersionDaStringa(StringaVersione))
                    Catch Eccezione As Exception
                        VersioneTrovata = New Version(0, 0, 0)
                        ProdottoTrovato = False
                    End Try

                End If

            Case Prodotto.BrariDexConnector

                Chiave = ChiaveGarbeVo.OpenSubKey("Connettori\BrariDex")
                If Chiave Is Nothing Then
                    ProdottoTrovato = False
                    GuidTrovato = New Guid(ModuloInizio.GUID_NULLO.ToString)
                    VersioneTrovata = New Version(0, 0, 0)
                Else
                    Try
                        GuidTrovato = New Guid(Chiave.GetValue("ProductCode").ToString)
                    Catch Eccezione As Exception
                        GuidTrovato = New Guid(ModuloInizio.GUID_NULLO.ToString)
                        ProdottoTrovato = False
                    End Try

                    Try
                        StringaVersione = Chiave.GetValue("ProductVersion").ToString
                        VersioneTrovata = New Version(ModuloInizio.RecuperaMajorVersionDaStringa(StringaVersione), ModuloInizio.RecuperaMinorVersionDaStringa(StringaVersione), _
                                                      ModuloInizio.RecuperaBuildVersionDaStringa(StringaVersione), ModuloInizio.RecuperaBetaVersionDaStringa(StringaVersione))
                    Catch Eccezione As Exception
                        VersioneTrovata = New Version(0, 0, 0)
                        ProdottoTrovato = False
                    End Try

                End If

        End Select

        ' Chiave is still Nothing when the product subkey did not exist.
        If Not Chiave Is Nothing Then Chiave.Close()
        ChiaveGarbeVo.Close()

        ' Every version handed back, including the 0.0.0 fallbacks, goes through
        ' VersioneRicalcolata, so callers always get the recalculated form.
        VersioneTrovata = ModuloInizio.VersioneRicalcolata(VersioneTrovata)

        Return ProdottoTrovato

    End Function

    ''' <summary>
    ''' Rewrites the RemoteControl subkey from the in-memory array of remote controls. Each slot's
    ''' values carry a three-digit index suffix. Nothing is written when the current-user Software
    ''' subkey does not exist.
    ''' </summary>
    Public Sub ScriviChiaveCurrentUserSoftwareGarbeVoControlloRemoto()

        ' Used only to turn each icon's bytes into the string stored as IconaStringa.
        Dim mc As New LanleRix.ModuliComuni.ModuliComuni(ModuloInizio.ChiaviRegistro_public.ConnectionTimeOut)
        Dim E, ChiaveRemoteControl As Microsoft.Win32.RegistryKey
        Dim i As Integer


        E = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo", True)
        If Not E Is Nothing Then
            Try
                ' Errors here are ignored. When the delete does not happen, CreateSubKey below
                ' opens the existing key and the values are overwritten slot by slot.
                E.DeleteSubKey("RemoteControl")
            Catch ex As Exception
            End Try

            ChiaveRemoteControl = E.CreateSubKey("RemoteControl")

            ' Always writes exactly 15 slots (0 to 14), so ArrayControlliRemoti_public must hold
            ' at least 15 elements.
            For i = 0 To 14
                ' VB And evaluates both sides. Trim(Nothing) returns "", so a Nothing title counts
                ' as blank and the slot is cleared.
                If ModuloInizio.ArrayControlliRemoti_public(i).OggettoEliminato = False And (Trim(ModuloInizio.ArrayControlliRemoti_public(i).TitoloControllo) <> "") Then
                    ' Suffix example: i = 7 gives "0007", and Right keeps "007"; i = 12 gives
                    ' "00012", and it keeps "012".
                    ChiaveRemoteControl.SetValue("Titolo" & Right("000" & CStr(i), 3), ModuloInizio.ArrayControlliRemoti_public(i).TitoloControllo, Microsoft.Win32.RegistryValueKind.String)
                    ChiaveRemoteControl.SetValue("Path" & Right("000" & CStr(i), 3), ModuloInizio.ArrayControlliRemoti_public(i).PercorsoEseguibile, Microsoft.Win32.RegistryValueKind.String)
                    ChiaveRemoteControl.SetValue("StringaParametri" & Right("000" & CStr(i), 3), ModuloInizio.ArrayControlliRemoti_public(i).StringaParametri, Microsoft.Win32.RegistryValueKind.String)
                    ChiaveRemoteControl.SetValue("StringaParametriSendKeys" & Right("000" & CStr(i), 3), ModuloInizio.ArrayControlliRemoti_public(i).StringaParametriSendKeys, Microsoft.Win32.RegistryValueKind.String)
                    Try
                        ' When the icon conversion fails (including a Nothing stream), the error
                        ' is shown. The four values already written stay, so the slot is saved
                        ' without an icon value.
                        ChiaveRemoteControl.SetValue("IconaStringa" & Right("000" & CStr(i), 3), mc.BinaryToString(ModuloInizio.ArrayControlliRemoti_public(i).ImmagineMemoryStream.ToArray), Microsoft.Win32.RegistryValueKind.String)
                    Catch Eccez As Exception
                        MsgBox(Eccez.Message)
                    End Try
                Else
                    ' The in-memory title is blanked too, so the array matches the empty slot. No
                    ' IconaStringa value is written for cleared slots.
                    ModuloInizio.ArrayControlliRemoti_public(i).TitoloControllo = ""
                    ChiaveRemoteControl.SetValue("Titolo" & Right("000" & CStr(i), 3), "", Microsoft.Win32.RegistryValueKind.String)
                    ChiaveRemoteControl.SetValue("Path" & Right("000" & CStr(i), 3), "", Microsoft.Win32.RegistryValueKind.String)
                    ChiaveRemoteControl.SetValue("StringaParametri" & Right("000" & CStr(i), 3), "", Microsoft.Win32.RegistryValueKind.String)
                    ChiaveRemoteControl.SetValue("StringaParametriSendKeys" & Right("000" & CStr(i), 3), "", Microsoft.Win32.RegistryValueKind.String)
                End If
            Next i
            ChiaveRemoteControl.Close()
            E.Close()
        End If

    End Sub

    ''' <summary>
    ''' Adds a friendly display name for the executable in the current user's MUI cache, but only
    ''' when no non-blank entry for that path exists yet. At most one cache location is written.
    ''' </summary>
    Public Sub ScriviChiaveCurrentUserSoftwareMicrosoftWindowsShellNoRoamMUICache(ByVal PercorsoInstallazione As String)
        'http://gallery.technet.microsoft.com/ScriptCenter/d5755ca4-1a61-4e2a-951b-31b3d945e09f/

        Dim ChiaveMuiCache51, ChiaveMuiCache70 As Microsoft.Win32.RegistryKey
        Dim EsisteChiaveMuiCache As Microsoft.Win32.RegistryKey = Nothing
        Dim NomeApplicazione, ValoreChiave As String

        NomeApplicazione = ""
        ValoreChiave = ""

        Try
            ' A read-only probe just to see whether the older cache key exists; it is reopened
            ' writable below.
            ChiaveMuiCache51 = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\ShellNoRoam\MUICache", False)
        Catch Eccezione As Exception
            'Non fa nulla
        End Try
        ' The older location is used whenever it exists; the newer location is tried only when the
        ' older one is absent.
        If Not ChiaveMuiCache51 Is Nothing Then
            '504207661: non distinguo più la versione del SO a cui fare riferimento, scrivo ovunque posso
            ChiaveMuiCache51.Close()
            Try
                ' If the writable open throws, EsisteChiaveMuiCache stays Nothing and the method
                ' writes nothing.
                ChiaveMuiCache51 = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\ShellNoRoam\MUICache", True)
                EsisteChiaveMuiCache = ChiaveMuiCache51
            Catch Eccezione As Exception
                'Non fa nulla
            End Try
        Else
            Try
                ' Same probe-then-reopen pattern for the newer cache location.
                ChiaveMuiCache70 = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Classes\Local Settings\Software\Microsoft\Windows\Shell\MuiCache", False)
            Catch Eccezione As Exception
                'Non fa nulla
            End Try
            If Not ChiaveMuiCache70 Is Nothing Then
                ChiaveMuiCache70.Close()
                Try
                    ChiaveMuiCache70 = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Classes\Local Settings\Software\Microsoft\Windows\Shell\MuiCache", True)
                    EsisteChiaveMuiCache = ChiaveMuiCache70
                Catch Eccezione As Exception
                    'Non fa nulla
                End Try
            End If
        End If

        ' EsisteChiaveMuiCache holds whichever writable key was opened, and it is the only handle
        ' closed at the end.
        If Not EsisteChiaveMuiCache Is Nothing Then
            If Trim(PercorsoInstallazione) <> "" Then
                ' This joins the folder and the file name. Both "C:\App" and "C:\App\" give
                ' "C:\App\lanlerix.exe".
                If Right(PercorsoInstallazione, 1) = "\" Then
                    NomeApplicazione = PercorsoInstallazione & "lanlerix.exe"
                Else
                    NomeApplicazione = PercorsoInstallazione & "\lanlerix.exe"
                End If
                Try
                    ' A missing value name returns Nothing, which Trim turns into "", so the write
                    ' below happens.
                    ValoreChiave = EsisteChiaveMuiCache.GetValue(NomeApplicazione)
                Catch Eccezione As Exception
                    'Se non esiste la label
                End Try
                ' An existing non-blank display name is kept; only a missing or blank one is
                ' filled in.
                If Trim(ValoreChiave) = "" Then
                    EsisteChiaveMuiCache.SetValue(NomeApplicazione, "LanleRix Console")
                End If
            End If
            EsisteChiaveMuiCache.Close()
        End If

    End Sub

    ''' <summary>
    ''' Loads the saved connections into the asset tree in index order and may run the licence check
    ''' for each one. When nothing was found and the call did not come from drag and drop, it offers
    ''' to create and register a new database.
    ''' </summary>
    Public Sub LeggiChiaveCurrentUserGarbeVoConnessioniECaricaAlberoStruttura(ByRef FinestraAsset As LanleRix.Struttura.Asset, ByVal SwEsecuzioneASeguitoDragAndDrop As Boolean, ByVal SwLeggiScadenzaLicenze As Boolean)

        Dim E, EConnessioni As Microsoft.Win32.RegistryKey
        Dim NomeServer, NomeDataBase As String
        Dim GiornoAvvisoLicenza, MeseAvvisoLicenza, AnnoAvvisoLicenza As Integer
        Dim DataSuperamentoVisualizzazioneLicenza As Date
        Dim RitornoFinestra As DBM.RitornoFinestra
        Dim NomeDBConnesso, NomeServerConnesso As String
        Dim ii, DatabaseTrovati As Int32

        GiornoAvvisoLicenza = 0
        MeseAvvisoLicenza = 0
        AnnoAvvisoLicenza = 0
        ' DATA_DUMMY marks "no reminder date stored".
        DataSuperamentoVisualizzazioneLicenza = DATA_DUMMY

        RitornoFinestra = 0
        NomeDBConnesso = ""
        NomeServerConnesso = ""

        DatabaseTrovati = 0

        E = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo", True)
        If Not E Is Nothing Then
            EConnessioni = E.OpenSubKey("Connessioni", True)
            If Not EConnessioni Is Nothing Then

                ii = 0
                NomeServer = "+++" 'Qualcosa diverso da Stringa Vuota
                ' Entries are read as Server0/DataBase0, Server1/DataBase1 and so on, and reading
                ' stops at the first index whose Server value is missing or empty. Numbering must
                ' therefore stay contiguous from 0. ScriviChiaveCurrentUserGarbeVoConnessioni
                ' keeps this rule by deleting the key and renumbering from 0.
                While NomeServer <> ""
                    NomeServer = EConnessioni.GetValue("Server" & ii)
                    NomeDataBase = EConnessioni.GetValue("DataBase" & ii)
                    ' An entry with a server but a blank database is skipped and not counted, but
                    ' the loop still goes on to the next index.
                    If NomeServer <> "" And NomeDataBase <> "" Then
                        DatabaseTrovati = DatabaseTrovati + 1
                        ' A missing value comes back as Nothing and converts to 0, so the date
                        ' test below falls back to DATA_DUMMY.
                        GiornoAvvisoLicenza = EConnessioni.GetValue("GiornoAvvisoLicenza" & ii)
                        MeseAvvisoLicenza = EConnessioni.GetValue("MeseAvvisoLicenza" & ii)
                        AnnoAvvisoLicenza = EConnessioni.GetValue("AnnoAvvisoLicenza" & ii)
                        If GiornoAvvisoLicenza > 0 And MeseAvvisoLicenza > 0 And AnnoAvvisoLicenza > 0 Then
                            Try
                                ' An impossible date such as day 31 of month 2 throws here, and
                                ' the exception is swallowed.
                                DataSuperamentoVisualizzazioneLicenza = New Date(AnnoAvvisoLicenza, MeseAvvisoLicenza, GiornoAvvisoLicenza)
                            Catch Eccezione As Exception
                                'Errore data sballata
                            End Try
                        Else
                            DataSuperamentoVisualizzazioneLicenza = DATA_DUMMY
                        End If

                        ' Example: a stored date of yesterday runs the check, while a date next
                        ' week skips it and is passed unchanged to AAA_Connetti.
                        If SwLeggiScadenzaLicenze = True And (DataSuperamentoVisualizzazioneLicenza = DATA_DUMMY Or DataSuperamentoVisualizzazioneLicenza <= Today) Then
                            ' The check opens and closes Connessioni too (under Mono that spoils every other handle of it).
                            EConnessioni.Close()
                            ' The returned date replaces the stored one for this connection. It is
                            ' DATA_DUMMY when no dialog was shown or no days were chosen.
                            DataSuperamentoVisualizzazioneLicenza = ControllaScadenzaLicenzaEScriviAggiornamentoNonDisturbare(ii, NomeServer, NomeDataBase)
                            EConnessioni = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Connessioni", True)
                        End If

                        ' Only the first entry, index 0, passes True as the fifth argument to
                        ' AAA_Connetti.
                        If ii = 0 Then
                            FinestraAsset.AAA_Connetti(NomeServer, NomeDataBase, ChiaviRegistro_public.ConnectionTimeOut, DataSuperamentoVisualizzazioneLicenza, True, False)
                        Else
                            FinestraAsset.AAA_Connetti(NomeServer, NomeDataBase, ChiaviRegistro_public.ConnectionTimeOut, DataSuperamentoVisualizzazioneLicenza, False, False)
                        End If
                    End If

                    ' Runs on every pass, including the final one where the server name came back
                    ' empty.
                    ModuloInizio.FinestraMDIMain_global.StatusBarPanelOperatore.Text = "-> " & NomeServer & "\" & NomeDataBase
                    ' Lets the status text repaint between connections.
                    Application.DoEvents()

                    ii = ii + 1

                End While
                ModuloInizio.FinestraMDIMain_global.StatusBarPanelOperatore.Text = My.Resources.Caricamento_in_corso


                EConnessioni.Close()
            End If
            E.Close()
        End If

        If SwEsecuzioneASeguitoDragAndDrop = False Then
            ' The create-database offer appears only when no complete entry was read.
            If DatabaseTrovati = 0 Then
                If MsgBox(My.Resources.Non_sono_stati_trovati_database_a_cui_connettersi_Vuoi_creare_un_nuovo_database, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then

                    Dim F As New DBM.FormCreazione

                    ' The dialog reopens for any return value other than Cancel or OK.
                    While RitornoFinestra <> DBM.RitornoFinestra.Cancel And RitornoFinestra <> DBM.RitornoFinestra.OK
                        RitornoFinestra = F.ShowDialogConDati(NomeServerConnesso, NomeDBConnesso)
                    End While

                    ' Registration goes ahead only if both names are non-blank after the dialog.
                    If NomeServerConnesso.Trim <> "" And NomeDBConnesso.Trim <> "" Then
                        If MsgBox(My.Resources.Vuoi_registrare_il_database_creato_in_LanleRix_Console, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                            ' The last argument is True only here, for a database created in this
                            ' session.
                            FinestraAsset.AAA_Connetti(NomeServerConnesso, NomeDBConnesso, ChiaviRegistro_public.ConnectionTimeOut, DATA_DUMMY, True, True)
                            ' Rewrites the whole list from the tree, so the new connection is
                            ' saved as entry 0.
                            ScriviChiaveCurrentUserGarbeVoConnessioni(FinestraAsset.Albero)
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Shows the licence-expiry dialog when the expiry date returned for the database is fewer than
    ''' 30 days away. It stores the chosen "do not show until" date under index
    ''' ProgressivoChiaveRegistro and returns that date. It returns DATA_DUMMY when nothing was
    ''' chosen.
    ''' </summary>
    Public Function ControllaScadenzaLicenzaEScriviAggiornamentoNonDisturbare(ByVal ProgressivoChiaveRegistro As Int32, ByVal NomeServer As String, ByVal NomeDatabase As String) As Date

        Dim ChiaveHKCU, E, EConnessioni As Microsoft.Win32.RegistryKey
        Dim FL As New StoredProcedures.SP(ChiaviRegistro_public.ConnectionTimeOut)
        Dim SwFormScadenzaLicenzaAttivo As Boolean
        Dim DataScadenzaLicenza As SqlDateTime
        Dim DataSuperamentoVisualizzazioneLicenza As Date

        SwFormScadenzaLicenzaAttivo = False
        DataSuperamentoVisualizzazioneLicenza = DATA_DUMMY

        ChiaveHKCU = Microsoft.Win32.Registry.CurrentUser

        E = ChiaveHKCU.OpenSubKey("Software\GarbeVo", True)
        If Not E Is Nothing Then
            EConnessioni = E.OpenSubKey("Connessioni", True)
            If Not EConnessioni Is Nothing Then
                DataScadenzaLicenza = FL.LX002_DataScadenzaLicenza(NomeServer, NomeDatabase)
                ' A returned SqlDateTime.MaxValue skips the dialog entirely.
                If DataScadenzaLicenza <> SqlDateTime.MaxValue Then
                    ' Example: expiry in 10 days gives 10 < 30 and shows the dialog; in 45 days it
                    ' does not. An expiry already past gives a negative count and also shows it.
                    If DateDiff(DateInterval.Day, Today, CDate(DataScadenzaLicenza)) < 30 Then
                        SwFormScadenzaLicenzaAttivo = True
                    End If
                End If

                If SwFormScadenzaLicenzaAttivo = True Then

                    Dim frmScadenza As New FormAvvisoLicenzaInScadenza
                    Dim GiorniInterdizione As Int32

                    ' The dialog returns the number of days to hold off further reminders.
                    GiorniInterdizione = frmScadenza.ShowDialogConDati(NomeServer, NomeDatabase, CDate(DataScadenzaLicenza), ChiaviRegistro_public.FormatoDataLunga)

                    ' Zero or a negative value writes nothing and returns DATA_DUMMY, so the check
                    ' runs again on the next licence-checking load.
                    If GiorniInterdizione > 0 Then

                        ' Int32.MaxValue maps to DateTime.MaxValue, which is stored as day 31,
                        ' month 12, year 9999.
                        If GiorniInterdizione = Int32.MaxValue Then
                            DataSuperamentoVisualizzazioneLicenza = [DateTime].MaxValue
                        Else
                            ' Example: 7 days chosen today gives a date one week ahead.
                            DataSuperamentoVisualizzazioneLicenza = DateAdd(DateInterval.Day, GiorniInterdizione, Today)
                        End If

                        ' These values use the same index suffix the loader reads, so the caller
                        ' must pass the index of the entry being loaded.
                        EConnessioni.SetValue("GiornoAvvisoLicenza" & ProgressivoChiaveRegistro, DataSuperamentoVisualizzazioneLicenza.Day)
                        EConnessioni.SetValue("MeseAvvisoLicenza" & ProgressivoChiaveRegistro, DataSuperamentoVisualizzazioneLicenza.Month)
                        EConnessioni.SetValue("AnnoAvvisoLicenza" & ProgressivoChiaveRegistro, DataSuperamentoVisualizzazioneLicenza.Year)

                    End If

                End If

                EConnessioni.Close()
            End If
            E.Close()
        End If

        ChiaveHKCU.Close()

        Return DataSuperamentoVisualizzazioneLicenza

    End Function

    ''' <summary>
    ''' Rebuilds the saved connection list from the top-level nodes of the tree. Numbering is
    ''' contiguous from 0 in tree order, which the loader depends on.
    ''' </summary>
    Public Sub ScriviChiaveCurrentUserGarbeVoConnessioni(ByRef Albero As System.Windows.Forms.TreeView)

        Dim E, EConnessioni As Microsoft.Win32.RegistryKey
        Dim NodoConnessione As TreeNode
        Dim i As Int32
        Dim KeyServerName, KeyDatabaseName, KeyGiorniAvviso, KeyMeseAvviso, KeyAnnoAvviso, NomeServer, NomeDatabase As String
        Dim GiornoValoreChiave, MeseValorechiave, AnnoValoreChiave As Integer
        Dim SwSenzaNodi As Boolean

        E = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo", True)
        If Not E Is Nothing Then
            Try
                ' The key is deleted and recreated so entries beyond the new count do not survive.
                ' A failed delete does not stop the rebuild.
                E.DeleteSubKey("Connessioni")
            Catch EccezioneCancellazioneChiaveConnessioni As Exception
                'Non è un problema
            End Try
            EConnessioni = E.CreateSubKey("Connessioni")

            SwSenzaNodi = False
            NodoConnessione = Nothing
            Try
                ' An empty tree makes Nodes(0) throw, leaving the recreated key with no entries.
                NodoConnessione = Albero.Nodes(0)
            Catch EccNessunNodo As Exception
                SwSenzaNodi = True
            End Try
            If SwSenzaNodi = False Then
                i = 0
                ' Walks only top-level siblings through NextNode; child nodes are never saved.
                While Not NodoConnessione Is Nothing
                    KeyServerName = "Server" & CStr(i)
                    KeyDatabaseName = "DataBase" & CStr(i)
                    KeyGiorniAvviso = "GiornoAvvisoLicenza" & CStr(i)
                    KeyMeseAvviso = "MeseAvvisoLicenza" & CStr(i)
                    KeyAnnoAvviso = "AnnoAvvisoLicenza" & CStr(i)

                    ' Tag is accessed late-bound, so each top-level node's Tag must expose
                    ' NomeServer, NomeDataBase and NonVisualizzareScadenzaLicenzaFinoAData.
                    NomeServer = NodoConnessione.Tag.NomeServer
                    NomeDatabase = NodoConnessione.Tag.NomeDataBase
                    ' The reminder date is split into three integers, which the loader reads back
                    ' as GiornoAvvisoLicenzaN, MeseAvvisoLicenzaN and AnnoAvvisoLicenzaN.
                    GiornoValoreChiave = NodoConnessione.Tag.NonVisualizzareScadenzaLicenzaFinoAData.Day
                    MeseValorechiave = NodoConnessione.Tag.NonVisualizzareScadenzaLicenzaFinoAData.Month
                    AnnoValoreChiave = NodoConnessione.Tag.NonVisualizzareScadenzaLicenzaFinoAData.Year
                    EConnessioni.SetValue(KeyServerName, NomeServer)
                    EConnessioni.SetValue(KeyDatabaseName, NomeDatabase)
                    EConnessioni.SetValue(KeyGiorniAvviso, GiornoValoreChiave)
                    EConnessioni.SetValue(KeyMeseAvviso, MeseValorechiave)
                    EConnessioni.SetValue(KeyAnnoAvviso, AnnoValoreChiave)

                    NodoConnessione = NodoConnessione.NextNode
                    i = i + 1
                End While
            End If
            EConnessioni.Close()

            E.Close()
        End If

    End Sub

    ''' <summary>
    ''' Replaces the saved connection list with the entries of an XML file and reloads the tree. A
    ''' missing file does nothing, not even the reload.
    ''' </summary>
    Public Sub ImportaConfigurazioneChiaveCurrentUserSoftwareGarbevoDaFileXML(ByVal PercorsoENomeFile As String)

        Dim XmlReader As XmlTextReader
        Dim Nodo As XmlNode
        Dim CurrentUser As Microsoft.Win32.RegistryKey = Nothing
        Dim ChiaveConnessioni As Microsoft.Win32.RegistryKey
        Dim VersioneMinimaFile As Version
        Dim SwVersioneDatabaseCorretto As Boolean = True
        Dim i As Int32
        Dim KeyServerName, KeyDatabaseName, NomeDatabase, NomeServer As String

        If System.IO.File.Exists(PercorsoENomeFile) = True Then
            ' CreateSubKey opens the key if it exists or creates it.
            CurrentUser = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\GarbeVo")
            XmlReader = New XmlTextReader(PercorsoENomeFile)
            ' With no resolver, external DTDs or entities referenced by the file are not fetched.
            XmlReader.XmlResolver = Nothing
            While Not XmlReader.EOF
                Try
                    XmlReader.Read()
                Catch Eccezione As Exception
                    MsgBox(My.Resources.Errore_durante_l_apertura_del_file_Il_sistema_ha_risposto_con_il_messaggio & " " & Eccezione.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Exit While
                End Try

                ' Element names are compared case-insensitively through UCase.
                If UCase(XmlReader.Name) = "OGGETTO" Then

                    Dim Doc As New XmlDocument
                    ' ReadNode consumes the whole element with its children, so the outer loop
                    ' continues after it.
                    Nodo = Doc.ReadNode(XmlReader)
                    Try
                        ' A missing attribute gives Nothing, and reading .Value then throws;
                        ' malformed version text throws too.
                        VersioneMinimaFile = New Version(Nodo.Attributes("VersioneMinima").Value.ToString)
                    Catch Eccezione As Exception
                        ' The flag is never reset, so any later OGGETTO elements in the same file
                        ' are ignored as well.
                        SwVersioneDatabaseCorretto = False
                        MsgBox(My.Resources.Il_valore_Versione_DataBase_non_è_stato_trovato_Il_file_non_può_essere_letto_da_questa_versione_di_LanleRix_Console, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Try
                    If SwVersioneDatabaseCorretto = True Then
                        ' Example: a file needing 3.0 is refused by a 2.5 build, while a file
                        ' needing 2.1 is accepted by it.
                        If VersioneMinimaFile <= VersioneLanlerixConsole_public Then

                            For Each FiglioOggetto As Xml.XmlNode In Nodo.ChildNodes
                                If UCase(FiglioOggetto.Name) = "CONNESSIONI" Then

                                    Try
                                        ' Deleting first means the imported list fully replaces
                                        ' the old one.
                                        CurrentUser.DeleteSubKey("Connessioni")
                                    Catch EccCancellazione As Exception
                                        'Nessuna azione, non era presente
                                    End Try
                                    ChiaveConnessioni = CurrentUser.CreateSubKey("Connessioni")

                                    FinestraMDIMain_global.Asset1.Albero.Nodes.Clear()
                                    ' This reload runs against the freshly emptied key, before the
                                    ' imported values are written, so the tree is empty at this
                                    ' point. Passing True suppresses the "create a database"
                                    ' prompt, and passing False skips licence checks.
                                    ' The reload opens and closes GarbeVo and Connessioni too (under Mono that spoils every other handle of it).
                                    ChiaveConnessioni.Close()
                                    CurrentUser.Close()
                                    LeggiChiaveCurrentUserGarbeVoConnessioniECaricaAlberoStruttura(FinestraMDIMain_global.Asset1, True, False)
                                    ' Both handles are reopened because they were closed before
                                    ' the reload.
                                    CurrentUser = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\GarbeVo")
                                    ChiaveConnessioni = CurrentUser.OpenSubKey("Connessioni", True)
                                    ' i counts only accepted entries, so numbering stays
                                    ' contiguous even when elements are skipped.
                                    i = 0
                                    For Each FiglioConnessioni As Xml.XmlNode In FiglioOggetto.ChildNodes
                                        ' AndAlso stops the check before a missing attribute's
                                        ' Value is read, so incomplete elements are skipped
                                        ' without leaving a gap.
                                        If UCase(FiglioConnessioni.Name) = "CONNESSIONE" AndAlso FiglioConnessioni.Attributes("NomeServer") IsNot Nothing AndAlso FiglioConnessioni.Attributes("NomeDataBase") IsNot Nothing Then
                                            KeyServerName = "Server" & CStr(i)
                                            KeyDatabaseName = "DataBase" & CStr(i)
                                            NomeServer = FiglioConnessioni.Attributes("NomeServer").Value
                                            NomeDatabase = FiglioConnessioni.Attributes("NomeDataBase").Value
                                            ' Only server and database are written. The licence
                                            ' values read back as 0, so the next licence-checking
                                            ' load runs the check for every imported entry.
                                            ChiaveConnessioni.SetValue(KeyServerName, NomeServer)
                                            ChiaveConnessioni.SetValue(KeyDatabaseName, NomeDatabase)
                                            i = i + 1
                                        End If
                                    Next
                                End If
                            Next
                            ' Shown for each OGGETTO element that passes the version test, whether
                            ' or not it had a CONNESSIONI child.
                            MsgBox(My.Resources.La_configurazione_di_LanleRix_Console_è_stata_sovrascritta, MsgBoxStyle.Information, My.Resources.Attenzione)
                        Else
                            MsgBox(My.Resources.Il_file_non_è_leggibile_da_questa_versione_di_LanleRix_Console_Per_leggere_questo_file_occorre_una_versione_di_LanleRix_Console_più_recente, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If
                    End If
                End If
            End While
            ' Also reached after a read error ends the loop early.
            XmlReader.Close()
            CurrentUser.Close()
            ' ChiaveConnessioni is still Nothing when no CONNESSIONI element was processed.
            If Not ChiaveConnessioni Is Nothing Then ChiaveConnessioni.Close()
            FinestraMDIMain_global.Asset1.Albero.Nodes.Clear()
            ' The final reload runs with licence checks on and loads whatever the key now holds.
            ' That is the imported list, or the previous one when the file was refused or
            ' unreadable.
            LeggiChiaveCurrentUserGarbeVoConnessioniECaricaAlberoStruttura(FinestraMDIMain_global.Asset1, True, True)
        End If

    End Sub

End Module
