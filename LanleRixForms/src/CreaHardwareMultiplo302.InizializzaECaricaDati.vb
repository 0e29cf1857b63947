' Sets up and fills a WinForms user control used to create hardware records in bulk, with one
' database connection context shared across its members. InizializzaControllo runs once and stores
' the server, database, stored-procedure helper, configuration and date formats in fields.
' CaricaDati calls it first, then sets the inherited location GUIDs, resets every other selection
' to GUID_SISTEMA and enables the combos. The network properties return cleaned-up copies of
' stored values. RecuperaDatiModuloStampa needs those connection fields and reads the page count
' and page size of the selected print template.
Imports System.ComponentModel
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports LanleRix.ModuliComuni
Imports LanleRix.ModuliStampa
Imports LanleRix.ImageControls
Imports DormeNix.RemoteMethods
Imports LanleRix.IconeHardware
Imports LanleRixCon.MetodiRemoti
Imports System.Data.SqlClient


Partial Public Class CreaHardwareMultiplo302
    Inherits System.Windows.Forms.UserControl

    Public Sub InizializzaControllo(ByVal NomeServer As String, _
                                    ByVal NomeDatabase As String, _
                                    ByVal ConnectionTimeOut As Int16)


        ' The flag makes later calls do nothing, so a second call with a different server,
        ' database or timeout leaves the first values in place.
        If SwControlloInizializzato_internal = False Then 'Se non l'ho già fatto

            SwControlloInizializzato_internal = True

            ChiaviRegistro_internal = New ChiaviRegistro
            ' The timeout passed here is the one used by every stored-procedure call made through
            ' this helper.
            LogiXSP_internal = New SP(ConnectionTimeOut)

            Icone_internal = New Icone

            'In quali campi memorizzo questi parametri?
            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut

            ' This must follow the two name assignments above, because the version and
            ' configuration reads take their server and database from those fields.
            VersioneDataBase_internal = LogiXSP_internal.VersioneRidottaDatabase(NomeServer_internal, NomeDataBase_internal)
            ConfigurazioneLanleRix_internal = _
            LogiXSP_internal.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer_internal, _
                                                                                   NomeDataBase_internal)



            ' Date formats are copied from the registry defaults once, at first initialization,
            ' and are not refreshed on later calls.
            FormatoDataOraLunga_internal = ChiaviRegistro_internal.Default_FormatoDataOraLunga
            FormatoDataLunga_internal = ChiaviRegistro_internal.Default_FormatoDataLunga
            FormatoDataOraBreve_internal = ChiaviRegistro_internal.Default_FormatoDataOraBreve
            FormatoDataBreve_internal = ChiaviRegistro_internal.Default_FormatoDataBreve
        End If
    End Sub


    Public Sub CaricaDati(ByVal NomeServer As String, _
                          ByVal NomeDataBase As String, _
                          ByVal ConnectionTimeOut As Int16, _
                          ByVal Organizzazione As Guid, _
                          ByVal Area As Guid, _
                          ByVal Sito As Guid, _
                          ByVal Building As Guid, _
                          ByVal Piano As Guid, _
                          ByVal Room As Guid, _
                          ByVal Postazione As Guid _
                          )

        ' Because initialization is repeated here, a caller can use CaricaDati alone; any server
        ' or database passed after the first call has no effect.
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

        ' The flag stays True across all the assignments below and is cleared only after the
        ' combos are enabled.
        FinestraInCaricamento = True

        'Carico i dati autoereditati
        SIDOrganizzazione = Organizzazione
        SIDArea = Area
        SIDSito = Sito
        SIDBuilding = Building
        SIDPiano = Piano
        SIDRoom = Room
        SIDPostazione = Postazione

        'Indentifico in tutte le variabili che hanno a che fare dei GUID, il valore
        'di sistema
        SIDTipoHardware = GUID_SISTEMA
        SIDProduttoreHardware = GUID_SISTEMA
        SIDModelloHardware = GUID_SISTEMA
        SIDCentroCosto = GUID_SISTEMA
        SIDCentroSubCosto = GUID_SISTEMA
        SIDCentroSubSubCosto = GUID_SISTEMA
        SIDContratto = GUID_SISTEMA
        SIDCopertura = GUID_SISTEMA
        SIDPriorità = GUID_SISTEMA
        SIDFornitore = GUID_SISTEMA
        SIDGruppoSupporto = GUID_SISTEMA
        SIDFlag1Hardware = GUID_SISTEMA
        SIDFlag2Hardware = GUID_SISTEMA
        SIDFlag3Hardware = GUID_SISTEMA

        'Abilito i controlli
        ImageComboTipiHardware.Enabled = True
        ImageComboProduttoriHardware.Enabled = True
        ImageComboModelliHardware.Enabled = True
        ImageComboFornitori.Enabled = True
        ImageComboGruppiSupporto.Enabled = True
        ImageComboContratti.Enabled = True
        ImageComboTipiPriorità.Enabled = True
        ImageComboTipiCopertura.Enabled = True
        ImageComboCentriCosto.Enabled = True
        ImageComboCentriSubCosto.Enabled = True
        ImageComboCentriSubSubCosto.Enabled = True
        ImageComboTipiFlag1Hardware.Enabled = True
        ImageComboTipiFlag2Hardware.Enabled = True
        ImageComboTipiFlag3Hardware.Enabled = True

        FinestraInCaricamento = False
        ' This is set only after loading has finished, unlike FinestraInCaricamento, which is
        ' already False by this point.
        CaricamentoDatiEseguito = True

    End Sub

    Public Property IndirizzoIPv4() As String
        Get
            ' The setter stores the raw value, and only the getter passes it through
            ' TogliCaratteriDaStringa with a space, so the value read back may differ from the
            ' value assigned.
            Return TogliCaratteriDaStringa(IndirizzoIPv4Interno, " ")
        End Get
        Set(ByVal Valore As String)
            IndirizzoIPv4Interno = Valore
        End Set
    End Property

    Public Property IndirizzoIPv6() As String
        Get
            Return TogliCaratteriDaStringa(IndirizzoIPv6Interno, " ")
        End Get
        Set(ByVal Valore As String)
            IndirizzoIPv6Interno = Valore
        End Set
    End Property

    Public ReadOnly Property DominioWorkGroup() As String
        Get
            ' The property has no setter, so its backing field must be filled elsewhere in the
            ' class; the converted result is trimmed before it is returned.
            Return Trim(ConvertiADominioNetBIOS(DominioWorkgroupInterno))
        End Get
    End Property

    Public ReadOnly Property NomeNetBIOS() As String
        Get
            ' For example, a stored value of " pc01 " is returned as "PC01".
            Return Trim(UCase(NomeNetBIOSInterno))
        End Get
    End Property

    Public ReadOnly Property IndirizzoMAC() As String
        Get
            Return Trim(UCase(IndirizzoMACInterno))
        End Get
    End Property

    ''' <summary>
    ''' Returns True only when the connection opens, both queries run and the template row exists;
    ''' each failure is shown in a message box. It also sets NumeroPagineNelModulo, PaginaWidth and
    ''' PaginaHeight.
    ''' </summary>
    Public Function RecuperaDatiModuloStampa() As Boolean
        Dim cn As SqlConnection
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader
        Dim errore As Boolean
        Dim errDes As String = ""
        Dim selectSQLCommand As String = ""

        ' The connection string comes from the helper and fields set by InizializzaControllo, so
        ' that method must have run before this one.
        cn = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        Try
            cn.Open()
        Catch e As Exception
            errore = True
            errDes = e.Message
        End Try

        If errore = False Then
            ' count(*) always returns a single row, so HasRows below holds and the page count is
            ' read, with a value of 0 when no pages exist.
            selectSQLCommand = "Select count(*) as NumeroRecord"
            selectSQLCommand = selectSQLCommand & " from ModuliStampaPagine"
            selectSQLCommand = selectSQLCommand & " where SIDModuloStampa = @SIDModuloStampa"

            cmd = New SqlCommand(selectSQLCommand, cn)
            ' The template GUID is sent as its string form, as a parameter and not concatenated
            ' into the SQL text.
            cmd.Parameters.AddWithValue("@SIDModuloStampa", SIDModuloStampaHardwareSelezionato.ToString)
            Try
                dr = cmd.ExecuteReader()
            Catch e As Exception
                errore = True
                errDes = e.Message
            End Try

            If errore = False Then
                With dr
                    If .HasRows Then
                        .Read()
                        NumeroPagineNelModulo = .GetInt32(0)
                    End If
                    ' The reader must be closed before the next command runs on the same
                    ' connection, because a SqlConnection allows only one open reader by default.
                    .Close()
                End With

                ' Values are read by ordinal, so PaginaWidth must stay at column 2 and
                ' PaginaHeight at column 3; the first two columns are never read.
                selectSQLCommand = "Select DescrizioneModuloStampa, TipoModulo, PaginaWidth, PaginaHeight"
                selectSQLCommand = selectSQLCommand & " from ModuliStampa"
                selectSQLCommand = selectSQLCommand & " where SIDModuloStampa = @SIDModuloStampa"

                cmd = New SqlCommand(selectSQLCommand, cn)
                cmd.Parameters.AddWithValue("@SIDModuloStampa", SIDModuloStampaHardwareSelezionato.ToString)
                Try
                    dr = cmd.ExecuteReader()
                Catch e As Exception
                    errore = True
                    errDes = e.Message
                End Try

                If errore = False Then
                    With dr
                        If .HasRows Then
                            .Read()
                            PaginaWidth = .GetInt32(2)
                            PaginaHeight = .GetInt32(3)
                        Else
                            ' A missing template shows this message and sets errore, so the
                            ' function returns False and PaginaWidth and PaginaHeight are not
                            ' relied upon.
                            errore = True
                            MsgBox(My.Resources.Il_modulo_specificato_non_è_stato_trovato_nel_database, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                        End If
                        .Close()
                    End With
                Else
                    MsgBox(errDes, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                End If
            Else
                MsgBox(errDes, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            End If
            ' The connection is closed only on this branch, because on the outer else branch it
            ' never opened.
            cn.Close()
        Else
            MsgBox(errDes, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

        ' For example, a template with no row in ModuliStampa leaves errore True, so the function
        ' returns False.
        RecuperaDatiModuloStampa = Not errore
    End Function

End Class
