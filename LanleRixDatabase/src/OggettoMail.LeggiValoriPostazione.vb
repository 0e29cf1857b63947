' Reads one workstation row from the Postazioni table, selected by organization and workstation
' identifiers, and returns every column to the caller through ByRef parameters. It also exposes
' read-only properties that load the current values and the previous ("VP") values of a
' workstation, and then resolve the area, site, building and floor descriptions.
' LeggiValoriPostazione builds a parameterized SELECT on the class's shared connection and
' transaction fields. It then reads the columns by position with a running index, so the order of
' the select list and the order of the reads must stay identical. If execution fails, the outputs
' get GUID_NULLO, DATA_DUMMY and the exception text; if no row is found, they get the same
' defaults with empty strings. Each description property sets its own per-level flag before
' calling the lookup, so later reads on the same object return the stored field without querying
' again.
Imports System.Data.SqlTypes
Imports System.Data.SqlClient

Partial Friend Class OggettoMail

    '*************************************************************************************************
    'Routine        : LeggiValoriPostazione
    'Parametri      : Organizzazione e Postazione del Record messaggio.
    '*************************************************************************************************

    Public Sub LeggiValoriPostazione(ByVal SIDOrganizzazione As SqlTypes.SqlGuid, _
                                     ByVal SIDPostazione As SqlTypes.SqlGuid, _
                                     ByRef SIDArea As SqlTypes.SqlGuid, _
                                     ByRef SIDSito As SqlTypes.SqlGuid, _
                                     ByRef SIDBuilding As SqlTypes.SqlGuid, _
                                     ByRef SIDPiano As SqlTypes.SqlGuid, _
                                     ByRef SIDRoom As SqlTypes.SqlGuid, _
                                     ByRef SIDTipoPostazione As SqlTypes.SqlGuid, _
                                     ByRef MatricolaAziendale As SqlTypes.SqlString, _
                                     ByRef Prefisso As SqlTypes.SqlString, _
                                     ByRef DescrizionePostazione As SqlTypes.SqlString, _
                                     ByRef Ruolo As SqlTypes.SqlString, _
                                     ByRef LoginUtenteDominioAssociato As SqlTypes.SqlString, _
                                     ByRef ArrayImmagineUtente As Byte(), _
                                     ByRef Telefono As SqlTypes.SqlString, _
                                     ByRef Telefono2 As SqlTypes.SqlString, _
                                     ByRef TelefonoMobile As SqlTypes.SqlString, _
                                     ByRef TelefonoFax As SqlTypes.SqlString, _
                                     ByRef TelefonoAbitazione As SqlTypes.SqlString, _
                                     ByRef TelefonoAbitazione2 As SqlTypes.SqlString, _
                                     ByRef EMail As SqlTypes.SqlString, _
                                     ByRef Dipartimento As SqlTypes.SqlString, _
                                     ByRef NotePostazione As SqlTypes.SqlString, _
                                     ByRef SIDCentroCosto As SqlTypes.SqlGuid, _
                                     ByRef SIDCentroSubCosto As SqlTypes.SqlGuid, _
                                     ByRef SIDCentroSubSubCosto As SqlTypes.SqlGuid, _
                                     ByRef AttivaAssistenza As SqlTypes.SqlBoolean, _
                                     ByRef AttivaAggiornamentoAutomatico As SqlTypes.SqlBoolean, _
                                     ByRef DataUltimoAggiornamentoAutomatico As SqlTypes.SqlDateTime, _
                                     ByRef SIDPostazioneManager As SqlTypes.SqlGuid, _
                                     ByRef SIDFornitoreSupporto As SqlTypes.SqlGuid, _
                                     ByRef SIDContratto As SqlTypes.SqlGuid, _
                                     ByRef SIDPriorità As SqlTypes.SqlGuid, _
                                     ByRef SIDCopertura As SqlTypes.SqlGuid, _
                                     ByRef SIDTipoGruppoSupporto1 As SqlTypes.SqlGuid, _
                                     ByRef SIDTipoGruppoSupporto2 As SqlTypes.SqlGuid, _
                                     ByRef SIDGruppoSupporto As SqlTypes.SqlGuid, _
                                     ByRef SIDFlag1Postazione As SqlTypes.SqlGuid, _
                                     ByRef NoteFlag1Postazione As SqlTypes.SqlString, _
                                     ByRef SIDFlag2Postazione As SqlTypes.SqlGuid, _
                                     ByRef NoteFlag2Postazione As SqlTypes.SqlString, _
                                     ByRef SIDFlag3Postazione As SqlTypes.SqlGuid, _
                                     ByRef NoteFlag3Postazione As SqlTypes.SqlString, _
                                     ByRef LoginOperatoreModifica As SqlTypes.SqlString, _
                                     ByRef DataModifica As SqlTypes.SqlDateTime, _
                                     ByRef LoginOperatoreCreazione As SqlTypes.SqlString, _
                                     ByRef DataCreazione As SqlTypes.SqlDateTime)

        'Dichiarazione Variabili.
        Dim swErrore As Boolean = False
        ' sSQL collects the SELECT text; the order of its column list is the contract that the
        ' positional reads further down depend on.
        Dim sSQL As String = ""
        ' Cmd is built on the class's internal connection and transaction fields, so this read
        ' takes part in whatever unit of work the object already has open.
        Dim Cmd As SqlCommand
        ' rdr is assigned only when ExecuteReader succeeds; the read block below is entered only
        ' if swErrore stayed False, so a Nothing reader is never used or closed.
        Dim rdr As SqlDataReader = Nothing

        ' IndiceDato is the ordinal of the next column to read and is advanced once per field.
        ' Inserting or removing a column in the SELECT needs the same change in the read sequence,
        ' or every later field shifts. Example: SIDArea is 0, Ruolo is 9, the associated login is
        ' 10, ImmagineUtente is 11, Telefono is 12 and DataCreazione is 44, which gives 45
        ' columns.
        Dim IndiceDato As Integer
        ' Holds the fallback bytes that are copied into ArrayImmagineUtente when the image column
        ' cannot be read as a byte array.
        Dim ArrayImmagineDefault As Byte()

        ' The conversion from the hex literal runs on every call, before the query, whether or not
        ' the row turns out to have its own image.
        ArrayImmagineDefault = Funzioni_di_conversione.StringToBinary("0x89504E470D0A1A0A0000000D4948445200000040000000400806000000AA6971DE0000000467414D410000B18F0BFC6105000000097048597300000EC300000EC301C76FA864000003DB49444154785EED9ACB2B7E411CC65F442E1BB141B1B161833F01B993CBC242FC032C4444243B0B94B2B471A75C220B292959D8100B166E25FF82728B989FF17BDE3A7366F09E99EFBC16E77CEADB2C9E99EF3CF3A4CE31E70D319F130480D1B7040160F42D4100187D4B100046DF120480312A5C5F5FB3FEFE7E565454C442A19050858585ACAFAF8F5D5E5E627674884A005B5B5B2C3939593AF477959898C8363636B0DA2ED603C8C9C9511E3292CACACA42177B580BE0E6E64679289DBAB8B840577AAC04F0D3E1EBEBEBD9F6F6367B7878C06CC61E1F1FD9CECE0E6B6A6A52AEE1652B042B01A80E505C5C0CF577CACACA943D6C40DE353B3B5B323E3535053572A6A7A7A53E99999950E9200D6073735332AD73F830F3F3F352BFD5D555A834900690949424982D292981A24F6565A5D0333E3E1E0A0D6401F01718A7515E54B8FB9E9F9F433187CC257F8B739A6C6C6C84624E7373B3D0BBBBBB1B8A3964011414140826F9638D8ABDBD3DA1777E7E3E1473C802701AE4F5F4F404C59CB7B737A93F15D602A0C656FF20008CC6B80DBEBCBC4031E7FDFD5DEA4F0559A7BCBC3CC1E0EEEE2E1473F6F7F785DEB9B9B950CC210BA0ABAB4B30C91F5D54B4B6B60ABD3B3A3AA0984316C0D9D99960921715EEBEC7C7C750CCA173F9495C5C9C60B4BABA1A8A3EFCDF67674F5E9490765B5A5A92CC2E2C2C40F5CEDADA9AD46F7676162A0DB4717E92919121995E5E5E861A39EBEBEB529FB4B434A8749007F0FAFA2A19E75557578719BFD3D0D0A0EC41F97619863C00CEE9E9A9F200BC5A5A5ABE1E6B1F1F1F98FD9F838303D6D6D6A65CC3EBE8E8083369B11200E7E4E44479109DB275788EB500C2A80EE4A5F85BA04DAC05303838A83C904EF5F4F4A02B3DE401F0DB1AD521288AF205280C69004343434AE3E1AAA9A9F9BAED55DDF1F32BB5999919565B5BAB5C1BAEDEDE5EACA0812C80AAAA2AA5615E3A2F2F8B8B8B2C363656D9AFB4B414B3CC2109A0A2A242697474741433F499989850F6F6F2A1E5278C03705F8686EBFEFE1E33CCE19FCE547B74767662863E4601A89EF529292950E9494D4D95F63B3C3C84AA8751006E33BC6C43BDA7F66AF705082FCA3FFBEF787E7E96F66D6F6F87EA1DED00DC26C6C7C7A1D867727252DA5F17AD95C3C3C3C2E631313150A247424282E0616060008A37B402706ECC8B7FC58D362B2B2B920F1D3CAFBABBBB23D99802B70FFECB14AF78763F3636266CEAE5A2831AF74F6A464646A0448EE700F845A773D3B9B93928D1875FB539BD94979743891CCF01B8EFFCAEAEAEA0449FDBDB5BC14B7A7A3A94C8F11C8073435E7F8DA99F20008CBE250800A36F0902C0E85B820030FA9620008CBEC5E70130F60FB3B622D4C2E2FB550000000049454E44AE426082")

        '**********************************************************************
        'Creazione comando di lettura della postazione.
        '**********************************************************************
        sSQL = "Select SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDTipoPostazione," & _
               "   MatricolaAziendale, Prefisso, DescrizionePostazione, Ruolo, suser_sname(SIDUtenteDominioAssociato), ImmagineUtente," & _
               "   Telefono, Telefono2, TelefonoMobile, TelefonoFax, TelefonoAbitazione, TelefonoAbitazione2, EMail," & _
               "   Dipartimento, NotePostazione, SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto, AttivaAssistenza," & _
               "   AttivaAggiornamentoAutomatico, DataUltimoAggiornamentoAutomatico, SIDPostazioneManager, SIDFornitoreSupporto, SIDContratto," & _
               "   SIDPriorità, SIDCopertura, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto," & _
               "   SIDFlag1Postazione, NoteFlag1Postazione, SIDFlag2Postazione, NoteFlag2Postazione, SIDFlag3Postazione, NoteFlag3Postazione," & _
               "   suser_sname(SIDOperatoreModifica), DataModifica, suser_sname(SIDOperatoreCreazione), DataCreazione" & _
               " from Postazioni"
        ' Both filters are bound as parameters rather than concatenated into the text, so the
        ' identifiers travel as SqlGuid values; the organization and workstation pair selects the
        ' row.
        sSQL = sSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
        ' Only the first row returned for this pair is consumed by the single Read below.
        sSQL = sSQL & "   and SIDPostazione = @SIDPostazione"

        ' The command shares ConnessioneSQL_internal with the rest of the class, so that
        ' connection must be open before this routine is called.
        Cmd = New SqlCommand(sSQL, ConnessioneSQL_internal)
        ' SqlClient requires a command on a connection with a pending local transaction to carry
        ' that transaction; setting it also lets the read see uncommitted changes made earlier in
        ' the same transaction.
        Cmd.Transaction = TransazioneSQL_internal
        ' AddWithValue infers the SQL parameter type from the SqlGuid value passed in.
        Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        Cmd.Parameters.AddWithValue("@SIDPostazione", SIDPostazione)

        '**********************************************************************
        'Lancio il comando.
        '**********************************************************************
        Try
            ' Only execution is guarded by this Try; failures while reading columns are handled
            ' separately in the block below.
            rdr = Cmd.ExecuteReader()
        Catch ex As Exception
            ' Setting swErrore skips the whole read block, so the defaults assigned here are what
            ' the caller receives.
            swErrore = True
            SIDArea = GUID_NULLO
            SIDSito = GUID_NULLO
            SIDBuilding = GUID_NULLO
            SIDPiano = GUID_NULLO
            SIDRoom = GUID_NULLO
            SIDTipoPostazione = GUID_NULLO
            ' Text outputs receive ex.Message so the caller sees the error text in place of data;
            ' GUIDs get GUID_NULLO, flags False and dates DATA_DUMMY. Compared with the no-row
            ' branch, this lets a caller tell a failure from a missing workstation.
            MatricolaAziendale = ex.Message
            DescrizionePostazione = ex.Message
            LoginUtenteDominioAssociato = ex.Message
            Telefono = ex.Message
            Telefono2 = ex.Message
            TelefonoMobile = ex.Message
            TelefonoFax = ex.Message
            TelefonoAbitazione = ex.Message
            TelefonoAbitazione2 = ex.Message
            EMail = ex.Message
            Dipartimento = ex.Message
            NotePostazione = ex.Message
            SIDCentroCosto = GUID_NULLO
            SIDCentroSubCosto = GUID_NULLO
            SIDCentroSubSubCosto = GUID_NULLO
            AttivaAssistenza = False
            AttivaAggiornamentoAutomatico = False
            DataUltimoAggiornamentoAutomatico = DATA_DUMMY
            SIDPostazioneManager = GUID_NULLO
            SIDFornitoreSupporto = GUID_NULLO
            SIDContratto = GUID_NULLO
            SIDPriorità = GUID_NULLO
            SIDCopertura = GUID_NULLO
            SIDTipoGruppoSupporto1 = GUID_NULLO
            SIDTipoGruppoSupporto2 = GUID_NULLO
            SIDGruppoSupporto = GUID_NULLO
            SIDFlag1Postazione = GUID_NULLO
            NoteFlag1Postazione = ex.Message
            SIDFlag2Postazione = GUID_NULLO
            NoteFlag2Postazione = ex.Message
            SIDFlag3Postazione = GUID_NULLO
            NoteFlag3Postazione = ex.Message
            ' "---\---" is the placeholder used for operator logins whenever a real login cannot
            ' be produced, both here and in the read and no-row paths below.
            LoginOperatoreModifica = "---\---"
            DataModifica = DATA_DUMMY
            LoginOperatoreCreazione = "---\---"
            DataCreazione = DATA_DUMMY
        End Try

        ' Column reading happens only when the command executed and a reader exists.
        If Not (swErrore) Then
            With rdr
                ' The Finally closes the reader whether the row reads normally or a Get call
                ' throws; having no Catch, an exception from an unguarded Get still reaches the
                ' caller after Close.
                Try
                ' HasRows separates "no workstation matches this organization and workstation
                ' pair" from a found row, and each case fills the outputs differently.
                If .HasRows = True Then

                    ' Read moves onto the first row; the reader starts before the first row, so
                    ' without this step every Get call would fail.
                    .Read()
                    ' The ordinal restarts at the first column of the select list.
                    IndiceDato = 0

                    ' GetGuid returns a Guid that is widened to SqlGuid for the ByRef output; a
                    ' NULL in any of these unguarded columns throws and ends the read.
                    SIDArea = .GetGuid(IndiceDato) : IndiceDato += 1
                    SIDSito = .GetGuid(IndiceDato) : IndiceDato += 1
                    SIDBuilding = .GetGuid(IndiceDato) : IndiceDato += 1
                    SIDPiano = .GetGuid(IndiceDato) : IndiceDato += 1
                    SIDRoom = .GetGuid(IndiceDato) : IndiceDato += 1
                    SIDTipoPostazione = .GetGuid(IndiceDato) : IndiceDato += 1
                    ' Code, prefix, description and role are trimmed, so padded values come back
                    ' without trailing spaces.
                    MatricolaAziendale = .GetString(IndiceDato).Trim() : IndiceDato += 1
                    Prefisso = .GetString(IndiceDato).Trim() : IndiceDato += 1
                    DescrizionePostazione = .GetString(IndiceDato).Trim() : IndiceDato += 1
                    Ruolo = .GetString(IndiceDato).Trim() : IndiceDato += 1
                    ' The login comes from suser_sname over the stored SID; when the result is
                    ' NULL, GetString throws and the Catch substitutes the "---\---" placeholder.
                    Try
                        LoginUtenteDominioAssociato = .GetString(IndiceDato).Trim()
                    Catch ex As Exception
                        LoginUtenteDominioAssociato = "---\---"
                    End Try
                    ' The increment sits outside the Try so the ordinal advances whether or not
                    ' the login read failed.
                    IndiceDato += 1
                    Try
                        ' GetValue returns Object, which is converted implicitly to Byte(); a
                        ' DBNull value fails that conversion and falls through to the default
                        ' image.
                        ArrayImmagineUtente = .GetValue(IndiceDato)
                    Catch ex As Exception
                        ' Clone hands the caller a separate array, so changes to the returned
                        ' bytes never reach ArrayImmagineDefault.
                        ArrayImmagineUtente = ArrayImmagineDefault.Clone
                    End Try
                    IndiceDato += 1
                    ' Telephone, e-mail, department and note columns are assigned without Trim,
                    ' unlike the text fields above, so any padding is kept.
                    Telefono = .GetString(IndiceDato) : IndiceDato += 1
                    Telefono2 = .GetString(IndiceDato) : IndiceDato += 1
                    TelefonoMobile = .GetString(IndiceDato) : IndiceDato += 1
                    TelefonoFax = .GetString(IndiceDato) : IndiceDato += 1
                    TelefonoAbitazione = .GetString(IndiceDato) : IndiceDato += 1
                    TelefonoAbitazione2 = .GetString(IndiceDato) : IndiceDato += 1
                    EMail = .GetString(IndiceDato) : IndiceDato += 1
                    Dipartimento = .GetString(IndiceDato) : IndiceDato += 1
                    NotePostazione = .GetString(IndiceDato) : IndiceDato += 1
                    ' The three cost-centre levels are consecutive ordinals 21, 22 and 23.
                    SIDCentroCosto = .GetGuid(IndiceDato) : IndiceDato += 1
                    SIDCentroSubCosto = .GetGuid(IndiceDato) : IndiceDato += 1
                    SIDCentroSubSubCosto = .GetGuid(IndiceDato) : IndiceDato += 1
                    ' GetBoolean reads bit columns; the value is widened to SqlBoolean for the
                    ' output.
                    AttivaAssistenza = .GetBoolean(IndiceDato) : IndiceDato += 1
                    AttivaAggiornamentoAutomatico = .GetBoolean(IndiceDato) : IndiceDato += 1
                    ' GetDateTime result is widened to SqlDateTime; a NULL here throws, because
                    ' this read has no guard.
                    DataUltimoAggiornamentoAutomatico = .GetDateTime(IndiceDato) : IndiceDato += 1
                    SIDPostazioneManager = .GetGuid(IndiceDato) : IndiceDato += 1
                    SIDFornitoreSupporto = .GetGuid(IndiceDato) : IndiceDato += 1
                    SIDContratto = .GetGuid(IndiceDato) : IndiceDato += 1
                    SIDPriorità = .GetGuid(IndiceDato) : IndiceDato += 1
                    SIDCopertura = .GetGuid(IndiceDato) : IndiceDato += 1
                    SIDTipoGruppoSupporto1 = .GetGuid(IndiceDato) : IndiceDato += 1
                    SIDTipoGruppoSupporto2 = .GetGuid(IndiceDato) : IndiceDato += 1
                    SIDGruppoSupporto = .GetGuid(IndiceDato) : IndiceDato += 1
                    ' The three flag groups alternate a GUID and its trimmed note, taking ordinals
                    ' 35 to 40.
                    SIDFlag1Postazione = .GetGuid(IndiceDato) : IndiceDato += 1
                    NoteFlag1Postazione = .GetString(IndiceDato).Trim() : IndiceDato += 1
                    SIDFlag2Postazione = .GetGuid(IndiceDato) : IndiceDato += 1
                    NoteFlag2Postazione = .GetString(IndiceDato).Trim() : IndiceDato += 1
                    SIDFlag3Postazione = .GetGuid(IndiceDato) : IndiceDato += 1
                    NoteFlag3Postazione = .GetString(IndiceDato).Trim() : IndiceDato += 1
                    ' The modifying operator's login uses the same guarded suser_sname pattern and
                    ' placeholder as the associated user login.
                    Try
                        LoginOperatoreModifica = .GetString(IndiceDato).Trim()
                    Catch ex As Exception
                        LoginOperatoreModifica = "---\---"
                    End Try
                    ' The ordinal is advanced outside the Try so DataModifica is read at 42 even
                    ' when the login read failed.
                    IndiceDato += 1
                    DataModifica = .GetDateTime(IndiceDato) : IndiceDato += 1
                    ' The creating operator's login, at ordinal 43, is guarded in the same way.
                    Try
                        LoginOperatoreCreazione = .GetString(IndiceDato).Trim()
                    Catch ex As Exception
                        LoginOperatoreCreazione = "---\---"
                    End Try
                    IndiceDato += 1
                    ' DataCreazione is the last column, at 44, so no further increment is needed.
                    DataCreazione = .GetDateTime(IndiceDato)
                Else
                    ' No matching row: GUIDs become GUID_NULLO, text becomes empty, flags False,
                    ' dates DATA_DUMMY and logins "---\---". Empty strings here, against
                    ' ex.Message in the error path, are what distinguish a missing workstation
                    ' from a failed query.
                    SIDArea = GUID_NULLO
                    SIDSito = GUID_NULLO
                    SIDBuilding = GUID_NULLO
                    SIDPiano = GUID_NULLO
                    SIDRoom = GUID_NULLO
                    SIDTipoPostazione = GUID_NULLO
                    MatricolaAziendale = ""
                    DescrizionePostazione = ""
                    LoginUtenteDominioAssociato = ""
                    Telefono = ""
                    Telefono2 = ""
                    TelefonoMobile = ""
                    TelefonoFax = ""
                    TelefonoAbitazione = ""
                    TelefonoAbitazione2 = ""
                    EMail = ""
                    Dipartimento = ""
                    NotePostazione = ""
                    SIDCentroCosto = GUID_NULLO
                    SIDCentroSubCosto = GUID_NULLO
                    SIDCentroSubSubCosto = GUID_NULLO
                    AttivaAssistenza = False
                    AttivaAggiornamentoAutomatico = False
                    DataUltimoAggiornamentoAutomatico = DATA_DUMMY
                    SIDPostazioneManager = GUID_NULLO
                    SIDFornitoreSupporto = GUID_NULLO
                    SIDContratto = GUID_NULLO
                    SIDPriorità = GUID_NULLO
                    SIDCopertura = GUID_NULLO
                    SIDTipoGruppoSupporto1 = GUID_NULLO
                    SIDTipoGruppoSupporto2 = GUID_NULLO
                    SIDGruppoSupporto = GUID_NULLO
                    SIDFlag1Postazione = GUID_NULLO
                    NoteFlag1Postazione = ""
                    SIDFlag2Postazione = GUID_NULLO
                    NoteFlag2Postazione = ""
                    SIDFlag3Postazione = GUID_NULLO
                    NoteFlag3Postazione = ""
                    ' Operator logins use the placeholder rather than an empty string, keeping
                    ' these fields consistent with the failed-read case.
                    LoginOperatoreModifica = "---\---"
                    DataModifica = DATA_DUMMY
                    LoginOperatoreCreazione = "---\---"
                    DataCreazione = DATA_DUMMY
                End If
                Finally
                    ' Closing releases the reader; without MARS a connection allows only one open
                    ' reader, so the next command on ConnessioneSQL_internal depends on this.
                    .Close()
                End Try
            End With
        End If
    End Sub

    '*************************************************************************************************
    'Routine        : WS_SIDArea
    'Descrizione    : Espone la proprietà SIDArea.
    '*************************************************************************************************
    Public ReadOnly Property WS_SIDArea() As SqlTypes.SqlGuid
        Get
            ' The getter relies on CaricaDatiPostazione to fill WS_SIDArea_internal before
            ' returning it, and calls it on every read.
            CaricaDatiPostazione()
            Return WS_SIDArea_internal
        End Get
    End Property

    ''' <summary>
    ''' The VP properties mirror the current ones, but use CaricaDatiPostazione_ValoriPrecedenti and
    ''' a separate set of WS_VP_ fields.
    ''' </summary>
    Public ReadOnly Property WS_VP_SIDArea() As SqlTypes.SqlGuid
        Get
            CaricaDatiPostazione_ValoriPrecedenti()
            Return WS_VP_SIDArea_internal
        End Get
    End Property

    '*************************************************************************************************
    'Routine        : WS_DescrizioneArea
    'Descrizione    : Espone la descrizione dell'area.
    '*************************************************************************************************
    Public ReadOnly Property WS_DescrizioneArea() As String
        Get
            ' Current workstation data is loaded first so that WS_SIDArea_internal holds the area
            ' key passed to CaricaDatiArea.
            CaricaDatiPostazione()
            If (WS_SwDatiAreaCaricati_internal = False) Then
                ' The flag is set before the lookup, so later reads return
                ' WS_DescrizioneArea_internal without a new lookup, even if this one did not fill
                ' it.
                WS_SwDatiAreaCaricati_internal = True
                ' The getter returns WS_DescrizioneArea_internal, which is passed as the last
                ' argument of the lookup and keyed by organization and area.
                CaricaDatiArea(GB_SIDOrganizzazione_internal, WS_SIDArea_internal, WS_DescrizioneArea_internal)
            End If
            Return WS_DescrizioneArea_internal
        End Get
    End Property

    Public ReadOnly Property WS_VP_DescrizioneArea() As String
        Get
            CaricaDatiPostazione_ValoriPrecedenti()
            ' A separate flag for previous values lets current and previous descriptions be cached
            ' independently on the same object.
            If (WS_VP_SwDatiAreaCaricati_internal = False) Then
                WS_VP_SwDatiAreaCaricati_internal = True
                ' The lookup is keyed by the previous area, so it can return a different
                ' description from WS_DescrizioneArea when the area changed.
                CaricaDatiArea(GB_SIDOrganizzazione_internal, WS_VP_SIDArea_internal, WS_VP_DescrizioneArea_internal)
            End If
            Return WS_VP_DescrizioneArea_internal
        End Get
    End Property

    '*************************************************************************************************
    'Routine        : WS_SIDSito
    'Descrizione    : Espone la proprietà SIDSito.
    '*************************************************************************************************
    Public ReadOnly Property WS_SIDSito() As SqlTypes.SqlGuid
        Get
            ' The site GUID follows the same load-then-return pattern as WS_SIDArea.
            CaricaDatiPostazione()
            Return WS_SIDSito_internal
        End Get
    End Property

    Public ReadOnly Property WS_VP_SIDSito() As SqlTypes.SqlGuid
        Get
            CaricaDatiPostazione_ValoriPrecedenti()
            Return WS_VP_SIDSito_internal
        End Get
    End Property

    '*************************************************************************************************
    'Routine        : WS_DescrizioneSito
    'Descrizione    : Espone la descrizione del Sito.
    '*************************************************************************************************
    Public ReadOnly Property WS_DescrizioneSito() As String
        Get
            CaricaDatiPostazione()
            If (WS_SwDatiSitoCaricati_internal = False) Then
                WS_SwDatiSitoCaricati_internal = True
                ' The site lookup takes organization, area and site, so both keys come from the
                ' same CaricaDatiPostazione load.
                CaricaDatiSito(GB_SIDOrganizzazione_internal, WS_SIDArea_internal, WS_SIDSito_internal, WS_DescrizioneSito_internal)
            End If
            Return WS_DescrizioneSito_internal
        End Get
    End Property

    Public ReadOnly Property WS_VP_DescrizioneSito() As String
        Get
            CaricaDatiPostazione_ValoriPrecedenti()
            ' The previous site description uses its own flag and previous-value keys only.
            If (WS_VP_SwDatiSitoCaricati_internal = False) Then
                WS_VP_SwDatiSitoCaricati_internal = True
                CaricaDatiSito(GB_SIDOrganizzazione_internal, WS_VP_SIDArea_internal, WS_VP_SIDSito_internal, WS_VP_DescrizioneSito_internal)
            End If
            Return WS_VP_DescrizioneSito_internal
        End Get
    End Property

    '*************************************************************************************************
    'Routine        : WS_SIDBuilding
    'Descrizione    : Espone la proprietà SIDBuilding.
    '*************************************************************************************************
    Public ReadOnly Property WS_SIDBuilding() As SqlTypes.SqlGuid
        Get
            ' Same load-then-return pattern as the other GUID properties.
            CaricaDatiPostazione()
            Return WS_SIDBuilding_internal
        End Get
    End Property

    Public ReadOnly Property WS_VP_SIDBuilding() As SqlTypes.SqlGuid
        Get
            CaricaDatiPostazione_ValoriPrecedenti()
            Return WS_VP_SIDBuilding_internal
        End Get
    End Property

    '*************************************************************************************************
    'Routine        : WS_DescrizioneBuilding
    'Descrizione    : Espone la descrizione del Building.
    '*************************************************************************************************
    Public ReadOnly Property WS_DescrizioneBuilding() As String
        Get
            CaricaDatiPostazione()
            If (WS_SwDatiBuildingCaricati_internal = False) Then
                WS_SwDatiBuildingCaricati_internal = True
                ' The building lookup takes the full chain of organization, area, site and
                ' building from the current values.
                CaricaDatiBuilding(GB_SIDOrganizzazione_internal, WS_SIDArea_internal, WS_SIDSito_internal, WS_SIDBuilding_internal, WS_DescrizioneBuilding_internal)
            End If
            Return WS_DescrizioneBuilding_internal
        End Get
    End Property

    Public ReadOnly Property WS_VP_DescrizioneBuilding() As String
        Get
            CaricaDatiPostazione_ValoriPrecedenti()
            If (WS_VP_SwDatiBuildingCaricati_internal = False) Then
                WS_VP_SwDatiBuildingCaricati_internal = True
                ' Only VP keys are passed, so a building that moved between sites is resolved
                ' under its previous site.
                CaricaDatiBuilding(GB_SIDOrganizzazione_internal, WS_VP_SIDArea_internal, WS_VP_SIDSito_internal, WS_VP_SIDBuilding_internal, WS_VP_DescrizioneBuilding_internal)
            End If
            Return WS_VP_DescrizioneBuilding_internal
        End Get
    End Property

    '*************************************************************************************************
    'Routine        : WS_SIDPiano
    'Descrizione    : Espone la proprietà SIDPiano.
    '*************************************************************************************************
    Public ReadOnly Property WS_SIDPiano() As SqlTypes.SqlGuid
        Get
            ' Same load-then-return pattern for the floor key.
            CaricaDatiPostazione()
            Return WS_SIDPiano_internal
        End Get
    End Property

    Public ReadOnly Property WS_VP_SIDPiano() As SqlTypes.SqlGuid
        Get
            CaricaDatiPostazione_ValoriPrecedenti()
            Return WS_VP_SIDPiano_internal
        End Get
    End Property

    '*************************************************************************************************
    'Routine        : WS_DescrizionePiano
    'Descrizione    : Espone la descrizione del Piano.
    '*************************************************************************************************
    Public ReadOnly Property WS_DescrizionePiano() As String
        Get
            CaricaDatiPostazione()
            If (WS_SwDatiPianoCaricati_internal = False) Then
                WS_SwDatiPianoCaricati_internal = True
                ' The floor lookup needs the whole hierarchy, area through building, plus the
                ' floor key, all taken from the current load.
                CaricaDatiPiano(GB_SIDOrganizzazione_internal, WS_SIDArea_internal, WS_SIDSito_internal, WS_SIDBuilding_internal, WS_SIDPiano_internal, WS_DescrizionePiano_internal)
            End If
            Return WS_DescrizionePiano_internal
        End Get
    End Property

    Public ReadOnly Property WS_VP_DescrizionePiano() As String
        Get
            CaricaDatiPostazione_ValoriPrecedenti()
            If (WS_VP_SwDatiPianoCaricati_internal = False) Then
                WS_VP_SwDatiPianoCaricati_internal = True
                ' The previous floor description is resolved entirely from previous keys, keeping
                ' it independent of the current hierarchy.
                CaricaDatiPiano(GB_SIDOrganizzazione_internal, WS_VP_SIDArea_internal, WS_VP_SIDSito_internal, WS_VP_SIDBuilding_internal, WS_VP_SIDPiano_internal, WS_VP_DescrizionePiano_internal)
            End If
            Return WS_VP_DescrizionePiano_internal
        End Get
    End Property

    '*************************************************************************************************
    'Routine        : WS_SIDRoom
    'Descrizione    : Espone la proprietà SIDRoom.
    '*************************************************************************************************
    Public ReadOnly Property WS_SIDRoom() As SqlTypes.SqlGuid
        Get
            ' The room GUID is loaded the same way; no room description property follows in this
            ' part of the class.
            CaricaDatiPostazione()
            Return WS_SIDRoom_internal
        End Get
    End Property

End Class
