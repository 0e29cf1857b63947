Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures

Partial Module LetturaOggettiEValori


#Region "Lettura dati Hardware"

  ''' <summary>
  ''' Viene letto il record di una organizzazione 
  ''' nella quale sono specificati i dati
  ''' </summary>
  ''' <param name="NomeServer">
  ''' Nome del server di rete sul quale deve essere eseguita la stored procedure
  ''' </param>
  ''' <param name="NomeDataBase">
  ''' Nome del database di rete sul quale deve essere eseguita la stored procedure
  ''' </param>
  ''' <param name="ConnectionTimeOut">
  ''' Durata massima di connessione al database (12 - 1200)
  ''' </param>
  ''' <param name="SIDOrganizzazione">
  ''' SID della organizzazione
  ''' </param>
  ''' <param name="SIDHardware">
  ''' SID Hardware
  ''' </param>
  ''' <param name="SIDPostazione">
  ''' SID della postazione nella quale l'hardware risulta collegato
  ''' </param>
  ''' <param name="DescrizioneHardware">
  ''' Descrizione dell'Hardware
  ''' </param>
  ''' <param name="NomeNetBIOS">
  ''' Nome assegnato al computer nell'ambito del dominio 
  ''' </param>
  ''' <param name="SerialNumber">
  ''' Serial Number 
  ''' </param>
  ''' <param name="Matricola">
  ''' Numero di Matricola assegnato 
  ''' </param>
  ''' <param name="SIDCentroCosto">
  ''' SID del centro di costo associato
  ''' </param>
  ''' <param name="SIDCentroSubCosto">
  ''' SID del sottocentro di costo associato
  ''' </param>
  ''' <param name="SIDCentroSubSubCosto">
  ''' SID del sotto-sotto-centro di costo associato
  ''' </param>
  ''' <param name="SIDTipoHardware">
  ''' SID del tipo di Hardware
  ''' </param>
  ''' <param name="SIDProduttoreHardware">
  ''' SID del produttore dell'hardware
  ''' </param>
  ''' <param name="SIDModelloHardware">
  ''' SID del modello 
  ''' </param>
  ''' <param name="SIDFornitore">
  ''' SID del fornitore di beni
  ''' </param>
  ''' <param name="SIDContratto">
  ''' SID contratto di Manutenzione associato
  ''' </param>
  ''' <param name="SIDPriorità">
  ''' SID priorità dell'hardware
  ''' </param>
  ''' <param name="SIDCopertura">
  ''' SID della copertura del contratto di manutenzione associato
  ''' </param>
  ''' <param name="DataDecorrenzaGaranzia">
  ''' Data di decorrenza della garanzia
  ''' </param>
  ''' <param name="DurataGaranziaMesi">
  ''' Durata della garanzia di vendita (in mesi)
  ''' </param>
  ''' <param name="DataBolla">
  ''' Data della bolla di trasporto con la quale è stato ricevuto l'hardware
  ''' </param>
  ''' <param name="NumeroBolla">
  ''' Numero della bolla di trasporto con la quale è stato ricevuto l'hardware
  ''' </param>
  ''' <param name="Note">
  ''' Informazioni aggiuntive
  ''' </param>
  ''' <param name="NomeSistemaOperativo">
  ''' Nome del sistema operativo rilevato nel momento dell'ultimo scanning del computer
  ''' </param>
  ''' <param name="VersioneSistemaOperativo">
  ''' Versione del sistema operativo rilevato nel momento dell'ultimo scanning del computer
  ''' </param>
  ''' <param name="ServicePackSistemaOperativo">
  '''  Service Pack, se installato, del sistema operativo 
  ''' </param>
  ''' <param name="LinguaSistemaOperativo">
  ''' Lingua del sistema operativo 
  ''' </param>
  ''' <param name="VersioneBIOS">
  ''' Versione del BIOS (System BIOS)
  ''' </param>
  ''' <param name="DataBIOS">
  ''' Data di rilascio della specifica versione del BIOS
  ''' </param>
  ''' <param name="RAM">
  ''' Quantità di RAM presente sul sistema (in byte)
  ''' </param>
  ''' <param name="NumeroCPU">
  ''' Numero di CPU rilevate sul computer
  ''' </param>
  ''' <param name="NumeroCore">
  ''' Numero di Core delle CPU
  ''' </param>
  ''' <param name="NumeroVCPU">
  ''' Numero di CPU virtuali 
  ''' </param>
  ''' <param name="TipoCPU">
  ''' Maneggio del tipo di CPU 
  ''' </param>
  ''' <param name="VelocitàCPU">
  ''' Velocità delle CPU, espressa in MHz 
  ''' </param>
  ''' <param name="DominioWorkgroup">
  ''' Nome del dominio oppure del workgroup al quale il 
  ''' computer appartiene
  ''' </param>
  ''' <param name="IndirizzoMAC">
  ''' Indirizzo MAC della scheda di rete
  ''' </param>
  ''' <param name="IndirizzoIPv4">
  ''' Indirizzo IP versione 4
  ''' </param>
  ''' <param name="IndirizzoIPv6">
  ''' Indirizzo IP versione 6
  ''' </param>
  ''' <param name="UUID">
  ''' Universal Unique IDentification 
  ''' </param>
  ''' <param name="IMEI">
  ''' International Mobile Equipment Identity
  ''' </param>
  ''' <param name="PUK">
  ''' Personal Unlocking Key
  ''' </param>
  ''' <param name="MSISDN">
  ''' MSISDN Mobile Subscriber Integrated Services Digital Network
  ''' </param>
  ''' <param name="SIDFlag1Hardware">
  ''' SID del flag facoltativo 1
  ''' </param>
  ''' <param name="NoteFlag1Hardware">
  ''' Note associate al flag 1
  ''' </param>
  ''' <param name="SIDFlag2Hardware">
  ''' SID del flag facoltativo 2
  ''' </param>
  ''' <param name="NoteFlag2Hardware">
  ''' Note associate al flag 2
  ''' </param>
  ''' <param name="SIDFlag3Hardware">
  ''' SID del flag facoltativo 3
  ''' </param>
  ''' <param name="NoteFlag3Hardware">
  ''' Note associate al flag 3
  ''' </param>
  Public Function LeggiOggettoHardwarePerModuloHardware302(
                                                          NomeServer As String,
                                                          NomeDataBase As String,
                                                          ConnectionTimeOut As Short,
                                                          SIDOrganizzazione As Guid,
                                                          SIDHardware As Guid,
                                                          ByRef SIDPostazione As Guid,
                                                          ByRef DescrizioneHardware As String,
                                                          ByRef NomeNetBIOS As String,
                                                          ByRef SerialNumber As String,
                                                          ByRef Matricola As String,
                                                          ByRef SIDCentroCosto As Guid,
                                                          ByRef SIDCentroSubCosto As Guid,
                                                          ByRef SIDCentroSubSubCosto As Guid,
                                                          ByRef SIDTipoHardware As Guid,
                                                          ByRef SIDProduttoreHardware As Guid,
                                                          ByRef SIDModelloHardware As Guid,
                                                          ByRef SIDFornitore As Guid,
                                                          ByRef SIDContratto As Guid,
                                                          ByRef SIDPriorità As Guid,
                                                          ByRef SIDCopertura As Guid,
                                                          ByRef SIDGruppoSupporto As Guid,
                                                          ByRef DataDecorrenzaGaranzia As Date,
                                                          ByRef DurataGaranziaMesi As Byte,
                                                          ByRef DataBolla As Date,
                                                          ByRef NumeroBolla As String,
                                                          ByRef Note As String,
                                                          ByRef NomeSistemaOperativo As String,
                                                          ByRef VersioneSistemaOperativo As String,
                                                          ByRef ServicePackSistemaOperativo As String,
                                                          ByRef LinguaSistemaOperativo As String,
                                                          ByRef VersioneBIOS As String,
                                                          ByRef DataBIOS As Date,
                                                          ByRef RAM As Long,
                                                          ByRef NumeroCPU As Short,
                                                          ByRef NumeroCore As Short,
                                                          ByRef NumeroVCPU As Short,
                                                          ByRef TipoCPU As String,
                                                          ByRef VelocitàCPU As Short,
                                                          ByRef DominioWorkgroup As String,
                                                          ByRef IndirizzoMAC As String,
                                                          ByRef IndirizzoIPv4 As String,
                                                          ByRef IndirizzoIPv6 As String,
                                                          ByRef UUID As Guid,
                                                          ByRef IMEI As String,
                                                          ByRef PUK As String,
                                                          ByRef MSISDN As String,
                                                          ByRef SIDFlag1Hardware As Guid,
                                                          ByRef NoteFlag1Hardware As String,
                                                          ByRef SIDFlag2Hardware As Guid,
                                                          ByRef NoteFlag2Hardware As String,
                                                          ByRef SIDFlag3Hardware As Guid,
                                                          ByRef NoteFlag3Hardware As String,
                                                          ByRef SIDPostazioneProprietario As Guid
                                              ) As Boolean


    ' This sentinel is written into every date output when no data is read. Callers can tell a
    ' missing date from a real one by comparing it with 1 January 1800.
    Dim DataNulla As Date = #1/1/1800#
    Dim DBConnessione As SqlConnection
    Dim DBComando As SqlCommand
    Dim DBLettore As SqlDataReader = Nothing

    Dim ErroreDiEsecuzione As Boolean

    Dim Condizione As String = ""
    Dim indice As Integer

    Dim SPt As New SP(ConnectionTimeOut)

    ' The connection string comes from the server and database names and from the timeout given to
    ' SP. The connection is opened separately below so a failure can be turned into fallback
    ' outputs instead of an exception.
    DBConnessione = New SqlConnection(SPt.StringaConnessione(NomeServer, NomeDataBase))

    Try
      DBConnessione.Open()
    Catch Errore As Exception
      ' The connection failed to open. The exception text goes into every text output so it
      ' appears on the printed report in place of the data. Numbers are set to 0, dates to
      ' DataNulla, and UUID and the flag SIDs to GUID_NULLO. The query is then skipped and the
      ' function returns False. As in the missing-record branch, IMEI and the SID outputs other
      ' than UUID and the flags keep the caller's values.
      ErroreDiEsecuzione = True
      NomeNetBIOS = Errore.Message
      SerialNumber = Errore.Message
      Matricola = Errore.Message
      DataDecorrenzaGaranzia = DataNulla
      DurataGaranziaMesi = 0
      DataBolla = DataNulla
      NumeroBolla = Errore.Message
      Note = Errore.Message
      NomeSistemaOperativo = Errore.Message
      VersioneSistemaOperativo = Errore.Message
      ServicePackSistemaOperativo = Errore.Message
      LinguaSistemaOperativo = Errore.Message
      VersioneBIOS = Errore.Message
      DataBIOS = DataNulla
      RAM = 0
      NumeroCPU = 0
      NumeroCore = 0
      NumeroVCPU = 0
      TipoCPU = Errore.Message
      VelocitàCPU = 0
      DominioWorkgroup = Errore.Message
      IndirizzoMAC = Errore.Message
      IndirizzoIPv4 = Errore.Message
      IndirizzoIPv6 = Errore.Message
      UUID = GUID_NULLO
      DescrizioneHardware = Errore.Message
      PUK = Errore.Message
      MSISDN = Errore.Message
      SIDFlag1Hardware = GUID_NULLO
      NoteFlag1Hardware = Errore.Message
      SIDFlag2Hardware = GUID_NULLO
      NoteFlag2Hardware = Errore.Message
      SIDFlag3Hardware = GUID_NULLO
      NoteFlag3Hardware = Errore.Message
    End Try

    ' The query is built only when the connection opened. Otherwise all fallback outputs have
    ' already been filled.
    If ErroreDiEsecuzione = False Then
      ' The order of this select list fixes the index of each value read below. It differs from
      ' the order of the parameters in the signature: DescrizioneHardware is the second output but
      ' column 37.
      Condizione = "Select SIDPostazione, NomeNetBIOS, SerialNumber, Matricola,"
      Condizione &= "  SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto,"
      Condizione &= "  SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware,"
      Condizione &= "  SIDFornitore, SIDContratto, SIDPriorità, SIDCopertura,"
      Condizione &= "  SIDGruppoSupporto, DataDecorrenzaGaranzia, DurataGaranziaMesi,"
      Condizione &= "  DataBolla, NumeroBolla, Note, NomeSistemaOperativo,"
      Condizione &= "  VersioneSistemaOperativo, ServicePackSistemaOperativo,"
      Condizione &= "  LinguaSistemaOperativo, VersioneBIOS, DataBIOS,"
      Condizione &= "  RAM, NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU,"
      Condizione &= "  DominioWorkgroup, IndirizzoMAC, IndirizzoIPv4, IndirizzoIPv6, UUID, DescrizioneHardware,"
      Condizione &= "  IMEI, PUK, MSISDN, SIDFlag1Hardware, NoteFlag1Hardware, SIDFlag2Hardware, NoteFlag2Hardware, SIDFlag3Hardware, NoteFlag3Hardware,"
      Condizione &= "  SIDPostazioneProprietario"
      Condizione &= " from Hardware"
      ' The record is identified by both organisation and hardware SID. A hardware SID that
      ' belongs to another organisation is therefore treated as missing.
      Condizione &= " where SIDOrganizzazione = @SIDOrganizzazione"
      Condizione &= "   and SIDHardware = @SIDHardware"

      DBComando = New SqlCommand(Condizione, DBConnessione)
      ' The SIDs are passed as parameters rather than concatenated into the SQL text. AddWithValue
      ' infers uniqueidentifier from the Guid values.
      DBComando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
      DBComando.Parameters.AddWithValue("@SIDHardware", SIDHardware)

      Try
        DBLettore = DBComando.ExecuteReader
      Catch Errore As Exception
        ' A query failure is handled like a connection failure: the same outputs receive the
        ' exception text or neutral values, and the function returns False. The connection opened
        ' above is still closed further down.
        ErroreDiEsecuzione = True
        NomeNetBIOS = Errore.Message
        SerialNumber = Errore.Message
        Matricola = Errore.Message
        DataDecorrenzaGaranzia = DataNulla
        DurataGaranziaMesi = 0
        DataBolla = DataNulla
        NumeroBolla = Errore.Message
        Note = Errore.Message
        NomeSistemaOperativo = Errore.Message
        VersioneSistemaOperativo = Errore.Message
        ServicePackSistemaOperativo = Errore.Message
        LinguaSistemaOperativo = Errore.Message
        VersioneBIOS = Errore.Message
        DataBIOS = DataNulla
        RAM = 0
        NumeroCPU = 0
        NumeroCore = 0
        NumeroVCPU = 0
        TipoCPU = Errore.Message
        VelocitàCPU = 0
        DominioWorkgroup = Errore.Message
        IndirizzoMAC = Errore.Message
        IndirizzoIPv4 = Errore.Message
        IndirizzoIPv6 = Errore.Message
        UUID = GUID_NULLO
        DescrizioneHardware = Errore.Message
        PUK = Errore.Message
        MSISDN = Errore.Message
        SIDFlag1Hardware = GUID_NULLO
        NoteFlag1Hardware = Errore.Message
        SIDFlag2Hardware = GUID_NULLO
        NoteFlag2Hardware = Errore.Message
        SIDFlag3Hardware = GUID_NULLO
        NoteFlag3Hardware = Errore.Message
      End Try

      ' Reading starts only if ExecuteReader succeeded. DBLettore is still Nothing otherwise.
      Try
      If ErroreDiEsecuzione = False Then
        With DBLettore
          ' Typed getters do not convert and do not accept NULL. Each column must hold a non-null
          ' value of the matching SQL type, otherwise the call throws: uniqueidentifier for
          ' GetGuid, tinyint for GetByte, smallint for GetInt16, bigint for GetInt64 and a
          ' character type for GetString. Such an exception is not caught in this function and
          ' reaches the caller instead of filling the outputs with fallback values.
          If .HasRows Then
            ' Only the first row is read. The filter on organisation and hardware SID is expected
            ' to identify a single record.
            .Read()

            indice = 0

            ' Columns are read by position, so indice must step through the select list in exactly
            ' the order written above. Inserting, removing or reordering a column in the query
            ' without moving the matching read here shifts every later value onto the wrong
            ' output. The 48 columns run from index 0 (SIDPostazione) to 47
            ' (SIDPostazioneProprietario).
            SIDPostazione = .GetGuid(indice)
            indice += 1
            ' Trim removes leading and trailing spaces so printed values carry no surrounding
            ' blanks from the stored text.
            NomeNetBIOS = Trim(.GetString(indice))
            indice += 1
            SerialNumber = Trim(.GetString(indice))
            indice += 1
            Matricola = Trim(.GetString(indice))
            indice += 1
            SIDCentroCosto = .GetGuid(indice)
            indice += 1
            SIDCentroSubCosto = .GetGuid(indice)
            indice += 1
            SIDCentroSubSubCosto = .GetGuid(indice)
            indice += 1
            SIDTipoHardware = .GetGuid(indice)
            indice += 1
            SIDProduttoreHardware = .GetGuid(indice)
            indice += 1
            SIDModelloHardware = .GetGuid(indice)
            indice += 1
            SIDFornitore = .GetGuid(indice)
            indice += 1
            SIDContratto = .GetGuid(indice)
            indice += 1
            SIDPriorità = .GetGuid(indice)
            indice += 1
            SIDCopertura = .GetGuid(indice)
            indice += 1
            SIDGruppoSupporto = .GetGuid(indice)
            indice += 1
            DataDecorrenzaGaranzia = .GetDateTime(indice)
            indice += 1
            ' Warranty duration in months fits a Byte, 0 to 255. A three-year warranty is 36.
            DurataGaranziaMesi = .GetByte(indice)
            indice += 1
            DataBolla = .GetDateTime(indice)
            indice += 1
            NumeroBolla = Trim(.GetString(indice))
            indice += 1
            Note = Trim(.GetString(indice))
            indice += 1
            NomeSistemaOperativo = Trim(.GetString(indice))
            indice += 1
            VersioneSistemaOperativo = Trim(.GetString(indice))
            indice += 1
            ServicePackSistemaOperativo = Trim(.GetString(indice))
            indice += 1
            LinguaSistemaOperativo = Trim(.GetString(indice))
            indice += 1
            VersioneBIOS = Trim(.GetString(indice))
            indice += 1
            DataBIOS = .GetDateTime(indice)
            indice += 1
            ' RAM is in bytes and is read as a 64-bit integer because common sizes exceed Int32.
            ' For example, 8 GB is 8,589,934,592 bytes, above the Int32 maximum of 2,147,483,647.
            RAM = .GetInt64(indice)
            indice += 1
            ' CPU, core and virtual CPU counts are Short and need smallint columns. A value read
            ' from an int column would throw rather than be narrowed.
            NumeroCPU = .GetInt16(indice)
            indice += 1
            NumeroCore = .GetInt16(indice)
            indice += 1
            NumeroVCPU = .GetInt16(indice)
            indice += 1
            TipoCPU = Trim(.GetString(indice))
            indice += 1
            ' Speed in MHz is held in a Short, so values stay within 32,767. A 3.6 GHz processor
            ' is stored as 3600.
            VelocitàCPU = .GetInt16(indice)
            indice += 1
            DominioWorkgroup = Trim(.GetString(indice))
            indice += 1
            ' MAC and IP addresses are read as text. These three columns exist only in this
            ' variant and must stay between DominioWorkgroup and UUID in the select list.
            IndirizzoMAC = Trim(.GetString(indice))
            indice += 1
            IndirizzoIPv4 = Trim(.GetString(indice))
            indice += 1
            IndirizzoIPv6 = Trim(.GetString(indice))
            indice += 1
            ' UUID is read as a Guid, so its column must be uniqueidentifier, not text.
            UUID = .GetGuid(indice)
            indice += 1
            DescrizioneHardware = Trim(.GetString(indice))
            indice += 1
            IMEI = Trim(.GetString(indice))
            indice += 1
            PUK = Trim(.GetString(indice))
            indice += 1
            MSISDN = Trim(.GetString(indice))

            indice += 1
            ' The three optional flags are fixed pairs, each a SID followed by its note. The reads
            ' must alternate in the same order as the select list.
            SIDFlag1Hardware = .GetGuid(indice)
            indice += 1
            NoteFlag1Hardware = Trim(.GetString(indice))
            indice += 1
            SIDFlag2Hardware = .GetGuid(indice)
            indice += 1
            NoteFlag2Hardware = Trim(.GetString(indice))
            indice += 1
            SIDFlag3Hardware = .GetGuid(indice)
            indice += 1
            NoteFlag3Hardware = Trim(.GetString(indice))

            indice += 1
            ' This is the last column of the select list. A column appended to the query must be
            ' read after this one.
            SIDPostazioneProprietario = .GetGuid(indice)

          Else
            ' No record exists for this organisation and hardware. Text outputs receive the
            ' requested SIDHardware as a string so the printed report shows which item was
            ' missing, numbers become 0 and dates DataNulla. The function still returns True in
            ' this case. SIDPostazione, SIDGruppoSupporto, SIDPostazioneProprietario, IMEI and the
            ' cost centre, type, producer, model, supplier, contract, priority and coverage SIDs
            ' are not assigned here and keep the values the caller passed in.
            NomeNetBIOS = SIDHardware.ToString
            SerialNumber = SIDHardware.ToString
            Matricola = SIDHardware.ToString
            DataDecorrenzaGaranzia = DataNulla
            DurataGaranziaMesi = 0
            DataBolla = DataNulla
            NumeroBolla = SIDHardware.ToString
            Note = SIDHardware.ToString
            NomeSistemaOperativo = SIDHardware.ToString
            VersioneSistemaOperativo = SIDHardware.ToString
            ServicePackSistemaOperativo = SIDHardware.ToString
            LinguaSistemaOperativo = SIDHardware.ToString
            VersioneBIOS = SIDHardware.ToString
            DataBIOS = DataNulla
            RAM = 0
            NumeroCPU = 0
            NumeroCore = 0
            NumeroVCPU = 0
            TipoCPU = SIDHardware.ToString
            VelocitàCPU = 0
            DominioWorkgroup = SIDHardware.ToString
            IndirizzoMAC = SIDHardware.ToString
            IndirizzoIPv4 = SIDHardware.ToString
            IndirizzoIPv6 = SIDHardware.ToString
            UUID = GUID_NULLO
            DescrizioneHardware = SIDHardware.ToString
            PUK = SIDHardware.ToString
            MSISDN = SIDHardware.ToString
            SIDFlag1Hardware = GUID_NULLO
            NoteFlag1Hardware = SIDHardware.ToString
            SIDFlag2Hardware = GUID_NULLO
            NoteFlag2Hardware = SIDHardware.ToString
            SIDFlag3Hardware = GUID_NULLO
            NoteFlag3Hardware = SIDHardware.ToString
          End If

          ' This is reached only after a successful ExecuteReader. The reader is closed before the
          ' connection it runs on.
          .Close()

        End With
      End If

      Finally
        If DBLettore IsNot Nothing Then DBLettore.Close()
      ' This runs whenever the connection opened, including after a failed ExecuteReader, so the
      ' connection is released on both outcomes of the query.
      DBConnessione.Close()
      End Try

    End If

    ' True means the query ran, whether or not a record was found. False follows only a failure to
    ' open the connection or to execute the query.
    Return Not ErroreDiEsecuzione
  End Function

  ''' <summary>
  ''' Viene letto il record di una organizzazione 
  ''' nella quale sono specificati i dati
  ''' </summary>
  ''' <param name="NomeServer">
  ''' Nome del server di rete sul quale deve essere eseguita la stored procedure
  ''' </param>
  ''' <param name="NomeDataBase">
  ''' Nome del database di rete sul quale deve essere eseguita la stored procedure
  ''' </param>
  ''' <param name="ConnectionTimeOut">
  ''' Durata massima di connessione al database (12 - 1200)
  ''' </param>
  ''' <param name="SIDOrganizzazione">
  ''' SID della organizzazione
  ''' </param>
  ''' <param name="SIDHardware">
  ''' SID Hardware
  ''' </param>
  ''' <param name="SIDPostazione">
  ''' SID della postazione nella quale l'hardware risulta collegato
  ''' </param>
  ''' <param name="DescrizioneHardware">
  ''' Descrizione dell'Hardware
  ''' </param>
  ''' <param name="NomeNetBIOS">
  ''' Nome assegnato al computer nell'ambito del dominio 
  ''' </param>
  ''' <param name="SerialNumber">
  ''' Serial Number 
  ''' </param>
  ''' <param name="Matricola">
  ''' Numero di Matricola assegnato 
  ''' </param>
  ''' <param name="SIDCentroCosto">
  ''' SID del centro di costo associato
  ''' </param>
  ''' <param name="SIDCentroSubCosto">
  ''' SID del sottocentro di costo associato
  ''' </param>
  ''' <param name="SIDCentroSubSubCosto">
  ''' SID del sotto-sotto-centro di costo associato
  ''' </param>
  ''' <param name="SIDTipoHardware">
  ''' SID del tipo di Hardware
  ''' </param>
  ''' <param name="SIDProduttoreHardware">
  ''' SID del produttore dell'hardware
  ''' </param>
  ''' <param name="SIDModelloHardware">
  ''' SID del modello 
  ''' </param>
  ''' <param name="SIDFornitore">
  ''' SID del fornitore di beni
  ''' </param>
  ''' <param name="SIDContratto">
  ''' SID contratto di Manutenzione associato
  ''' </param>
  ''' <param name="SIDPriorità">
  ''' SID priorità dell'hardware
  ''' </param>
  ''' <param name="SIDCopertura">
  ''' SID della copertura del contratto di manutenzione associato
  ''' </param>
  ''' <param name="DataDecorrenzaGaranzia">
  ''' Data di decorrenza della garanzia
  ''' </param>
  ''' <param name="DurataGaranziaMesi">
  ''' Durata della garanzia di vendita (in mesi)
  ''' </param>
  ''' <param name="DataBolla">
  ''' Data della bolla di trasporto con la quale è stato ricevuto l'hardware
  ''' </param>
  ''' <param name="NumeroBolla">
  ''' Numero della bolla di trasporto con la quale è stato ricevuto l'hardware
  ''' </param>
  ''' <param name="Note">
  ''' Informazioni aggiuntive
  ''' </param>
  ''' <param name="NomeSistemaOperativo">
  ''' Nome del sistema operativo rilevato nel momento dell'ultimo scanning del computer
  ''' </param>
  ''' <param name="VersioneSistemaOperativo">
  ''' Versione del sistema operativo rilevato nel momento dell'ultimo scanning del computer
  ''' </param>
  ''' <param name="ServicePackSistemaOperativo">
  '''  Service Pack, se installato, del sistema operativo 
  ''' </param>
  ''' <param name="LinguaSistemaOperativo">
  ''' Lingua del sistema operativo 
  ''' </param>
  ''' <param name="VersioneBIOS">
  ''' Versione del BIOS (System BIOS)
  ''' </param>
  ''' <param name="DataBIOS">
  ''' Data di rilascio della specifica versione del BIOS
  ''' </param>
  ''' <param name="RAM">
  ''' Quantità di RAM presente sul sistema (in byte)
  ''' </param>
  ''' <param name="NumeroCPU">
  ''' Numero di CPU rilevate sul computer
  ''' </param>
  ''' <param name="NumeroCore">
  ''' Numero di Core delle CPU
  ''' </param>
  ''' <param name="NumeroVCPU">
  ''' Numero di CPU virtuali 
  ''' </param>
  ''' <param name="TipoCPU">
  ''' Maneggio del tipo di CPU 
  ''' </param>
  ''' <param name="VelocitàCPU">
  ''' Velocità delle CPU, espressa in MHz 
  ''' </param>
  ''' <param name="DominioWorkgroup">
  ''' Nome del dominio oppure del workgroup al quale il 
  ''' computer appartiene
  ''' </param>
  ''' <param name="UUID">
  ''' Universal Unique IDentification 
  ''' </param>
  ''' <param name="IMEI">
  ''' International Mobile Equipment Identity
  ''' </param>
  ''' <param name="PUK">
  ''' Personal Unlocking Key
  ''' </param>
  ''' <param name="MSISDN">
  ''' MSISDN Mobile Subscriber Integrated Services Digital Network
  ''' </param>
  ''' <param name="SIDFlag1Hardware">
  ''' SID del flag facoltativo 1
  ''' </param>
  ''' <param name="NoteFlag1Hardware">
  ''' Note associate al flag 1
  ''' </param>
  ''' <param name="SIDFlag2Hardware">
  ''' SID del flag facoltativo 2
  ''' </param>
  ''' <param name="NoteFlag2Hardware">
  ''' Note associate al flag 2
  ''' </param>
  ''' <param name="SIDFlag3Hardware">
  ''' SID del flag facoltativo 3
  ''' </param>
  ''' <param name="NoteFlag3Hardware">
  ''' Note associate al flag 3
  ''' </param>
  Public Function LeggiOggettoHardwarePerModuloHardware350(
                                                          NomeServer As String,
                                                          NomeDataBase As String,
                                                          ConnectionTimeOut As Short,
                                                          SIDOrganizzazione As Guid,
                                                          SIDHardware As Guid,
                                                          ByRef SIDPostazione As Guid,
                                                          ByRef DescrizioneHardware As String,
                                                          ByRef NomeNetBIOS As String,
                                                          ByRef SerialNumber As String,
                                                          ByRef Matricola As String,
                                                          ByRef SIDCentroCosto As Guid,
                                                          ByRef SIDCentroSubCosto As Guid,
                                                          ByRef SIDCentroSubSubCosto As Guid,
                                                          ByRef SIDTipoHardware As Guid,
                                                          ByRef SIDProduttoreHardware As Guid,
                                                          ByRef SIDModelloHardware As Guid,
                                                          ByRef SIDFornitore As Guid,
                                                          ByRef SIDContratto As Guid,
                                                          ByRef SIDPriorità As Guid,
                                                          ByRef SIDCopertura As Guid,
                                                          ByRef SIDGruppoSupporto As Guid,
                                                          ByRef DataDecorrenzaGaranzia As Date,
                                                          ByRef DurataGaranziaMesi As Byte,
                                                          ByRef DataBolla As Date,
                                                          ByRef NumeroBolla As String,
                                                          ByRef Note As String,
                                                          ByRef NomeSistemaOperativo As String,
                                                          ByRef VersioneSistemaOperativo As String,
                                                          ByRef ServicePackSistemaOperativo As String,
                                                          ByRef LinguaSistemaOperativo As String,
                                                          ByRef VersioneBIOS As String,
                                                          ByRef DataBIOS As Date,
                                                          ByRef RAM As Long,
                                                          ByRef NumeroCPU As Short,
                                                          ByRef NumeroCore As Short,
                                                          ByRef NumeroVCPU As Short,
                                                          ByRef TipoCPU As String,
                                                          ByRef VelocitàCPU As Short,
                                                          ByRef DominioWorkgroup As String,
                                                          ByRef UUID As Guid,
                                                          ByRef IMEI As String,
                                                          ByRef PUK As String,
                                                          ByRef MSISDN As String,
                                                          ByRef SIDFlag1Hardware As Guid,
                                                          ByRef NoteFlag1Hardware As String,
                                                          ByRef SIDFlag2Hardware As Guid,
                                                          ByRef NoteFlag2Hardware As String,
                                                          ByRef SIDFlag3Hardware As Guid,
                                                          ByRef NoteFlag3Hardware As String,
                                                          ByRef SIDPostazioneProprietario As Guid
                                              ) As Boolean

    ' This is the same sentinel date as in the 302 variant, so callers can test both functions'
    ' outputs the same way.
    Dim DataNulla As Date = #1/1/1800#
    Dim DBConnessione As SqlConnection
    Dim DBComando As SqlCommand
    Dim DBLettore As SqlDataReader = Nothing

    Dim ErroreDiEsecuzione As Boolean

    Dim Condizione As String = ""
    Dim indice As Integer

    Dim SPt As New SP(ConnectionTimeOut)

    ' This builds the connection the same way as the 302 variant. The timeout documented for both
    ' is 12 to 1200 seconds.
    DBConnessione = New SqlConnection(SPt.StringaConnessione(NomeServer, NomeDataBase))

    Try
      DBConnessione.Open()
    Catch Errore As Exception
      ' This is the same fallback as the 302 variant, minus the MAC and IP outputs, which this
      ' function does not have.
      ErroreDiEsecuzione = True
      NomeNetBIOS = Errore.Message
      SerialNumber = Errore.Message
      Matricola = Errore.Message
      DataDecorrenzaGaranzia = DataNulla
      DurataGaranziaMesi = 0
      DataBolla = DataNulla
      NumeroBolla = Errore.Message
      Note = Errore.Message
      NomeSistemaOperativo = Errore.Message
      VersioneSistemaOperativo = Errore.Message
      ServicePackSistemaOperativo = Errore.Message
      LinguaSistemaOperativo = Errore.Message
      VersioneBIOS = Errore.Message
      DataBIOS = DataNulla
      RAM = 0
      NumeroCPU = 0
      NumeroCore = 0
      NumeroVCPU = 0
      TipoCPU = Errore.Message
      VelocitàCPU = 0
      DominioWorkgroup = Errore.Message
      UUID = GUID_NULLO
      DescrizioneHardware = Errore.Message
      PUK = Errore.Message
      MSISDN = Errore.Message
      SIDFlag1Hardware = GUID_NULLO
      NoteFlag1Hardware = Errore.Message
      SIDFlag2Hardware = GUID_NULLO
      NoteFlag2Hardware = Errore.Message
      SIDFlag3Hardware = GUID_NULLO
      NoteFlag3Hardware = Errore.Message
    End Try

    If ErroreDiEsecuzione = False Then
      Condizione = "Select SIDPostazione, NomeNetBIOS, SerialNumber, Matricola,"
      Condizione &= "  SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto,"
      Condizione &= "  SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware,"
      Condizione &= "  SIDFornitore, SIDContratto, SIDPriorità, SIDCopertura,"
      Condizione &= "  SIDGruppoSupporto, DataDecorrenzaGaranzia, DurataGaranziaMesi,"
      Condizione &= "  DataBolla, NumeroBolla, Note, NomeSistemaOperativo,"
      Condizione &= "  VersioneSistemaOperativo, ServicePackSistemaOperativo,"
      Condizione &= "  LinguaSistemaOperativo, VersioneBIOS, DataBIOS,"
      Condizione &= "  RAM, NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU,"
      ' Unlike the 302 variant, this list has no MAC or IP columns and holds 45 columns in total.
      ' Keep it aligned with the reads in this function, not with the other one.
      Condizione &= "  DominioWorkgroup, UUID, DescrizioneHardware,"
      Condizione &= "  IMEI, PUK, MSISDN, SIDFlag1Hardware, NoteFlag1Hardware, SIDFlag2Hardware, NoteFlag2Hardware, SIDFlag3Hardware, NoteFlag3Hardware,"
      Condizione &= "  SIDPostazioneProprietario"
      Condizione &= " from Hardware"
      Condizione &= " where SIDOrganizzazione = @SIDOrganizzazione"
      Condizione &= "   and SIDHardware = @SIDHardware"

      ' These are the same parameters and the same organisation-and-hardware filter as the 302
      ' variant.
      DBComando = New SqlCommand(Condizione, DBConnessione)
      DBComando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
      DBComando.Parameters.AddWithValue("@SIDHardware", SIDHardware)

      Try
        DBLettore = DBComando.ExecuteReader
      Catch Errore As Exception
        ErroreDiEsecuzione = True
        NomeNetBIOS = Errore.Message
        SerialNumber = Errore.Message
        Matricola = Errore.Message
        DataDecorrenzaGaranzia = DataNulla
        DurataGaranziaMesi = 0
        DataBolla = DataNulla
        NumeroBolla = Errore.Message
        Note = Errore.Message
        NomeSistemaOperativo = Errore.Message
        VersioneSistemaOperativo = Errore.Message
        ServicePackSistemaOperativo = Errore.Message
        LinguaSistemaOperativo = Errore.Message
        VersioneBIOS = Errore.Message
        DataBIOS = DataNulla
        RAM = 0
        NumeroCPU = 0
        NumeroCore = 0
        NumeroVCPU = 0
        TipoCPU = Errore.Message
        VelocitàCPU = 0
        DominioWorkgroup = Errore.Message
        UUID = GUID_NULLO
        DescrizioneHardware = Errore.Message
        PUK = Errore.Message
        MSISDN = Errore.Message
        SIDFlag1Hardware = GUID_NULLO
        NoteFlag1Hardware = Errore.Message
        SIDFlag2Hardware = GUID_NULLO
        NoteFlag2Hardware = Errore.Message
        SIDFlag3Hardware = GUID_NULLO
        NoteFlag3Hardware = Errore.Message
      End Try

      Try
      If ErroreDiEsecuzione = False Then
        With DBLettore
          ' The typed-getter rules of the 302 variant apply here too. A NULL or mismatched column
          ' throws out of the function.
          If .HasRows Then
            .Read()

            indice = 0

            ' This is the same positional reading as the 302 variant, but that variant has
            ' IndirizzoMAC, IndirizzoIPv4 and IndirizzoIPv6 after DominioWorkgroup and this one
            ' does not. Every column from UUID onward therefore sits three places earlier here:
            ' UUID is index 33 against 36, and SIDPostazioneProprietario is 44 against 47.
            SIDPostazione = .GetGuid(indice)
            indice += 1
            NomeNetBIOS = Trim(.GetString(indice))
            indice += 1
            SerialNumber = Trim(.GetString(indice))
            indice += 1
            Matricola = Trim(.GetString(indice))
            indice += 1
            SIDCentroCosto = .GetGuid(indice)
            indice += 1
            SIDCentroSubCosto = .GetGuid(indice)
            indice += 1
            SIDCentroSubSubCosto = .GetGuid(indice)
            indice += 1
            SIDTipoHardware = .GetGuid(indice)
            indice += 1
            SIDProduttoreHardware = .GetGuid(indice)
            indice += 1
            SIDModelloHardware = .GetGuid(indice)
            indice += 1
            SIDFornitore = .GetGuid(indice)
            indice += 1
            SIDContratto = .GetGuid(indice)
            indice += 1
            SIDPriorità = .GetGuid(indice)
            indice += 1
            SIDCopertura = .GetGuid(indice)
            indice += 1
            SIDGruppoSupporto = .GetGuid(indice)
            indice += 1
            DataDecorrenzaGaranzia = .GetDateTime(indice)
            indice += 1
            DurataGaranziaMesi = .GetByte(indice)
            indice += 1
            DataBolla = .GetDateTime(indice)
            indice += 1
            NumeroBolla = Trim(.GetString(indice))
            indice += 1
            Note = Trim(.GetString(indice))
            indice += 1
            NomeSistemaOperativo = Trim(.GetString(indice))
            indice += 1
            VersioneSistemaOperativo = Trim(.GetString(indice))
            indice += 1
            ServicePackSistemaOperativo = Trim(.GetString(indice))
            indice += 1
            LinguaSistemaOperativo = Trim(.GetString(indice))
            indice += 1
            VersioneBIOS = Trim(.GetString(indice))
            indice += 1
            DataBIOS = .GetDateTime(indice)
            indice += 1
            RAM = .GetInt64(indice)
            indice += 1
            NumeroCPU = .GetInt16(indice)
            indice += 1
            NumeroCore = .GetInt16(indice)
            indice += 1
            NumeroVCPU = .GetInt16(indice)
            indice += 1
            TipoCPU = Trim(.GetString(indice))
            indice += 1
            VelocitàCPU = .GetInt16(indice)
            indice += 1
            DominioWorkgroup = Trim(.GetString(indice))
            indice += 1
            ' UUID immediately follows DominioWorkgroup here, with no MAC or IP reads in between.
            UUID = .GetGuid(indice)
            indice += 1
            DescrizioneHardware = Trim(.GetString(indice))
            indice += 1
            IMEI = Trim(.GetString(indice))
            indice += 1
            PUK = Trim(.GetString(indice))
            indice += 1
            MSISDN = Trim(.GetString(indice))

            indice += 1
            SIDFlag1Hardware = .GetGuid(indice)
            indice += 1
            NoteFlag1Hardware = Trim(.GetString(indice))
            indice += 1
            SIDFlag2Hardware = .GetGuid(indice)
            indice += 1
            NoteFlag2Hardware = Trim(.GetString(indice))
            indice += 1
            SIDFlag3Hardware = .GetGuid(indice)
            indice += 1
            NoteFlag3Hardware = Trim(.GetString(indice))

            indice += 1
            SIDPostazioneProprietario = .GetGuid(indice)

          Else
            ' A missing record follows the same rules as the 302 variant. Text outputs get
            ' SIDHardware, the rest get 0 or DataNulla, the unassigned SIDs and IMEI keep the
            ' caller's values, and the return value stays True.
            NomeNetBIOS = SIDHardware.ToString
            SerialNumber = SIDHardware.ToString
            Matricola = SIDHardware.ToString
            DataDecorrenzaGaranzia = DataNulla
            DurataGaranziaMesi = 0
            DataBolla = DataNulla
            NumeroBolla = SIDHardware.ToString
            Note = SIDHardware.ToString
            NomeSistemaOperativo = SIDHardware.ToString
            VersioneSistemaOperativo = SIDHardware.ToString
            ServicePackSistemaOperativo = SIDHardware.ToString
            LinguaSistemaOperativo = SIDHardware.ToString
            VersioneBIOS = SIDHardware.ToString
            DataBIOS = DataNulla
            RAM = 0
            NumeroCPU = 0
            NumeroCore = 0
            NumeroVCPU = 0
            TipoCPU = SIDHardware.ToString
            VelocitàCPU = 0
            DominioWorkgroup = SIDHardware.ToString
            UUID = GUID_NULLO
            DescrizioneHardware = SIDHardware.ToString
            PUK = SIDHardware.ToString
            MSISDN = SIDHardware.ToString
            SIDFlag1Hardware = GUID_NULLO
            NoteFlag1Hardware = SIDHardware.ToString
            SIDFlag2Hardware = GUID_NULLO
            NoteFlag2Hardware = SIDHardware.ToString
            SIDFlag3Hardware = GUID_NULLO
            NoteFlag3Hardware = SIDHardware.ToString
          End If

          .Close()

        End With
      End If

      Finally
        If DBLettore IsNot Nothing Then DBLettore.Close()
      ' The connection is released here on both outcomes of the query, as in the 302 variant.
      DBConnessione.Close()
      End Try

    End If

    ' The return value has the same meaning as in the 302 variant: a missing record still gives
    ' True.
    Return Not ErroreDiEsecuzione
  End Function

#End Region

End Module
