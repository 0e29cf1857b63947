' Installs one downloaded connector package with msiexec and checks that the registered version
' matches the published one. For the two web-hosted connectors it then configures IIS and the
' registry. InstallaPacchetto drives the flow. For the two service connectors it writes a registry
' key, runs the installer and sets service recovery options. For the web and portal connectors it
' first reads the previous settings from the registry and lets the user confirm them in
' FormSceltaSitoDiInstallazione. After installing, it assigns the pool and authentication through
' ConfiguraPoolDiApplicazioniPerConnettoreWeb, grants rights on the home directory's users folder,
' writes web.config and saves the settings back for the next upgrade. Each step runs only after
' the one before it has succeeded, and the failures detected here are reported with message boxes.
Imports Microsoft.Win32
Imports Microsoft.Web.Administration

Partial Public Class FormGestioneConnettoriLegacy
    Inherits System.Windows.Forms.Form

    'Dichiarazioni relative al package di installazione

    'Installazione del prodotto specificato (TipoProdotto) presente nel file specificato (NomePacchettoScaricatoDaWeb)
    Public Function InstallaPacchetto(ByVal TipoProdotto As Prodotto, ByVal NomePacchettoScaricatoDaWeb As String) As Boolean
        ' Esito starts as True and no branch changes it, so the function returns True on every
        ' path that reaches the end; callers learn of failures only through the message boxes
        ' shown below.
        Dim Esito As Boolean = True
        Dim PercorsoCompletoPacchetto As String = ""
        Dim ParametriMSD As String = ""
        ' One dialog instance serves both web-style branches; a True result from ShowDialogConDati
        ' is taken as confirmation and False as cancel.
        Dim M As New FormSceltaSitoDiInstallazione
        Dim GuidPerInstallazione As Guid
        ' Starts at 0.0.0 until the post-install registry read supplies the installed version that
        ' is compared with the published one.
        Dim NumeroVersione As New Version(0, 0, 0)
        Dim SwAbilitaCambioPassword As Boolean = False
        Dim DominioPredefinito As String = ""
        Dim HomeDirectory As String = ""
        ' IIS site number; it feeds the TARGETSITE installer property and is saved back to the
        ' registry after a successful configuration.
        Dim NumeroSito As Long = 0
        Dim NomeSito As String = ""
        Dim NomeVirtualDirectory As String = ""
        Dim SwAnonymousAuthentication As Boolean = False

        '--------------------------------------------------
        Dim SwRegistraEstensioneSPXCPX As Boolean
        ' Together with the flag declared above, these extension flags are written to web.config
        ' only in the web connector branch; the portal branch passes them to the dialog but does
        ' not use them afterwards.
        Dim SwRegistraEstensioneXML As Boolean
        Dim SwRegistraEstensioneLXO As Boolean
        Dim SwRegistraEstensioneLXS As Boolean
        Dim SwRegistraEstensioneLXP As Boolean

        ' The _Temp variables hold the portal connector's settings, keeping them apart from the
        ' web connector's set above.
        Dim HomeDirectory_Temp As String = ""
        Dim NumeroSito_Temp As Long = 0
        Dim NomeSito_Temp As String = ""
        Dim NomeVirtualDirectory_Temp As String = ""
        Dim SwAnonymousAuthentication_Temp As Boolean = False
        ' Only the portal branch uses CustomPath: it is read from the registry, shown in the
        ' dialog and written back; the web branch passes an empty string in its place.
        Dim CustomPath As String = ""

        '-------------Comincia processo di installazione-------------
        LabelProgressoParziale.Text = My.Resources.Installazione_del_pacchetto + ":"
        PictureBoxInstallazione.Visible = True
        ' DoEvents lets the form repaint the label and progress picture before the installation
        ' work below runs on this same thread.
        Application.DoEvents()
        ' A Prodotto value with no matching Case just shows and hides the progress picture, and
        ' the function returns True.
        Select Case TipoProdotto
            Case Prodotto.LanleRixConnector
                ' The registry key is written before the installer runs, whatever the install
                ' outcome turns out to be.
                ChiaviRegistro_public.InstallazioneConnettoriScriviChiaveLanleRixCon(ChiaviRegistro_public.DefaultCulture)
                PercorsoCompletoPacchetto = PercorsoDirectoryDownloadLocale_internal + "\" + NomePacchettoScaricatoDaWeb
                ' Quoting keeps a path with spaces as one msiexec argument, e.g. C:\Down
                ' Load\pkg.msi becomes "C:\Down Load\pkg.msi".
                PercorsoCompletoPacchetto = """" + PercorsoCompletoPacchetto + """"
                ' /quiet and /norestart keep the installer silent and prevent a reboot, and /L*vx
                ' writes a verbose log with extra debug output. Neither folder field may end with
                ' a backslash: "C:\Pkg" gives TARGETDIR="C:\Pkg\LanleRixCon".
                ParametriMSD = "/i " + PercorsoCompletoPacchetto + " /quiet /norestart TARGETDIR=""" + PercorsoInstallazionePacchetti_internal + "\LanleRixCon" + """ /L*vx """ + PercorsoLogDiInstallazione_internal + "\LanleRixCon_install.log" + """"
                LabelAzioneCorrente.Text = My.Resources.Installazione_di + " " + My.Resources.LanleRix_Connector
                ' The installer's Boolean result only decides whether the post-install checks run.
                If Not LanciaMSIEXEC(ParametriMSD) Then
                    MsgBox(My.Resources.L_installazione_di_LanleRix_Connector_è_fallita, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Else
                    'Verifica che i prodotti risultino installati
                    If LeggiChiaveLocalMachineSoftwareGarbeVoProdottiInstallati(Prodotto.LanleRixConnector, GuidPerInstallazione, NumeroVersione) Then
                        ' VersioneRidotta reduces the installed version before the comparison, so
                        ' the match is made on that reduced form only.
                        If VersioneRidotta(NumeroVersione) = VersioneLanleRixConnectorInRete_internal Then
                            ' The arguments use the Windows sc failure syntax for service
                            ' logixcon: reset= 0 sets the failure-count reset period to 0 seconds,
                            ' and restart/60000 restarts the service 60000 ms (one minute) after a
                            ' failure.
                            ParametriMSD = "failure logixcon reset= 0 actions= restart/60000"
                            ' A failure here only warns with an exclamation, because the service
                            ' itself is already installed.
                            If Not LanciaServiceControl(ParametriMSD) Then
                                MsgBox(My.Resources.L_installazione_del_servizio + " " + My.Resources.LanleRix_Connector + " " + My.Resources.è_riuscita_ma_la_configurazione_delle_opzioni_di_recovery_è_fallita, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                            End If

                        Else
                            MsgBox(My.Resources.Errori_durante_il_controllo_successivo_all_installazione_di_LanleRix_Connector + " " + My.Resources.La_versione_del_connettore_installato_non_corrisponde_alla_versione_pubblicata, MsgBoxStyle.Critical, My.Resources.Attenzione)

                        End If

                    Else
                        MsgBox(My.Resources.Errori_durante_il_controllo_successivo_all_installazione_di_LanleRix_Connector + " " + My.Resources.Il_connettore_non_risulta_installato, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                End If

            ' Same sequence as the case above, with its own registry key, target folder, log file
            ' and service name.
            Case Prodotto.BrariDexConnector
                ChiaviRegistro_public.InstallazioneConnettoriScriviChiaveBrariDex(ChiaviRegistro_public.DefaultCulture)
                PercorsoCompletoPacchetto = PercorsoDirectoryDownloadLocale_internal + "\" + NomePacchettoScaricatoDaWeb
                PercorsoCompletoPacchetto = """" + PercorsoCompletoPacchetto + """"
                ParametriMSD = "/i " + PercorsoCompletoPacchetto + " /quiet /norestart TARGETDIR=""" + PercorsoInstallazionePacchetti_internal + "\BrariDex" + """ /L*vx """ + PercorsoLogDiInstallazione_internal + "\BrariDex_install.log" + """"
                ' The label and the messages in this branch use the SCCM resource strings.
                LabelAzioneCorrente.Text = My.Resources.Installazione_di + " " + My.Resources.LanleRix_Connector_per_Microsoft_SCCM
                If Not LanciaMSIEXEC(ParametriMSD) Then
                    MsgBox(My.Resources.L_installazione_di_LanleRix_Connector_per_Microsoft_SCCM_è_fallita, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Else
                    'Verifica che i prodotti risultino installati
                    If LeggiChiaveLocalMachineSoftwareGarbeVoProdottiInstallati(Prodotto.BrariDexConnector, GuidPerInstallazione, NumeroVersione) Then
                        ' The RALBETO product is checked against the SCCM published version, and its
                        ' service name is braridex.
                        If VersioneRidotta(NumeroVersione) = VersioneLogiXSCCMConnectorInRete_internal Then
                            ParametriMSD = "failure braridex reset= 0 actions= restart/60000"
                            If Not LanciaServiceControl(ParametriMSD) Then
                                MsgBox(My.Resources.L_installazione_del_servizio + " " + My.Resources.LanleRix_Connector_per_Microsoft_SCCM + " " + My.Resources.è_riuscita_ma_la_configurazione_delle_opzioni_di_recovery_è_fallita, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                            End If
                        Else
                            MsgBox(My.Resources.Errori_durante_il_controllo_successivo_all_installazione_di_LanleRix_Connector_per_Microsoft_SCCM + " " + My.Resources.La_versione_del_connettore_installato_non_corrisponde_alla_versione_pubblicata, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If
                    Else
                        MsgBox(My.Resources.Errori_durante_il_controllo_successivo_all_installazione_di_LanleRix_Connector_per_Microsoft_SCCM + " " + My.Resources.Il_connettore_non_risulta_installato, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                End If

            ' The previous settings are read from the registry first, so an upgrade starts from
            ' the site, pool and options chosen last time.
            Case Prodotto.LanleRixWebConnector
                'Apre la finestra di dialogo con le info di installazione presenti sul registro
                'In questa finestra si sceglierà se utilizzare le opzioni di installazione precedenti o quelle di default
                If LeggiInfoInstallazionePrecedenteWebConnector(NumeroSito, NomeVirtualDirectory, SwAnonymousAuthentication, SwAbilitaCambioPassword, _
                                                        DominioPredefinito, SwRegistraEstensioneSPXCPX, SwRegistraEstensioneXML, _
                                                        SwRegistraEstensioneLXO, SwRegistraEstensioneLXS, SwRegistraEstensioneLXP) Then
                    ' Whatever NumeroSito, NomeSito and the option variables hold after the dialog
                    ' closes is what the rest of this branch installs and configures with.
                    If M.ShowDialogConDati(Prodotto.LanleRixWebConnector, VersioneFrameworkLanleRixWebConnector_internal, NumeroSito, NomeSito, NomeVirtualDirectory, SwAnonymousAuthentication, _
                                           SwAbilitaCambioPassword, DominioPredefinito, SwRegistraEstensioneSPXCPX, SwRegistraEstensioneXML, _
                                           SwRegistraEstensioneLXO, SwRegistraEstensioneLXS, SwRegistraEstensioneLXP, "") Then
                        'In questo caso la finestra di dialogo è stata chiusa premendo OK, quindi prosegue con l'installazione
                        PercorsoCompletoPacchetto = PercorsoDirectoryDownloadLocale_internal + "\" + NomePacchettoScaricatoDaWeb
                        PercorsoCompletoPacchetto = """" + PercorsoCompletoPacchetto + """"
                        ' The + operator binds tighter than &, so each side is joined first and &
                        ' appends the Long site number as text. For example, NumeroSito 1 gives
                        ' TARGETSITE="/LM/W3SVC/1", the IIS metabase path of that site.
                        ParametriMSD = "/i " + PercorsoCompletoPacchetto + " /quiet /norestart TARGETSITE=""" + "/LM/W3SVC/" & NumeroSito & """ /L*vx """ + PercorsoLogDiInstallazione_internal + "\LanleRixWeb_install.log" + """"
                        LabelAzioneCorrente.Text = My.Resources.Installazione_di + " " + My.Resources.LanleRix_Web_Connector
                        If Not LanciaMSIEXEC(ParametriMSD) Then
                            MsgBox(My.Resources.L_installazione_di_LanleRix_Web_Connector_è_fallita, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Else
                            'Verifica che i prodotti risultino installati
                            If LeggiChiaveLocalMachineSoftwareGarbeVoProdottiInstallati(Prodotto.LanleRixWebConnector, GuidPerInstallazione, NumeroVersione) Then
                                If VersioneRidotta(NumeroVersione) = VersioneLanleRixWebConnectorInRete_internal Then
                                    ' The flag is set as soon as the version matches and before
                                    ' any IIS configuration, so it stays True even if the later
                                    ' steps fail.
                                    SwWebConnectorInstallazioneEseguita_internal = True
                                    ' Configura applicazione e pool di applicazione
                                    If ConfiguraPoolDiApplicazioniPerConnettoreWeb(NomeSito, NomeVirtualDirectory, "logixweb", SwAnonymousAuthentication) Then
                                        ' The home directory read gates everything that follows:
                                        ' without it, the rights, web.config and registry steps
                                        ' are all skipped.
                                        If LeggiHomeDirectoryPerWebConnector(HomeDirectory) Then
                                            ' lettura della home directory effettuata correttamente: 
                                            ' ora si possono assegnare i diritti standard sulla cartella Users
                                            If ImpostaDirittiScritturaCartellaUsers(HomeDirectory + "users") Then
                                                ' web.config is built from the same options the user
                                                ' confirmed in the dialog, including the five
                                                ' extension flags.
                                                If CreaFileWebConfigPerWebConnector(HomeDirectory,
                                                                                    VersioneFrameworkLanleRixWebConnector_internal,
                                                                                    SwAnonymousAuthentication,
                                                                                    SwAbilitaCambioPassword,
                                                                                    DominioPredefinito,
                                                                                    SwRegistraEstensioneSPXCPX,
                                                                                    SwRegistraEstensioneXML,
                                                                                    SwRegistraEstensioneLXO,
                                                                                    SwRegistraEstensioneLXS,
                                                                                    SwRegistraEstensioneLXP) Then
                                                    ' Scrive le informazioni di installazione o aggiornamento nel registro, per poterle recuperare in caso futuro aggiornamento
                                                    If Not ScriviInfoInstallazionePrecedentePerWebConnector(NumeroSito, NomeVirtualDirectory,
                                                                                                            SwAnonymousAuthentication,
                                                                                                            SwAbilitaCambioPassword,
                                                                                                            DominioPredefinito,
                                                                                                            SwRegistraEstensioneSPXCPX,
                                                                                                            SwRegistraEstensioneXML,
                                                                                                            SwRegistraEstensioneLXO,
                                                                                                            SwRegistraEstensioneLXS,
                                                                                                            SwRegistraEstensioneLXP) Then
                                                        MsgBox(My.Resources.Errori_durante_la_configurazione_di_LanleRix_Web_Connector + " " + My.Resources.Impossibile_aggiornare_le_informazioni_per_l_installazione_del_connettore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                                    End If
                                                Else
                                                    MsgBox(My.Resources.Errori_durante_la_configurazione_di_LanleRix_Web_Connector + " " + My.Resources.Impossibile_scrivere_il_file_WebConfig, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                                End If
                                            Else
                                                MsgBox(My.Resources.Errori_durante_la_configurazione_di_LanleRix_Web_Connector + " " + My.Resources.Impossibile_assegnare_i_diritti_predefiniti_per_la_cartella_Users, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                            End If
                                        Else

                                            ' lettura della home directory non riuscita: la configurazione continua comunque, ma devono
                                            ' essere impostate manualmente le autorizzazioni 
                                            MsgBox(My.Resources.Errori_durante_la_configurazione_di_LanleRix_Web_Connector + " " + My.Resources.Impossibile_leggere_la_directory_Home_del_connettore, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                                        End If
                                    Else
                                        MsgBox(My.Resources.Errori_durante_la_configurazione_di_LanleRix_Web_Connector + " " + My.Resources.La_configurazione_del_pool_di_applicazioni_è_fallita, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    End If
                                Else
                                    MsgBox(My.Resources.Errori_durante_il_controllo_successivo_all_installazione_di_LanleRix_Web_Connector + " " + My.Resources.La_versione_del_connettore_installato_non_corrisponde_alla_versione_pubblicata, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                End If
                            Else
                                MsgBox(My.Resources.Errori_durante_il_controllo_successivo_all_installazione_di_LanleRix_Web_Connector + " " + My.Resources.Il_connettore_non_risulta_installato, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            End If
                        End If
                    Else
                        'Ha premuto Annulla
                    End If
                Else
                    ' When the previous settings cannot be read, nothing is installed and the
                    ' dialog is never shown.
                    MsgBox(My.Resources.Impossibile_installare_LanleRix_Web_Connector + " " + My.Resources.Un_errore_impedisce_la_lettura_delle_informazioni_relative_all_installazione_precedente_del_connettore, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                End If


            ' Same sequence as the web connector, but with the _Temp variables, the LanleRixPortal
            ' registry key and the application path "logixportal".
            Case Prodotto.LanleRixPortalConnector
                'Apre la finestra di dialogo con le info di installazione presenti sul registro
                'In questa finestra si sceglierà se utilizzare le opzioni di installazione precedenti o quelle di default
                If LeggiInfoInstallazionePrecedentePortalConnector(NumeroSito_Temp, NomeVirtualDirectory_Temp, SwAnonymousAuthentication_Temp, _
                                                        SwAbilitaCambioPassword, DominioPredefinito, CustomPath) Then

                    ' CustomPath passes through the dialog and is later written back to the
                    ' registry; no other step here changes it.
                    If M.ShowDialogConDati(Prodotto.LanleRixPortalConnector, VersioneFrameworkLanleRixPortalConnector_internal, NumeroSito_Temp, NomeSito_Temp, NomeVirtualDirectory_Temp, _
                                               SwAnonymousAuthentication_Temp, SwAbilitaCambioPassword, DominioPredefinito, _
                                               SwRegistraEstensioneSPXCPX, SwRegistraEstensioneXML, SwRegistraEstensioneLXO, _
                                               SwRegistraEstensioneLXS, SwRegistraEstensioneLXP, _
                                               CustomPath) Then
                        'In questo caso la finestra di dialogo è stata chiusa premendo OK, quindi prosegue con l'installazione
                        PercorsoCompletoPacchetto = PercorsoDirectoryDownloadLocale_internal + "\" + NomePacchettoScaricatoDaWeb
                        PercorsoCompletoPacchetto = """" + PercorsoCompletoPacchetto + """"
                        ' For example, NumeroSito_Temp 3 gives TARGETSITE="/LM/W3SVC/3"; & joins
                        ' the Long as text, as in the web branch.
                        ParametriMSD = "/i " + PercorsoCompletoPacchetto + " /quiet /norestart TARGETSITE=""" + "/LM/W3SVC/" & NumeroSito_Temp & """ /L*vx """ + PercorsoLogDiInstallazione_internal + "\LanleRixPortal_install.log" + """"
                        LabelAzioneCorrente.Text = My.Resources.Installazione_di + " " + My.Resources.LanleRix_Portal_Connector
                        If Not LanciaMSIEXEC(ParametriMSD) Then
                            MsgBox(My.Resources.L_installazione_di_LanleRix_Portal_Connector_è_fallita, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Else
                            'Verifica che i prodotti risultino installati
                            If LeggiChiaveLocalMachineSoftwareGarbeVoProdottiInstallati(Prodotto.LanleRixPortalConnector, GuidPerInstallazione, NumeroVersione) Then
                                If VersioneRidotta(NumeroVersione) = VersioneLanleRixPortalConnectorInRete_internal Then
                                    ' As in the web branch, this flag is set before configuration
                                    ' and is not cleared if configuration fails.
                                    SwPortalConnectorInstallazioneEseguita_internal = True
                                    ' Configura applicazione e pool di applicazione
                                    If ConfiguraPoolDiApplicazioniPerConnettoreWeb(NomeSito_Temp, NomeVirtualDirectory_Temp, "logixportal", SwAnonymousAuthentication_Temp) Then
                                        If LeggiHomeDirectoryPerPortalConnector(HomeDirectory_Temp) Then
                                            ' lettura della home directory effettuata correttamente: 
                                            ' ora si possono assegnare i diritti standard sulla cartella Users
                                            If ImpostaDirittiScritturaCartellaUsers(HomeDirectory_Temp + "users") Then
                                                ' The portal web.config receives only the
                                                ' authentication, password-change and domain
                                                ' options, with no extension flags.
                                                If CreaFileWebConfigPerPortalConnector(HomeDirectory_Temp, VersioneFrameworkLanleRixPortalConnector_internal, SwAnonymousAuthentication_Temp, _
                                                                               SwAbilitaCambioPassword, DominioPredefinito) Then
                                                    ' Scrive le informazioni di installazione o aggiornamento nel registro, per poterle recuperare in caso futuro aggiornamento
                                                    If Not ScriviInfoInstallazionePrecedentePerPortalConnector(NumeroSito_Temp, NomeVirtualDirectory_Temp, SwAnonymousAuthentication_Temp, _
                                                                                      SwAbilitaCambioPassword, DominioPredefinito, CustomPath) Then
                                                        MsgBox(My.Resources.Errori_durante_la_configurazione_di_LanleRix_Portal_Connector + " " + My.Resources.Impossibile_aggiornare_le_informazioni_per_l_installazione_del_connettore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                                    End If
                                                Else
                                                    MsgBox(My.Resources.Errori_durante_la_configurazione_di_LanleRix_Portal_Connector + " " + My.Resources.Impossibile_scrivere_il_file_WebConfig, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                                End If
                                            Else
                                                MsgBox(My.Resources.Errori_durante_la_configurazione_di_LanleRix_Portal_Connector + " " + My.Resources.Impossibile_assegnare_i_diritti_predefiniti_per_la_cartella_Users, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                            End If
                                        Else

                                            ' lettura della home directory non riuscita: la configurazione continua comunque, ma devono
                                            ' essere impostate manualmente le autorizzazioni 
                                            MsgBox(My.Resources.Errori_durante_la_configurazione_di_LanleRix_Portal_Connector + " " + My.Resources.Impossibile_leggere_la_directory_Home_del_connettore, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                                        End If
                                    Else
                                        MsgBox(My.Resources.Errori_durante_la_configurazione_di_LanleRix_Portal_Connector + " " + My.Resources.La_configurazione_del_pool_di_applicazioni_è_fallita, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    End If
                                Else
                                    MsgBox(My.Resources.Errori_durante_il_controllo_successivo_all_installazione_di_LanleRix_Portal_Connector + " " + My.Resources.La_versione_del_connettore_installato_non_corrisponde_alla_versione_pubblicata, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                End If
                            Else
                                MsgBox(My.Resources.Errori_durante_il_controllo_successivo_all_installazione_di_LanleRix_Portal_Connector + " " + My.Resources.Il_connettore_non_risulta_installato, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            End If
                        End If
                    Else
                        'Ha premuto Annulla
                    End If
                Else
                    ' When the previous portal settings cannot be read, the install stops before
                    ' the dialog is shown.
                    MsgBox(My.Resources.Impossibile_installare_LanleRix_Portal_Connector + " " + My.Resources.Un_errore_impedisce_la_lettura_delle_informazioni_relative_all_installazione_precedente_del_connettore, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                End If
        End Select
        ' No branch returns before this point, so the progress picture is hidden after success,
        ' cancel and failure alike.
        PictureBoxInstallazione.Visible = False
        Return Esito
    End Function

    'Configura Application pool
    Public Function ConfiguraPoolDiApplicazioniPerConnettoreWeb(ByVal NomeSito As String,
                                                                ByVal StringaPool As String,
                                                                ByVal VirtualDirectory As String,
                                                                ByVal SwAnonymousAuthentication As Boolean) As Boolean
        ' SwErrore gates the second half: if the pool assignment fails, the authentication and
        ' MIME settings are not touched and nothing is committed.
        Dim SwErrore As Boolean = False
        ' Changes made through this ServerManager are persisted only by the single CommitChanges
        ' call below, together with the pool assignment.
        Dim serverManager As New ServerManager
        Dim Configuration As Configuration
        Dim anonymousAuthenticationSection As ConfigurationSection
        Dim windowsAuthenticationSection As ConfigurationSection
        Dim mimeMapCollection As ConfigurationElementCollection
        Dim mimeMapElement As ConfigurationElement

        Dim LocationConnettoreWeb As String = ""


        ' Both Sites(NomeSito) and Applications("/" + VirtualDirectory) must exist;
        ' VirtualDirectory "logixweb" addresses application "/logixweb". Any exception here ends
        ' up in the Catch below.
        Try
            'Associa l'application pool al sito LanleRixWeb 
            serverManager.Sites(NomeSito).Applications("/" + VirtualDirectory).ApplicationPoolName = StringaPool
        Catch ex As Exception
            MsgBox(My.Resources.Errore_durante_la_configurazione_del_pool_di_applicazioni + ". " + My.Resources.Il_sistema_ha_risposto_con_il_messaggio + ": " + ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            SwErrore = True
        End Try

        ' The location is the site name plus the application name, e.g. "Default Web
        ' Site/logixweb", which scopes the sections below to that application.
        If Not SwErrore Then
            'Configura l'autenticazione anonima per l'innesto LanleRixWeb nel sito selezionato
            LocationConnettoreWeb = serverManager.Sites(NomeSito).Name + "/" + VirtualDirectory
            ' The sections come from applicationHost.config with a location path, so the settings
            ' are stored there rather than in the application's own web.config.
            Configuration = serverManager.GetApplicationHostConfiguration

            anonymousAuthenticationSection = Configuration.GetSection("system.webServer/security/authentication/anonymousAuthentication", LocationConnettoreWeb)
            windowsAuthenticationSection = Configuration.GetSection("system.webServer/security/authentication/windowsAuthentication", LocationConnettoreWeb)
            'Se non presente aggiunge MimeMap per .lxo 
            Dim staticContentSection As ConfigurationSection = Configuration.GetSection("system.webServer/staticContent", LocationConnettoreWeb)

            ' Anonymous and Windows authentication are always set as opposites, so exactly one of
            ' them is enabled for the application.
            If SwAnonymousAuthentication Then
                anonymousAuthenticationSection("enabled") = True
                windowsAuthenticationSection("enabled") = False
            Else
                anonymousAuthenticationSection("enabled") = False
                windowsAuthenticationSection("enabled") = True
            End If

            mimeMapCollection = staticContentSection.GetCollection()
            ' The .lxo mapping is added unconditionally. If it already exists, Add throws and the
            ' empty Catch keeps the existing entry, so a repeated install or upgrade does not stop
            ' here.
            mimeMapElement = mimeMapCollection.CreateElement("mimeMap")
            mimeMapElement("fileExtension") = ".lxo"
            mimeMapElement("mimeType") = "application/lanlerix"
            Try
                mimeMapCollection.Add(mimeMapElement)
            Catch ex As Exception
                'Sembra che l'add al di là dello svantaggio di dare eccezione se ci sono già 
            End Try
            Try
                ' A commit failure also sets SwErrore, so the caller gets False even though the
                ' earlier steps raised no error.
                serverManager.CommitChanges()
            Catch ex As Exception
                SwErrore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
        End If
        ' The code reaches this line after both the successful and the failed pool assignment.
        serverManager.Dispose()
        ' True means the pool was assigned and all the changes were committed.
        Return Not SwErrore
    End Function

    ''' <summary>
    ''' Returns True and sets Percorso from the HomeDirectory value under
    ''' GarbeVo\Connettori\LanleRixWeb; when it returns False, Percorso is left unchanged.
    ''' </summary>
    Public Function LeggiHomeDirectoryPerWebConnector(ByRef Percorso As String) As Boolean
        Dim SwErrore As Boolean = False
        ' This initial LocalMachine value is replaced by the OpenSubKey result before it is used.
        Dim ChiaveConnettore As RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim SwNonEsisteChiave As Boolean = False
        Dim Home As String = ""

        Try
            ' OpenSubKey returns Nothing for a missing key instead of throwing; that case then
            ' surfaces as the exception from GetValue below.
            ChiaveConnettore = ModuloInizio.ChiaviRegistro_public.ChiaveLocalMachineSoftware32Bit(False).OpenSubKey("GarbeVo\Connettori\LanleRixWeb", False)
        Catch ex As Exception
            SwNonEsisteChiave = True
        End Try

        If Not SwNonEsisteChiave Then
            Try
                ' If the key exists but has no HomeDirectory value, GetValue returns Nothing
                ' without throwing, so the function still returns True with Percorso set to
                ' Nothing.
                Home = ChiaveConnettore.GetValue("HomeDirectory")
            Catch ex As Exception
                SwNonEsisteChiave = True
            End Try
            ' The key is closed whether or not GetValue failed; closing is skipped only when
            ' OpenSubKey itself threw.
            If ChiaveConnettore IsNot Nothing Then ChiaveConnettore.Close()

            If Not SwNonEsisteChiave Then
                Percorso = Home
                SwErrore = False
            Else
                SwErrore = True
            End If
        Else
            SwErrore = True
        End If

        Return Not SwErrore
    End Function
    ''' <summary>
    ''' Same logic as LeggiHomeDirectoryPerWebConnector, for the LanleRixPortal key; keep the two in
    ''' step.
    ''' </summary>
    Public Function LeggiHomeDirectoryPerPortalConnector(ByRef Percorso As String) As Boolean
        Dim SwErrore As Boolean = False
        Dim ChiaveConnettore As RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim SwNonEsisteChiave As Boolean = False
        Dim Home As String = ""

        Try
            ' Only the subkey differs from the web connector version; the caller appends "users"
            ' to the path returned here in the same way.
            ChiaveConnettore = ModuloInizio.ChiaviRegistro_public.ChiaveLocalMachineSoftware32Bit(False).OpenSubKey("GarbeVo\Connettori\LanleRixPortal", False)
        Catch ex As Exception
            SwNonEsisteChiave = True
        End Try

        If Not SwNonEsisteChiave Then
            Try
                Home = ChiaveConnettore.GetValue("HomeDirectory")
            Catch ex As Exception
                SwNonEsisteChiave = True
            End Try
            If ChiaveConnettore IsNot Nothing Then ChiaveConnettore.Close()

            If Not SwNonEsisteChiave Then
                Percorso = Home
                SwErrore = False
            Else
                SwErrore = True
            End If
        Else
            SwErrore = True
        End If

        Return Not SwErrore
    End Function
    ''' <summary>
    ''' Supplies the portal dialog's starting values. It returns False only when opening the key
    ''' throws or when NumeroSito or NomePoolApplicazioni cannot be read.
    ''' </summary>
    Public Function LeggiInfoInstallazionePrecedentePortalConnector(ByRef NumeroSito As Long, ByRef NomePoolApplicazioni As String, ByRef SwAnonymousAuthentication As Boolean, ByRef SwAbilitaCambioPassword As Boolean, ByRef DominioPredefinito As String, ByRef CustomPath As String) As Boolean
        Dim Esito As Boolean = True
        Dim ChiaveConnettore As RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim SwNonEsisteChiave As Boolean = False
        Dim SwAnonymousAuthentication_Temp As Integer = 0
        Dim SwAbilitaCambioPassword_Temp As Integer = 0

        Try
            ChiaveConnettore = ModuloInizio.ChiaviRegistro_public.ChiaveLocalMachineSoftware32Bit(False).OpenSubKey("GarbeVo\Connettori\LanleRixPortal", False)
        Catch ex As Exception
            SwNonEsisteChiave = True
        End Try
        If Not SwNonEsisteChiave Then
            ' A missing key is handled as a first install and returns True with site 0, an empty
            ' pool and path, and anonymous authentication off; SwAbilitaCambioPassword and
            ' DominioPredefinito keep the values the caller passed in.
            If ChiaveConnettore Is Nothing Then
                NumeroSito = 0
                NomePoolApplicazioni = ""
                SwAnonymousAuthentication = False
                CustomPath = ""
            Else
                Try
                    ' GetValue returns an Object that is converted to Long: a missing value gives
                    ' 0, while a value that cannot be converted throws and marks the read as
                    ' failed.
                    NumeroSito = ChiaveConnettore.GetValue("NumeroSito")
                Catch ex As Exception
                    SwNonEsisteChiave = True
                End Try
                If Not SwNonEsisteChiave Then
                    Try
                        ' This is read only if NumeroSito succeeded, and a missing value yields
                        ' Nothing rather than an exception.
                        NomePoolApplicazioni = ChiaveConnettore.GetValue("NomePoolApplicazioni")
                    Catch ex As Exception
                        SwNonEsisteChiave = True
                    End Try
                Else
                    NomePoolApplicazioni = ""
                End If

                If Not SwNonEsisteChiave Then
                    Try
                        ' The flag is stored as an integer and only 1 counts as True, so 0, 2 or a
                        ' missing value all give False. An unreadable value falls back to 0
                        ' without failing the whole read.
                        SwAnonymousAuthentication_Temp = ChiaveConnettore.GetValue("AnonymousAuthentication")
                    Catch ex As Exception
                        SwAnonymousAuthentication_Temp = 0
                    End Try
                Else
                    SwAnonymousAuthentication_Temp = 0
                End If
                If SwAnonymousAuthentication_Temp = 1 Then
                    SwAnonymousAuthentication = True
                Else
                    SwAnonymousAuthentication = False
                End If
                If Not SwNonEsisteChiave Then
                    Try
                        ' This follows the same rule as the authentication flag: only the integer
                        ' 1 enables password change.
                        SwAbilitaCambioPassword_Temp = ChiaveConnettore.GetValue("SwAbilitaCambioPassword")
                    Catch ex As Exception
                        SwAbilitaCambioPassword_Temp = 0
                    End Try
                Else
                    SwAbilitaCambioPassword_Temp = 0
                End If
                If SwAbilitaCambioPassword_Temp = 1 Then
                    SwAbilitaCambioPassword = True
                Else
                    SwAbilitaCambioPassword = False
                End If
                If Not SwNonEsisteChiave Then
                    Try
                        ' On an exception it falls back to an empty string, but a missing value
                        ' arrives as Nothing.
                        DominioPredefinito = ChiaveConnettore.GetValue("DominioPredefinito")
                    Catch ex As Exception
                        DominioPredefinito = ""
                    End Try
                Else
                    DominioPredefinito = ""
                End If
                If Not SwNonEsisteChiave Then
                    Try
                        ' This uses the same fallback as DominioPredefinito: an exception gives ""
                        ' and a missing value gives Nothing.
                        CustomPath = ChiaveConnettore.GetValue("CustomPath")
                    Catch ex As Exception
                        CustomPath = ""
                    End Try
                Else
                    CustomPath = ""
                End If

                ' Only the NumeroSito and NomePoolApplicazioni reads decide the result; the
                ' optional values never make it False.
                If Not SwNonEsisteChiave Then
                    Esito = True
                Else
                    Esito = False
                End If
                ' The key is closed only on this branch, where it was actually opened; the Nothing
                ' branch has nothing to close.
                ChiaveConnettore.Close()
            End If
        Else
            Esito = False
        End If
        Return Esito
    End Function


End Class
