' Reads one row of the Hardware table, selected by organization and hardware identifiers, and
' returns every column to the caller through ByRef SqlTypes parameters. The query runs on the
' connection and transaction held by the partial class, so it sees the same uncommitted work as
' other OggettoMail operations that share them. There are three outcomes. If the row is found,
' each output gets its column value. If the query cannot start, the outputs get placeholder values
' and the strings carry the exception message. If no row matches, the outputs get the same
' placeholders but with empty strings. An error while reading the row reaches the caller only
' after the reader has been closed.
Option Strict On
Option Explicit On 

Partial Class OggettoMail

#Region "Variabili private per gestione istanze OggettoMail"

#End Region

#Region "Parte dedicata alla lettura di un Hardware"

  ''' <summary>
  ''' Every ByRef parameter after the two search keys is an output, and its position mirrors a
  ''' column in the select list below. Adding a column therefore means adding a parameter, a select
  ''' entry, a typed Get call at the matching ordinal and a placeholder in both fallback branches.
  ''' </summary>
  Public Sub LeggiValoriOggettoHardware( _
    ByVal SIDOrganizzazione As SqlTypes.SqlGuid, _
    ByVal SIDHardware As SqlTypes.SqlGuid, _
    ByRef SIDPostazione As SqlTypes.SqlGuid, _
    ByRef SIDTipoHardware As SqlTypes.SqlGuid, _
    ByRef SIDProduttoreHardware As SqlTypes.SqlGuid, _
    ByRef SIDModelloHardware As SqlTypes.SqlGuid, _
    ByRef EreditaProprietarioDaPostazione As SqlTypes.SqlBoolean, _
    ByRef EreditaCentriCostoDaProprietario As SqlTypes.SqlBoolean, _
    ByRef SIDPostazioneProprietario As SqlTypes.SqlGuid, _
    ByRef SIDCentroCosto As SqlTypes.SqlGuid, _
    ByRef SIDCentroSubCosto As SqlTypes.SqlGuid, _
    ByRef SIDCentroSubSubCosto As SqlTypes.SqlGuid, _
    ByRef SIDFornitoreSupporto As SqlTypes.SqlGuid, _
    ByRef SIDContratto As SqlTypes.SqlGuid, _
    ByRef SIDPriorità As SqlTypes.SqlGuid, _
    ByRef SIDCopertura As SqlTypes.SqlGuid, _
    ByRef SIDTipoGruppoSupporto1 As SqlTypes.SqlGuid, _
    ByRef SIDTipoGruppoSupporto2 As SqlTypes.SqlGuid, _
    ByRef SIDGruppoSupporto As SqlTypes.SqlGuid, _
    ByRef SIDFornitoreAcquisto As SqlTypes.SqlGuid, _
    ByRef NumeroBolla As SqlTypes.SqlString, _
    ByRef DataBolla As SqlTypes.SqlDateTime, _
    ByRef DataDecorrenzaGaranzia As SqlTypes.SqlDateTime, _
    ByRef DurataGaranziaMesi As SqlTypes.SqlByte, _
    ByRef DescrizioneHardware As SqlTypes.SqlString, _
    ByRef AttivaAssistenza As SqlTypes.SqlBoolean, _
    ByRef AttivaAggiornamentoAutomatico As SqlTypes.SqlBoolean, _
    ByRef NomeNetBIOS As SqlTypes.SqlString, _
    ByRef DominioWorkgroup As SqlTypes.SqlString, _
    ByRef DataUltimoAggiornamentoAutomatico As SqlTypes.SqlDateTime, _
    ByRef DataUltimaLogin As SqlTypes.SqlDateTime, _
    ByRef LoginUtente As SqlTypes.SqlString, _
    ByRef NomeUtente As SqlTypes.SqlString, _
    ByRef NomeSistemaOperativo As SqlTypes.SqlString, _
    ByRef VersioneSistemaOperativo As SqlTypes.SqlString, _
    ByRef ServicePackSistemaOperativo As SqlTypes.SqlString, _
    ByRef LinguaSistemaOperativo As SqlTypes.SqlString, _
    ByRef RAM As SqlTypes.SqlInt64, _
    ByRef TipoCPU As SqlTypes.SqlString, _
    ByRef NumeroCPU As SqlTypes.SqlInt16, _
    ByRef NumeroCore As SqlTypes.SqlInt16, _
    ByRef NumeroVCPU As SqlTypes.SqlInt16, _
    ByRef VelocitàCPU As SqlTypes.SqlInt16, _
    ByRef SerialNumber As SqlTypes.SqlString, _
    ByRef SerialNumberRilevato As SqlTypes.SqlString, _
    ByRef SerialNumber2 As SqlTypes.SqlString, _
    ByRef VersioneBIOS As SqlTypes.SqlString, _
    ByRef DataBIOS As SqlTypes.SqlDateTime, _
    ByRef PasswordBIOS As SqlTypes.SqlString, _
    ByRef Matricola As SqlTypes.SqlString, _
    ByRef MatricolaRilevata As SqlTypes.SqlString, _
    ByRef Note As SqlTypes.SqlString, _
    ByRef UUID As SqlTypes.SqlGuid, _
    ByRef UUIDRilevato As SqlTypes.SqlGuid, _
    ByRef DescrizioneProduttoreRilevata As SqlTypes.SqlString, _
    ByRef DescrizioneModelloRilevata As SqlTypes.SqlString, _
    ByRef SIDFlag1Hardware As SqlTypes.SqlGuid, _
    ByRef NoteFlag1Hardware As SqlTypes.SqlString, _
    ByRef SIDFlag2Hardware As SqlTypes.SqlGuid, _
    ByRef NoteFlag2Hardware As SqlTypes.SqlString, _
    ByRef SIDFlag3Hardware As SqlTypes.SqlGuid, _
    ByRef NoteFlag3Hardware As SqlTypes.SqlString, _
    ByRef IMEI As SqlTypes.SqlString, _
    ByRef IMEI2 As SqlTypes.SqlString, _
    ByRef PUK As SqlTypes.SqlString, _
    ByRef PIN As SqlTypes.SqlString, _
    ByRef MSISDN As SqlTypes.SqlString, _
    ByRef LoginOperatoreModifica As SqlTypes.SqlString, _
    ByRef DataModifica As SqlTypes.SqlDateTime, _
    ByRef LoginOperatoreCreazione As SqlTypes.SqlString, _
    ByRef DataCreazione As SqlTypes.SqlDateTime)

    '
    ' questa procedura prende in input i parametri di ricerca
    ' ed esegue la query che accede alla riga
    ' della tabella e legge tutti i valori che sono poi assegnati
    '

    Dim CommandSQL_Leggi As SqlClient.SqlCommand
    ' Starts as Nothing because no reader exists when ExecuteReader throws. The ErroreBooleano
    ' check below keeps that Nothing from ever being dereferenced.
    Dim ReaderSQL_Leggi As SqlClient.SqlDataReader = Nothing
    ' Running column ordinal into the reader, advanced by one after each read so it always points
    ' at the column for the next output. It goes from 0 (SIDPostazione) to 68 (DataCreazione).
    Dim Indice As Integer
    Dim Sql As String
    ' Becomes True only when ExecuteReader fails. It separates the error placeholders already
    ' written from the read that needs a live reader.
    Dim ErroreBooleano As Boolean

    '
    ' inizializzazione variabili
    '
    ErroreBooleano = False
    Sql = ""

    ' The order of this select list is the contract with the Indice sequence below. Moving or
    ' removing a column shifts every later ordinal, so the typed Get calls would read the wrong
    ' column or throw InvalidCastException.
    Sql = "select SIDPostazione, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware, EreditaProprietarioDaPostazione, EreditaCentriCostoDaProprietario,"
    Sql &= "   SIDPostazioneProprietario, SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto,"
    Sql &= "   SIDFornitoreSupporto, SIDContratto, SIDPriorità, SIDCopertura, SIDTipoGruppoSupporto1,"
    Sql &= "   SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDFornitoreAcquisto, NumeroBolla, DataBolla, DataDecorrenzaGaranzia, DurataGaranziaMesi,"
    Sql &= "   DescrizioneHardware, AttivaAssistenza, AttivaAggiornamentoAutomatico, NomeNetBIOS, DominioWorkgroup, DataUltimoAggiornamentoAutomatico,"
    Sql &= "   DataUltimaLogin, LoginUtente, NomeUtente, NomeSistemaOperativo, VersioneSistemaOperativo, ServicePackSistemaOperativo, LinguaSistemaOperativo,"
    Sql &= "   RAM, TipoCPU, NumeroCPU, NumeroCore, NumeroVCPU, VelocitàCPU, SerialNumber, SerialNumberRilevato, SerialNumber2, VersioneBIOS, DataBIOS, PasswordBIOS,"
    Sql &= "   Matricola, MatricolaRilevata, Note, UUID, UUIDRilevato, DescrizioneProduttoreRilevata, DescrizioneModelloRilevata,"
    Sql &= "   SIDFlag1Hardware, NoteFlag1Hardware, SIDFlag2Hardware, NoteFlag2Hardware, SIDFlag3Hardware, NoteFlag3Hardware,"
    ' suser_sname turns the stored operator security identifiers into login names on the server,
    ' so both login outputs arrive as text. It yields NULL when an identifier cannot be resolved,
    ' and the guarded reads of those two ordinals handle that case.
    Sql &= "   IMEI, IMEI2, PUK, PIN, MSISDN, suser_sname(SIDOperatoreModifica), DataModifica, suser_sname(SIDOperatoreCreazione), DataCreazione"
    Sql &= " from Hardware"
    ' Both keys are embedded as quoted GUID text from SqlGuid.ToString, and SQL Server converts
    ' the literal to uniqueidentifier to compare it with the column.
    Sql &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
    Sql &= "   and SIDHardware = '" & SIDHardware.ToString & "'"

    ' Uses the class-level connection, which must already be open, since nothing in this method
    ' opens or closes it.
    CommandSQL_Leggi = New SqlClient.SqlCommand(Sql, ConnessioneSQL_internal)
    ' SqlClient requires a command on a connection with a pending local transaction to be enlisted
    ' in that transaction, otherwise execution throws. Enlisting also lets the select see rows
    ' written earlier in the same transaction.
    CommandSQL_Leggi.Transaction = TransazioneSQL_internal
    Try
      ' Only this call is guarded by the Catch. Failures here, whether connectivity or SQL errors
      ' raised at execution, divert to the placeholder branch instead of reaching the caller.
      ReaderSQL_Leggi = CommandSQL_Leggi.ExecuteReader()
    Catch ExceptionSQL As Exception
      ' From here on every output is overwritten, so after a failed execution the caller never
      ' sees values it passed in.
      ErroreBooleano = True
      SIDPostazione = CType(GUID_NULLO, SqlTypes.SqlGuid)
      SIDTipoHardware = CType(GUID_NULLO, SqlTypes.SqlGuid)
      SIDProduttoreHardware = CType(GUID_NULLO, SqlTypes.SqlGuid)
      SIDModelloHardware = CType(GUID_NULLO, SqlTypes.SqlGuid)
      EreditaProprietarioDaPostazione = False
      EreditaCentriCostoDaProprietario = False
      SIDPostazioneProprietario = CType(GUID_NULLO, SqlTypes.SqlGuid)
      SIDCentroCosto = CType(GUID_NULLO, SqlTypes.SqlGuid)
      SIDCentroSubCosto = CType(GUID_NULLO, SqlTypes.SqlGuid)
      SIDCentroSubSubCosto = CType(GUID_NULLO, SqlTypes.SqlGuid)
      SIDFornitoreSupporto = CType(GUID_NULLO, SqlTypes.SqlGuid)
      SIDContratto = CType(GUID_NULLO, SqlTypes.SqlGuid)
      SIDPriorità = CType(GUID_NULLO, SqlTypes.SqlGuid)
      SIDCopertura = CType(GUID_NULLO, SqlTypes.SqlGuid)
      SIDTipoGruppoSupporto1 = CType(GUID_NULLO, SqlTypes.SqlGuid)
      SIDTipoGruppoSupporto2 = CType(GUID_NULLO, SqlTypes.SqlGuid)
      SIDGruppoSupporto = CType(GUID_NULLO, SqlTypes.SqlGuid)
      SIDFornitoreAcquisto = CType(GUID_NULLO, SqlTypes.SqlGuid)
      ' String outputs receive the exception text instead of an empty string. This lets a caller
      ' tell a failed query from a missing row, whose strings come back empty; for example,
      ' DescrizioneHardware holds the error message rather than "".
      NumeroBolla = CType(ExceptionSQL.Message, SqlTypes.SqlString)
      ' Dates get DATA_DUMMY, GUIDs get GUID_NULLO, numbers get 0 and flags get False. These are
      ' the same placeholders the not-found branch uses, so only the strings differ between the
      ' two cases.
      DataBolla = DATA_DUMMY
      DataDecorrenzaGaranzia = DATA_DUMMY
      DurataGaranziaMesi = 0
      DescrizioneHardware = CType(ExceptionSQL.Message, SqlTypes.SqlString)
      AttivaAssistenza = False
      AttivaAggiornamentoAutomatico = False
      NomeNetBIOS = CType(ExceptionSQL.Message, SqlTypes.SqlString)
      DominioWorkgroup = CType(ExceptionSQL.Message, SqlTypes.SqlString)
      DataUltimoAggiornamentoAutomatico = DATA_DUMMY
      DataUltimaLogin = DATA_DUMMY
      LoginUtente = CType(ExceptionSQL.Message, SqlTypes.SqlString)
      NomeUtente = CType(ExceptionSQL.Message, SqlTypes.SqlString)
      NomeSistemaOperativo = CType(ExceptionSQL.Message, SqlTypes.SqlString)
      VersioneSistemaOperativo = CType(ExceptionSQL.Message, SqlTypes.SqlString)
      ServicePackSistemaOperativo = CType(ExceptionSQL.Message, SqlTypes.SqlString)
      LinguaSistemaOperativo = CType(ExceptionSQL.Message, SqlTypes.SqlString)
      RAM = 0
      TipoCPU = CType(ExceptionSQL.Message, SqlTypes.SqlString)
      NumeroCPU = 0
      NumeroCore = 0
      NumeroVCPU = 0
      VelocitàCPU = 0
      SerialNumber = CType(ExceptionSQL.Message, SqlTypes.SqlString)
      SerialNumberRilevato = CType(ExceptionSQL.Message, SqlTypes.SqlString)
      SerialNumber2 = CType(ExceptionSQL.Message, SqlTypes.SqlString)
      VersioneBIOS = CType(ExceptionSQL.Message, SqlTypes.SqlString)
      DataBIOS = DATA_DUMMY
      PasswordBIOS = CType(ExceptionSQL.Message, SqlTypes.SqlString)
      Matricola = CType(ExceptionSQL.Message, SqlTypes.SqlString)
      MatricolaRilevata = CType(ExceptionSQL.Message, SqlTypes.SqlString)
      Note = CType(ExceptionSQL.Message, SqlTypes.SqlString)
      UUID = CType(GUID_NULLO, SqlTypes.SqlGuid)
      UUIDRilevato = CType(GUID_NULLO, SqlTypes.SqlGuid)
      DescrizioneProduttoreRilevata = CType(ExceptionSQL.Message, SqlTypes.SqlString)
      DescrizioneModelloRilevata = CType(ExceptionSQL.Message, SqlTypes.SqlString)
      SIDFlag1Hardware = CType(GUID_NULLO, SqlTypes.SqlGuid)
      NoteFlag1Hardware = CType(ExceptionSQL.Message, SqlTypes.SqlString)
      SIDFlag2Hardware = CType(GUID_NULLO, SqlTypes.SqlGuid)
      NoteFlag2Hardware = CType(ExceptionSQL.Message, SqlTypes.SqlString)
      SIDFlag3Hardware = CType(GUID_NULLO, SqlTypes.SqlGuid)
      NoteFlag3Hardware = CType(ExceptionSQL.Message, SqlTypes.SqlString)
      IMEI = CType(ExceptionSQL.Message, SqlTypes.SqlString)
      IMEI2 = CType(ExceptionSQL.Message, SqlTypes.SqlString)
      PUK = CType(ExceptionSQL.Message, SqlTypes.SqlString)
      PIN = CType(ExceptionSQL.Message, SqlTypes.SqlString)
      MSISDN = CType(ExceptionSQL.Message, SqlTypes.SqlString)
      LoginOperatoreModifica = CType(ExceptionSQL.Message, SqlTypes.SqlString)
      DataModifica = DATA_DUMMY
      LoginOperatoreCreazione = CType(ExceptionSQL.Message, SqlTypes.SqlString)
      DataCreazione = DATA_DUMMY
    End Try

    '
    ' leggo i valori dal reader dati che sono disponibili
    '
    If ErroreBooleano = False Then
      With ReaderSQL_Leggi
        ' There is no Catch here. Any exception from HasRows, Read or a Get call passes to the
        ' caller, but the Finally still closes the reader so the shared connection can run the
        ' next command.
        Try
        If .HasRows = True Then
          ' Only the first row is read. The filter on both keys is expected to match at most one
          ' row, and any further rows are discarded when the reader closes.
          .Read()
          Indice = 0
          ' The typed getters need non-NULL values of the exact SQL type: uniqueidentifier for
          ' GetGuid, bit for GetBoolean, datetime for GetDateTime. A NULL raises
          ' SqlNullValueException and stops the read, leaving earlier outputs assigned and later
          ' ones as the caller passed them.
          SIDPostazione = .GetGuid(Indice)
          Indice += 1
          SIDTipoHardware = .GetGuid(Indice)
          Indice += 1
          SIDProduttoreHardware = .GetGuid(Indice)
          Indice += 1
          SIDModelloHardware = .GetGuid(Indice)
          Indice += 1
          EreditaProprietarioDaPostazione = .GetBoolean(Indice)
          Indice += 1
          EreditaCentriCostoDaProprietario = .GetBoolean(Indice)
          Indice += 1
          SIDPostazioneProprietario = .GetGuid(Indice)
          Indice += 1
          SIDCentroCosto = .GetGuid(Indice)
          Indice += 1
          SIDCentroSubCosto = .GetGuid(Indice)
          Indice += 1
          SIDCentroSubSubCosto = .GetGuid(Indice)
          Indice += 1
          SIDFornitoreSupporto = .GetGuid(Indice)
          Indice += 1
          SIDContratto = .GetGuid(Indice)
          Indice += 1
          SIDPriorità = .GetGuid(Indice)
          Indice += 1
          SIDCopertura = .GetGuid(Indice)
          Indice += 1
          SIDTipoGruppoSupporto1 = .GetGuid(Indice)
          Indice += 1
          SIDTipoGruppoSupporto2 = .GetGuid(Indice)
          Indice += 1
          SIDGruppoSupporto = .GetGuid(Indice)
          Indice += 1
          SIDFornitoreAcquisto = .GetGuid(Indice)
          Indice += 1
          ' Trim removes padding from fixed-length character columns and surrounding spaces from
          ' others, so callers get the bare text.
          NumeroBolla = CType(.GetString(Indice).Trim, SqlTypes.SqlString)
          Indice += 1
          DataBolla = .GetDateTime(Indice)
          Indice += 1
          DataDecorrenzaGaranzia = .GetDateTime(Indice)
          Indice += 1
          ' GetByte matches a tinyint column, so the warranty duration ranges from 0 to 255
          ' months. A wider integer column in the table would make this call throw
          ' InvalidCastException.
          DurataGaranziaMesi = .GetByte(Indice)
          Indice += 1
          DescrizioneHardware = CType(.GetString(Indice).Trim, SqlTypes.SqlString)
          Indice += 1
          AttivaAssistenza = .GetBoolean(Indice)
          Indice += 1
          AttivaAggiornamentoAutomatico = .GetBoolean(Indice)
          Indice += 1
          NomeNetBIOS = CType(.GetString(Indice).Trim, SqlTypes.SqlString)
          Indice += 1
          DominioWorkgroup = CType(.GetString(Indice).Trim, SqlTypes.SqlString)
          Indice += 1
          DataUltimoAggiornamentoAutomatico = .GetDateTime(Indice)
          Indice += 1
          DataUltimaLogin = .GetDateTime(Indice)
          '
          ' utente potrebbe essere in questo formato
          '
          'DOMINIO\spe..     <= nome tradotto
          '
          ' dove \spe... significa: dominio\FFFFFFFF-FFFF-FFFF..
          '
          Indice += 1
          ' Unlike the other string columns, a NULL LoginUtente at ordinal 29 does not abort the
          ' read. The exception from GetString is caught here and the output takes a fixed marker
          ' instead.
          Try
            LoginUtente = CType(.GetString(Indice).Trim, SqlTypes.SqlString)
          Catch ExceptionSQL As Exception
            ' The marker keeps the domain-backslash-name shape, with "---" on each side of the
            ' backslash.
            LoginUtente = CType("---\---", SqlTypes.SqlString)
          End Try
          Indice += 1
          NomeUtente = CType(.GetString(Indice).Trim, SqlTypes.SqlString)
          Indice += 1
          NomeSistemaOperativo = CType(.GetString(Indice).Trim, SqlTypes.SqlString)
          Indice += 1
          VersioneSistemaOperativo = CType(.GetString(Indice).Trim, SqlTypes.SqlString)
          Indice += 1
          ServicePackSistemaOperativo = CType(.GetString(Indice).Trim, SqlTypes.SqlString)
          Indice += 1
          LinguaSistemaOperativo = CType(.GetString(Indice).Trim, SqlTypes.SqlString)
          Indice += 1
          ' GetInt64 requires a bigint column, and the GetInt16 calls below require smallint ones.
          ' The reader does no widening or narrowing, so a column type change must be mirrored
          ' here and in the matching parameter type.
          RAM = .GetInt64(Indice)
          Indice += 1
          TipoCPU = CType(.GetString(Indice).Trim, SqlTypes.SqlString)
          Indice += 1
          NumeroCPU = .GetInt16(Indice)
          Indice += 1
          NumeroCore = .GetInt16(Indice)
          Indice += 1
          NumeroVCPU = .GetInt16(Indice)
          Indice += 1
          VelocitàCPU = .GetInt16(Indice)
          Indice += 1
          SerialNumber = CType(.GetString(Indice).Trim, SqlTypes.SqlString)
          Indice += 1
          SerialNumberRilevato = CType(.GetString(Indice).Trim, SqlTypes.SqlString)
          Indice += 1
          SerialNumber2 = CType(.GetString(Indice).Trim, SqlTypes.SqlString)
          Indice += 1
          VersioneBIOS = CType(.GetString(Indice).Trim, SqlTypes.SqlString)
          Indice += 1
          DataBIOS = .GetDateTime(Indice)
          Indice += 1
          PasswordBIOS = CType(.GetString(Indice).Trim, SqlTypes.SqlString)
          Indice += 1
          Matricola = CType(.GetString(Indice).Trim, SqlTypes.SqlString)
          Indice += 1
          MatricolaRilevata = CType(.GetString(Indice).Trim, SqlTypes.SqlString)
          Indice += 1
          Note = CType(.GetString(Indice).Trim, SqlTypes.SqlString)
          Indice += 1
          UUID = .GetGuid(Indice)
          Indice += 1
          UUIDRilevato = .GetGuid(Indice)
          Indice += 1
          DescrizioneProduttoreRilevata = CType(.GetString(Indice).Trim, SqlTypes.SqlString)
          Indice += 1
          DescrizioneModelloRilevata = CType(.GetString(Indice).Trim, SqlTypes.SqlString)
          Indice += 1
          ' The three flags are SID and note pairs at consecutive ordinals 54 to 59, always read
          ' GUID first and then note.
          SIDFlag1Hardware = .GetGuid(Indice)
          Indice += 1
          NoteFlag1Hardware = CType(.GetString(Indice).Trim, SqlTypes.SqlString)
          Indice += 1
          SIDFlag2Hardware = .GetGuid(Indice)
          Indice += 1
          NoteFlag2Hardware = CType(.GetString(Indice).Trim, SqlTypes.SqlString)
          Indice += 1
          SIDFlag3Hardware = .GetGuid(Indice)
          Indice += 1
          NoteFlag3Hardware = CType(.GetString(Indice).Trim, SqlTypes.SqlString)
          Indice += 1
          IMEI = CType(.GetString(Indice).Trim, SqlTypes.SqlString)
          Indice += 1
          IMEI2 = CType(.GetString(Indice).Trim, SqlTypes.SqlString)
          Indice += 1
          PUK = CType(.GetString(Indice).Trim, SqlTypes.SqlString)
          Indice += 1
          PIN = CType(.GetString(Indice).Trim, SqlTypes.SqlString)
          Indice += 1
          MSISDN = CType(.GetString(Indice).Trim, SqlTypes.SqlString)
          Indice += 1
          '
          ' utente potrebbe essere in questo formato
          '
          'DOMINIO\spe..     <= nome tradotto
          '
          ' dove \spe... significa: dominio\FFFFFFFF-FFFF-FFFF..
          '
          Try
            ' Ordinal 65 holds suser_sname of SIDOperatoreModifica. When that identifier no longer
            ' maps to a login, the function returns NULL and GetString throws. The Catch then
            ' substitutes the marker so the remaining columns are still read.
            LoginOperatoreModifica = CType(.GetString(Indice).Trim, SqlTypes.SqlString)
          Catch ExceptionSQL As Exception
            LoginOperatoreModifica = CType("---\---", SqlTypes.SqlString)
          End Try
          Indice += 1
          DataModifica = .GetDateTime(Indice)
          Indice += 1
          '
          ' utente potrebbe essere in questo formato
          '
          'DOMINIO\spe..     <= nome tradotto
          '
          ' dove \spe... significa: dominio\FFFFFFFF-FFFF-FFFF..
          '
          Try
            ' Same fallback for the creator login at ordinal 67, so the read still reaches
            ' DataCreazione at 68, the last column.
            LoginOperatoreCreazione = CType(.GetString(Indice).Trim, SqlTypes.SqlString)
          Catch ExceptionSQL As Exception
            LoginOperatoreCreazione = CType("---\---", SqlTypes.SqlString)
          End Try
          Indice += 1
          ' This is the last ordinal. Any column appended to the select must be read after this
          ' line to keep the sequence aligned.
          DataCreazione = .GetDateTime(Indice)

        Else
          ' No row matched, so the outputs are reset to placeholders and the caller gets defined
          ' values instead of its own inputs.
          SIDPostazione = CType(GUID_NULLO, SqlTypes.SqlGuid)
          SIDTipoHardware = CType(GUID_NULLO, SqlTypes.SqlGuid)
          SIDProduttoreHardware = CType(GUID_NULLO, SqlTypes.SqlGuid)
          SIDModelloHardware = CType(GUID_NULLO, SqlTypes.SqlGuid)
          EreditaProprietarioDaPostazione = False
          EreditaCentriCostoDaProprietario = False
          SIDPostazioneProprietario = CType(GUID_NULLO, SqlTypes.SqlGuid)
          SIDCentroCosto = CType(GUID_NULLO, SqlTypes.SqlGuid)
          SIDCentroSubCosto = CType(GUID_NULLO, SqlTypes.SqlGuid)
          SIDCentroSubSubCosto = CType(GUID_NULLO, SqlTypes.SqlGuid)
          SIDFornitoreSupporto = CType(GUID_NULLO, SqlTypes.SqlGuid)
          SIDContratto = CType(GUID_NULLO, SqlTypes.SqlGuid)
          SIDPriorità = CType(GUID_NULLO, SqlTypes.SqlGuid)
          SIDCopertura = CType(GUID_NULLO, SqlTypes.SqlGuid)
          SIDTipoGruppoSupporto1 = CType(GUID_NULLO, SqlTypes.SqlGuid)
          SIDTipoGruppoSupporto2 = CType(GUID_NULLO, SqlTypes.SqlGuid)
          SIDGruppoSupporto = CType(GUID_NULLO, SqlTypes.SqlGuid)
          SIDFornitoreAcquisto = CType(GUID_NULLO, SqlTypes.SqlGuid)
          ' Strings are empty here rather than holding an error message, which is what separates a
          ' missing hardware record from a failed query.
          NumeroBolla = CType("", SqlTypes.SqlString)
          DataBolla = DATA_DUMMY
          DataDecorrenzaGaranzia = DATA_DUMMY
          DurataGaranziaMesi = 0
          DescrizioneHardware = CType("", SqlTypes.SqlString)
          AttivaAssistenza = False
          AttivaAggiornamentoAutomatico = False
          NomeNetBIOS = CType("", SqlTypes.SqlString)
          DominioWorkgroup = CType("", SqlTypes.SqlString)
          DataUltimoAggiornamentoAutomatico = DATA_DUMMY
          DataUltimaLogin = DATA_DUMMY
          LoginUtente = CType("", SqlTypes.SqlString)
          NomeUtente = CType("", SqlTypes.SqlString)
          NomeSistemaOperativo = CType("", SqlTypes.SqlString)
          VersioneSistemaOperativo = CType("", SqlTypes.SqlString)
          ServicePackSistemaOperativo = CType("", SqlTypes.SqlString)
          LinguaSistemaOperativo = CType("", SqlTypes.SqlString)
          RAM = 0
          TipoCPU = CType("", SqlTypes.SqlString)
          NumeroCPU = 0
          NumeroCore = 0
          NumeroVCPU = 0
          VelocitàCPU = 0
          SerialNumber = CType("", SqlTypes.SqlString)
          SerialNumberRilevato = CType("", SqlTypes.SqlString)
          SerialNumber2 = CType("", SqlTypes.SqlString)
          VersioneBIOS = CType("", SqlTypes.SqlString)
          DataBIOS = DATA_DUMMY
          PasswordBIOS = CType("", SqlTypes.SqlString)
          Matricola = CType("", SqlTypes.SqlString)
          MatricolaRilevata = CType("", SqlTypes.SqlString)
          Note = CType("", SqlTypes.SqlString)
          UUID = CType(GUID_NULLO, SqlTypes.SqlGuid)
          UUIDRilevato = CType(GUID_NULLO, SqlTypes.SqlGuid)
          DescrizioneProduttoreRilevata = CType("", SqlTypes.SqlString)
          DescrizioneModelloRilevata = CType("", SqlTypes.SqlString)
          SIDFlag1Hardware = CType(GUID_NULLO, SqlTypes.SqlGuid)
          NoteFlag1Hardware = CType("", SqlTypes.SqlString)
          SIDFlag2Hardware = CType(GUID_NULLO, SqlTypes.SqlGuid)
          NoteFlag2Hardware = CType("", SqlTypes.SqlString)
          SIDFlag3Hardware = CType(GUID_NULLO, SqlTypes.SqlGuid)
          NoteFlag3Hardware = CType("", SqlTypes.SqlString)
          IMEI = CType("", SqlTypes.SqlString)
          IMEI2 = CType("", SqlTypes.SqlString)
          PUK = CType("", SqlTypes.SqlString)
          PIN = CType("", SqlTypes.SqlString)
          MSISDN = CType("", SqlTypes.SqlString)
          ' The login outputs are empty here rather than the "---\---" marker. That marker appears
          ' only for a found row whose login cannot be read.
          LoginOperatoreModifica = CType("", SqlTypes.SqlString)
          DataModifica = DATA_DUMMY
          LoginOperatoreCreazione = CType("", SqlTypes.SqlString)
          DataCreazione = DATA_DUMMY
        End If
        Finally
        ' Closing the reader frees the connection for the next command, since an open reader keeps
        ' it busy. This runs after a successful read, after the placeholder branch and when a read
        ' throws.
        .Close()
        End Try
      End With
    End If

  End Sub

#End Region

End Class
