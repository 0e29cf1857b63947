' Loads one enterprise service record from the SEGruppiDiServiziServiziEnterprise table into the
' OggettoMail object, in two independent sets: the current values (ES_ fields) and the previous
' values (ES_VP_ fields). Each set is keyed by its own service SID under the same organization.
' The public read-only properties are lazy: each calls the matching Carica routine, which queries
' only on its first call and afterwards leaves the cached fields alone. Both routines pass their
' fields by reference to LeggiValoriServizioEnterprise, which fills every output from the row, or
' with placeholder values when the query fails or finds nothing. The icon and the group and
' extended descriptions are loaded on top of the main record.
Imports System.Data.SqlTypes

Imports System.Data.SqlClient


Partial Class OggettoMail


    ''' <summary>
    ''' Fills the current-value ES_ fields once per object, then loads the service icon for the same
    ''' service SID.
    ''' </summary>
    Public Sub CaricaDatiServizioEnterprise()

        ' The flag is raised before the read, so the query runs at most once even when it fails or
        ' finds no row. The placeholder values it leaves then stay cached, and an exception
        ' escaping the read also leaves the flag set.
        If ES_SwDatiServizioEnterpriseCaricati_internal = False Then
            ES_SwDatiServizioEnterpriseCaricati_internal = True

            ' The organization and the service SID are the inputs, and the service SID is passed
            ' by value as the lookup key. The other 28 fields are overwritten with the read's
            ' results, in the same order as the SELECT columns.
            LeggiValoriServizioEnterprise(GB_SIDOrganizzazione_internal, _
                                          ES_SIDGruppoDiServizi_internal, _
                                          ES_SIDServizioEnterprise_internal, _
                                          ES_DescrizioneServizioEnterprise_internal, _
                                          ES_SIDCentroCosto_internal, _
                                          ES_SIDCentroSubCosto_internal, _
                                          ES_SIDCentroSubSubCosto_internal, _
                                          ES_SIDFornitoreSupporto_internal, _
                                          ES_SIDContratto_internal, _
                                          ES_SIDPriorità_internal, _
                                          ES_SIDCopertura_internal, _
                                          ESO_SIDPostazioneProprietario_internal, _
                                          ES_SIDTipoGruppoSupporto1_internal, _
                                          ES_SIDTipoGruppoSupporto2_internal, _
                                          ES_SIDGruppoSupporto_internal, _
                                          ES_AttivaAssistenza_internal, _
                                          ES_Health_internal, _
                                          ES_HealthThreshold_internal, _
                                          ES_HealthDescription_internal, _
                                          ES_SIDFlag1ServizioEnterprise_internal, _
                                          ES_NoteFlag1ServizioEnterprise_internal, _
                                          ES_SIDFlag2ServizioEnterprise_internal, _
                                          ES_NoteFlag2ServizioEnterprise_internal, _
                                          ES_SIDFlag3ServizioEnterprise_internal, _
                                          ES_NoteFlag3ServizioEnterprise_internal, _
                                          ES_Note_internal, _
                                          ES_LoginOperatoreModifica_internal, _
                                          ES_DataModifica_internal, _
                                          ES_LoginOperatoreCreazione_internal, _
                                          ES_DataCreazione_internal)


            ' Runs after the record read and whether or not a row was found, keyed on the same
            ' service SID, and stores the result in the current-value icon field.
            CaricaImmagine64IconaOggetto(GB_SIDOrganizzazione, TipoOggettoChiamata.SERVIZIO_ENTERPRISE, ES_SIDServizioEnterprise, ES_IconaServizioEnterprise_Immagine64_internal)

        End If
    End Sub


    ''' <summary>
    ''' Same lazy pattern as CaricaDatiServizioEnterprise, but it fills the ES_VP_ fields behind its
    ''' own flag. The previous values are therefore read independently of the current ones and are
    ''' keyed on ES_VP_SIDServizioEnterprise_internal.
    ''' </summary>
    Public Sub CaricaDatiServizioEnterprise_ValoriPrecedenti()

        If ES_VP_SwDatiServizioEnterpriseCaricati_internal = False Then
            ES_VP_SwDatiServizioEnterpriseCaricati_internal = True

            LeggiValoriServizioEnterprise(GB_SIDOrganizzazione_internal, _
                                          ES_VP_SIDGruppoDiServizi_internal, _
                                          ES_VP_SIDServizioEnterprise_internal, _
                                          ES_VP_DescrizioneServizioEnterprise_internal, _
                                          ES_VP_SIDCentroCosto_internal, _
                                          ES_VP_SIDCentroSubCosto_internal, _
                                          ES_VP_SIDCentroSubSubCosto_internal, _
                                          ES_VP_SIDFornitoreSupporto_internal, _
                                          ES_VP_SIDContratto_internal, _
                                          ES_VP_SIDPriorità_internal, _
                                          ES_VP_SIDCopertura_internal, _
                                          ESO_VP_SIDPostazioneProprietario_internal, _
                                          ES_VP_SIDTipoGruppoSupporto1_internal, _
                                          ES_VP_SIDTipoGruppoSupporto2_internal, _
                                          ES_VP_SIDGruppoSupporto_internal, _
                                          ES_VP_AttivaAssistenza_internal, _
                                          ES_VP_Health_internal, _
                                          ES_VP_HealthThreshold_internal, _
                                          ES_VP_HealthDescription_internal, _
                                          ES_VP_SIDFlag1ServizioEnterprise_internal, _
                                          ES_VP_NoteFlag1ServizioEnterprise_internal, _
                                          ES_VP_SIDFlag2ServizioEnterprise_internal, _
                                          ES_VP_NoteFlag2ServizioEnterprise_internal, _
                                          ES_VP_SIDFlag3ServizioEnterprise_internal, _
                                          ES_VP_NoteFlag3ServizioEnterprise_internal, _
                                          ES_VP_Note_internal, _
                                          ES_VP_LoginOperatoreModifica_internal, _
                                          ES_VP_DataModifica_internal, _
                                          ES_VP_LoginOperatoreCreazione_internal, _
                                          ES_VP_DataCreazione_internal)

            ' Previous-value icon, keyed on the previous-value service SID and stored separately
            ' from the current icon.
            CaricaImmagine64IconaOggetto(GB_SIDOrganizzazione, TipoOggettoChiamata.SERVIZIO_ENTERPRISE, ES_VP_SIDServizioEnterprise, ES_VP_IconaServizioEnterprise_Immagine64_internal)

        End If
    End Sub


    ''' <summary>
    ''' Reads one row by organization and service SID and returns its columns through the ByRef
    ''' parameters. There are three outcomes: a found row sets each output from its column; a failed
    ''' query gives GUID_NULLO, the exception text, False/0, "---\---" and DATA_DUMMY; no row gives
    ''' the same defaults but with empty text. An exception from ExecuteReader does not reach the
    ''' caller.
    ''' </summary>
    Public Sub LeggiValoriServizioEnterprise(ByVal SIDOrganizzazione As SqlGuid, ByRef SIDGruppoDiServizi As SqlGuid, ByVal SIDServizioEnterprise As SqlGuid, ByRef DescrizioneServizioEnterprise As SqlString, ByRef SIDCentroCosto As SqlGuid, ByRef SIDCentroSubCosto As SqlGuid, ByRef SIDCentroSubSubCosto As SqlGuid, ByRef SIDFornitoreSupporto As SqlGuid, ByRef SIDContratto As SqlGuid, ByRef SIDPriorità As SqlGuid, ByRef SIDCopertura As SqlGuid, ByRef SIDPostazioneProprietario As SqlGuid, ByRef SIDTipoGruppoSupporto1 As SqlGuid, ByRef SIDTipoGruppoSupporto2 As SqlGuid, ByRef SIDGruppoSupporto As SqlGuid, ByRef AttivaAssistenza As SqlBoolean, ByRef Health As SqlByte, ByRef HealthThreshold As SqlByte, ByRef HealthDescription As SqlString, ByRef SIDFlag1ServizioEnterprise As SqlGuid, ByRef NoteFlag1ServizioEnterprise As SqlString, ByRef SIDFlag2ServizioEnterprise As SqlGuid, ByRef NoteFlag2ServizioEnterprise As SqlString, ByRef SIDFlag3ServizioEnterprise As SqlGuid, ByRef NoteFlag3ServizioEnterprise As SqlString, ByRef Note As SqlString, ByRef LoginOperatoreModifica As SqlString, ByRef DataModifica As SqlDateTime, ByRef LoginOperatoreCreazione As SqlString, ByRef DataCreazione As SqlDateTime)

        Dim DR_DatiServizioEnterprise As SqlDataReader
        Dim i As Integer
        Dim Errore As Boolean
        Dim Q As String

        Dim comando As SqlCommand

        DR_DatiServizioEnterprise = Nothing

        Errore = False

        Q = ""

        ' This column list fixes the indexes used below: 28 columns, numbered 0 to 27. suser_sname
        ' turns the stored operator SIDs into login names.
        Q = "Select SIDGruppoDiServizi, DescrizioneServizioEnterprise, SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto,"
        Q += "   SIDFornitoreSupporto, SIDContratto, SIDPriorità, SIDCopertura,"
        Q += "   SIDPostazioneProprietario, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, AttivaAssistenza, Health,"
        Q += "   HealthThreshold, HealthDescription, SIDFlag1ServizioEnterprise, NoteFlag1ServizioEnterprise, SIDFlag2ServizioEnterprise, NoteFlag2ServizioEnterprise,"
        Q += "   SIDFlag3ServizioEnterprise, NoteFlag3ServizioEnterprise, Note, suser_sname(SIDOperatoreModifica), DataModifica,"
        Q += "   suser_sname(SIDOperatoreCreazione), DataCreazione"
        Q += " from SEGruppiDiServiziServiziEnterprise"

        ' Both key values are sent as parameters rather than built into the query text.
        Q += " where SIDOrganizzazione = @SIDOrganizzazione"
        Q += "   and SIDServizioEnterprise = @SIDServizioEnterprise"


        comando = New SqlCommand(Q, ConnessioneSQL_internal)
        ' A command on a connection with a pending transaction must be given that transaction, or
        ' ExecuteReader throws. When TransazioneSQL_internal is Nothing, the command runs outside
        ' any transaction.
        comando.Transaction = TransazioneSQL_internal
        ' AddWithValue takes the parameter type from the SqlGuid value, so both keys are sent as
        ' uniqueidentifier.
        comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        comando.Parameters.AddWithValue("@SIDServizioEnterprise", SIDServizioEnterprise)

        ' Only opening the reader is guarded here. Errors while reading columns below are caught
        ' only for the two login names.
        Try
            DR_DatiServizioEnterprise = comando.ExecuteReader
        Catch ex As Exception
            ' Errore tells the code after the Try that no reader exists, so no row access or Close
            ' is attempted.
            Errore = True

            SIDGruppoDiServizi = CType(GUID_NULLO, System.Guid)
            ' The exception message is written into every text output. A caller displaying the
            ' description, notes or health description therefore shows the failure reason in place
            ' of data.
            DescrizioneServizioEnterprise = ex.Message
            SIDCentroCosto = CType(GUID_NULLO, System.Guid)
            SIDCentroSubCosto = CType(GUID_NULLO, System.Guid)
            SIDCentroSubSubCosto = CType(GUID_NULLO, System.Guid)

            SIDFornitoreSupporto = CType(GUID_NULLO, System.Guid)

            SIDContratto = CType(GUID_NULLO, System.Guid)
            SIDPriorità = CType(GUID_NULLO, System.Guid)
            SIDCopertura = CType(GUID_NULLO, System.Guid)

            SIDPostazioneProprietario = CType(GUID_NULLO, System.Guid)
            SIDTipoGruppoSupporto1 = CType(GUID_NULLO, System.Guid)
            SIDTipoGruppoSupporto2 = CType(GUID_NULLO, System.Guid)
            SIDGruppoSupporto = CType(GUID_NULLO, System.Guid)

            AttivaAssistenza = False
            Health = 0
            HealthThreshold = 0
            HealthDescription = ex.Message

            SIDFlag1ServizioEnterprise = CType(GUID_NULLO, System.Guid)
            NoteFlag1ServizioEnterprise = ex.Message

            SIDFlag2ServizioEnterprise = CType(GUID_NULLO, System.Guid)
            NoteFlag2ServizioEnterprise = ex.Message

            SIDFlag3ServizioEnterprise = CType(GUID_NULLO, System.Guid)
            NoteFlag3ServizioEnterprise = ex.Message

            Note = ex.Message

            ' The "---\---" login and DATA_DUMMY date mark the audit fields as unknown. The same
            ' values are used in the no-row branch and when a login name cannot be read.
            LoginOperatoreModifica = "---\---"
            DataModifica = AAA_Funzioni_Visual_Basic.DATA_DUMMY
            LoginOperatoreCreazione = "---\---"
            DataCreazione = AAA_Funzioni_Visual_Basic.DATA_DUMMY

        End Try


        If Errore = False Then

            With DR_DatiServizioEnterprise
                ' HasRows separates the not-found case. Only the first row is read, so any further
                ' rows matching the key are ignored.
                If .HasRows = True Then
                    .Read()

                    ' i is advanced by one before each Get call, so every assignment reads the
                    ' column at its position in the SELECT list. For example, AttivaAssistenza is
                    ' the 14th column, read at i = 13. Adding or moving a column in the query
                    ' needs the same change here. A NULL in any of these columns makes its Get
                    ' method throw, and only the two login reads catch that.
                    i = 0
                    SIDGruppoDiServizi = .GetGuid(i)
                    i += 1
                    ' Text columns are trimmed, so trailing blanks stored in the column do not
                    ' reach the caller.
                    DescrizioneServizioEnterprise = CType(.GetString(i).Trim, SqlString)
                    i += 1
                    SIDCentroCosto = .GetGuid(i)
                    i += 1
                    SIDCentroSubCosto = .GetGuid(i)
                    i += 1
                    SIDCentroSubSubCosto = .GetGuid(i)

                    i += 1
                    SIDFornitoreSupporto = .GetGuid(i)

                    i += 1
                    SIDContratto = .GetGuid(i)
                    i += 1
                    SIDPriorità = .GetGuid(i)
                    i += 1
                    SIDCopertura = .GetGuid(i)

                    i += 1
                    SIDPostazioneProprietario = .GetGuid(i)
                    i += 1
                    SIDTipoGruppoSupporto1 = .GetGuid(i)
                    i += 1
                    SIDTipoGruppoSupporto2 = .GetGuid(i)

                    i += 1
                    SIDGruppoSupporto = .GetGuid(i)

                    i += 1
                    AttivaAssistenza = .GetBoolean(i)

                    i += 1
                    Health = .GetByte(i)
                    i += 1
                    HealthThreshold = .GetByte(i)
                    i += 1
                    HealthDescription = CType(.GetString(i).Trim, SqlString)

                    i += 1
                    SIDFlag1ServizioEnterprise = .GetGuid(i)
                    i += 1
                    NoteFlag1ServizioEnterprise = CType(.GetString(i).Trim, SqlString)
                    i += 1
                    SIDFlag2ServizioEnterprise = .GetGuid(i)
                    i += 1
                    NoteFlag2ServizioEnterprise = CType(.GetString(i).Trim, SqlString)
                    i += 1
                    SIDFlag3ServizioEnterprise = .GetGuid(i)
                    i += 1
                    NoteFlag3ServizioEnterprise = CType(.GetString(i).Trim, SqlString)

                    i += 1
                    Note = CType(.GetString(i).Trim, SqlString)

                    ' i is now 24, the first suser_sname column.
                    i += 1

                    Try
                        ' suser_sname returns NULL when the stored SID matches no server login,
                        ' and GetString then throws. The catch turns that into the "---\---"
                        ' placeholder instead of ending the read.
                        LoginOperatoreModifica = CType(.GetString(i).Trim, SqlString)
                    Catch ex As Exception
                        LoginOperatoreModifica = "---\---"
                    End Try

                    i += 1
                    ' i = 25, DataModifica. A NULL date here is not caught.
                    DataModifica = .GetDateTime(i)

                    i += 1
                    Try
                        ' i = 26, the creation login, which gets the same NULL handling as the
                        ' modification login.
                        LoginOperatoreCreazione = CType(.GetString(i).Trim, SqlString)
                    Catch ex As Exception
                        LoginOperatoreCreazione = "---\---"
                    End Try

                    i += 1
                    ' i = 27, the last column in the SELECT list.
                    DataCreazione = .GetDateTime(i)

                Else
                    ' Not found: the same defaults as the failure branch, but text fields are
                    ' empty rather than holding an error message.
                    SIDGruppoDiServizi = CType(GUID_NULLO, System.Guid)
                    DescrizioneServizioEnterprise = ""
                    SIDCentroCosto = CType(GUID_NULLO, System.Guid)
                    SIDCentroSubCosto = CType(GUID_NULLO, System.Guid)
                    SIDCentroSubSubCosto = CType(GUID_NULLO, System.Guid)

                    SIDFornitoreSupporto = CType(GUID_NULLO, System.Guid)

                    SIDContratto = CType(GUID_NULLO, System.Guid)
                    SIDPriorità = CType(GUID_NULLO, System.Guid)
                    SIDCopertura = CType(GUID_NULLO, System.Guid)

                    SIDPostazioneProprietario = CType(GUID_NULLO, System.Guid)
                    SIDTipoGruppoSupporto1 = CType(GUID_NULLO, System.Guid)
                    SIDTipoGruppoSupporto2 = CType(GUID_NULLO, System.Guid)
                    SIDGruppoSupporto = CType(GUID_NULLO, System.Guid)

                    AttivaAssistenza = False
                    Health = 0
                    HealthThreshold = 0
                    HealthDescription = ""

                    SIDFlag1ServizioEnterprise = CType(GUID_NULLO, System.Guid)
                    NoteFlag1ServizioEnterprise = ""

                    SIDFlag2ServizioEnterprise = CType(GUID_NULLO, System.Guid)
                    NoteFlag2ServizioEnterprise = ""

                    SIDFlag3ServizioEnterprise = CType(GUID_NULLO, System.Guid)
                    NoteFlag3ServizioEnterprise = ""

                    Note = ""

                    LoginOperatoreModifica = "---\---"
                    DataModifica = AAA_Funzioni_Visual_Basic.DATA_DUMMY
                    LoginOperatoreCreazione = "---\---"
                    DataCreazione = AAA_Funzioni_Visual_Basic.DATA_DUMMY

                End If
                ' Closes the reader on both the found and the not-found path. Without this, the
                ' shared connection would reject further commands while the reader stays open,
                ' unless multiple active result sets are enabled.
                .Close()
            End With

        End If

    End Sub

#Region "Gestione servizio"


    ''' <summary>
    ''' Every ES_ property below except the service SID runs the current-value load first, and every
    ''' ES_VP_ property runs the previous-value load. So the first access of either kind triggers
    ''' the query for that set only.
    ''' </summary>
    Public ReadOnly Property ES_SIDGruppoDiServizi() As SqlGuid
        Get
            CaricaDatiServizioEnterprise()

            Return ES_SIDGruppoDiServizi_internal
        End Get
    End Property

    Public ReadOnly Property ES_VP_SIDGruppoDiServizi() As SqlGuid
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()

            Return ES_VP_SIDGruppoDiServizi_internal
        End Get
    End Property


    ''' <summary>
    ''' A two-stage lazy load: the service record must be read first, because the group description
    ''' is looked up from the group SID it provides.
    ''' </summary>
    Public ReadOnly Property ES_DescrizioneGruppoDiServizi() As SqlString
        Get
            CaricaDatiServizioEnterprise()

            ' A separate flag makes the group lookup run once, after the service read. If the
            ' service was not found or the query failed, the lookup receives GUID_NULLO.
            If ES_SwDatiGruppoDiServiziCaricati_internal = False Then
                ES_SwDatiGruppoDiServiziCaricati_internal = True

                CaricaDatiGruppoDiServizi(GB_SIDOrganizzazione_internal, ES_SIDGruppoDiServizi_internal, ES_DescrizioneGruppoDiServizi_internal)
            End If

            Return ES_DescrizioneGruppoDiServizi_internal
        End Get
    End Property

    Public ReadOnly Property ES_VP_DescrizioneGruppoDiServizi() As SqlString
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()

            ' Previous-value twin of the group description lookup, using the previous group SID
            ' and its own flag.
            If ES_VP_SwDatiGruppoDiServiziCaricati_internal = False Then
                ES_VP_SwDatiGruppoDiServiziCaricati_internal = True

                CaricaDatiGruppoDiServizi(GB_SIDOrganizzazione_internal, ES_VP_SIDGruppoDiServizi_internal, ES_VP_DescrizioneGruppoDiServizi_internal)
            End If

            Return ES_VP_DescrizioneGruppoDiServizi_internal
        End Get
    End Property


    ''' <summary>
    ''' The service SID is the lookup key rather than a loaded value, so it is returned without
    ''' triggering the read.
    ''' </summary>
    Public ReadOnly Property ES_SIDServizioEnterprise() As SqlGuid
        Get
            Return ES_SIDServizioEnterprise_internal
        End Get
    End Property

    Public ReadOnly Property ES_VP_SIDServizioEnterprise() As SqlGuid
        Get
            Return ES_VP_SIDServizioEnterprise_internal
        End Get
    End Property

    ''' <summary>
    ''' The icon is filled by CaricaDatiServizioEnterprise, so this returns whatever that single
    ''' call left in the field.
    ''' </summary>
    Public ReadOnly Property ES_IconaServizioEnterprise_Immagine64() As String
        Get
            CaricaDatiServizioEnterprise()

            Return ES_IconaServizioEnterprise_Immagine64_internal
        End Get
    End Property

    Public ReadOnly Property ES_VP_IconaServizioEnterprise_Immagine64() As String
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()

            Return ES_VP_IconaServizioEnterprise_Immagine64_internal
        End Get
    End Property

    Public ReadOnly Property ES_DescrizioneServizioEnterprise() As SqlString
        Get
            CaricaDatiServizioEnterprise()

            Return ES_DescrizioneServizioEnterprise_internal
        End Get
    End Property

    Public ReadOnly Property ES_VP_DescrizioneServizioEnterprise() As SqlString
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()

            Return ES_VP_DescrizioneServizioEnterprise_internal
        End Get
    End Property

    ''' <summary>
    ''' The extended description is a one-time copy of the plain description, read through the
    ''' public property and then cached behind its own flag. A later change to the plain description
    ''' field does not reach it.
    ''' </summary>
    Public ReadOnly Property ES_DescrizioneEstesaServizioEnterprise() As SqlString
        Get
            CaricaDatiServizioEnterprise()

            If ES_SwDatiDescrizioneEstesaServizioEnterpriseCaricati_internal = False Then
                ES_SwDatiDescrizioneEstesaServizioEnterpriseCaricati_internal = True

                ES_DescrizioneEstesaServizioEnterprise_internal = ES_DescrizioneServizioEnterprise
            End If

            Return ES_DescrizioneEstesaServizioEnterprise_internal
        End Get
    End Property

    Public ReadOnly Property ES_VP_DescrizioneEstesaServizioEnterprise() As SqlString
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()

            ' Previous-value twin of the extended description, copied once from
            ' ES_VP_DescrizioneServizioEnterprise.
            If ES_VP_SwDatiDescrizioneEstesaServizioEnterpriseCaricati_internal = False Then
                ES_VP_SwDatiDescrizioneEstesaServizioEnterpriseCaricati_internal = True

                ES_VP_DescrizioneEstesaServizioEnterprise_internal = ES_VP_DescrizioneServizioEnterprise
            End If

            Return ES_VP_DescrizioneEstesaServizioEnterprise_internal
        End Get
    End Property


    ''' <summary>
    ''' False when the read failed or found no row, the same value as a stored False.
    ''' </summary>
    Public ReadOnly Property ES_AttivaAssistenza() As Boolean
        Get
            CaricaDatiServizioEnterprise()

            Return ES_AttivaAssistenza_internal
        End Get
    End Property

    Public ReadOnly Property ES_VP_AttivaAssistenza() As Boolean
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()

            Return ES_VP_AttivaAssistenza_internal
        End Get
    End Property

    ''' <summary>
    ''' Health and HealthThreshold are 0 both when the read failed or found no row and when the
    ''' stored value is 0.
    ''' </summary>
    Public ReadOnly Property ES_Health() As Byte
        Get
            CaricaDatiServizioEnterprise()

            Return ES_Health_internal
        End Get
    End Property

    Public ReadOnly Property ES_VP_Health() As Byte
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()

            Return ES_VP_Health_internal
        End Get
    End Property

    Public ReadOnly Property ES_HealthThreshold() As Byte
        Get
            CaricaDatiServizioEnterprise()

            Return ES_HealthThreshold_internal
        End Get
    End Property

    Public ReadOnly Property ES_VP_HealthThreshold() As Byte
        Get
            CaricaDatiServizioEnterprise_ValoriPrecedenti()

            Return ES_VP_HealthThreshold_internal
        End Get
    End Property

    ''' <summary>
    ''' After a failed query this holds the exception message, and after a not-found read it is
    ''' empty.
    ''' </summary>
    Public ReadOnly Property ES_HealthDescription() As SqlString
        Get

            CaricaDatiServizioEnterprise()

            Return ES_HealthDescription_internal
        End Get
    End Property

    Public ReadOnly Property ES_VP_HealthDescription() As SqlString
        Get

            ' Triggers the previous-value read, whose failure also leaves the exception message
            ' here.
            CaricaDatiServizioEnterprise_ValoriPrecedenti()

            Return ES_VP_HealthDescription_internal
        End Get
    End Property


#End Region


End Class
