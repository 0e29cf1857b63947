' Reads help-desk call data and related descriptions from SQL Server through ADO.NET and hands
' every result back through ByRef parameters. Each routine builds its connection string through
' SP.StringaConnessione, opens its own SqlConnection, runs one parameterized SELECT, copies the
' first row into its outputs and closes the connection before returning, so no connection or
' reader state is shared between calls. Failures are reported in-band: exception messages are
' written into the string outputs rather than thrown, and only the call reader also returns a
' Boolean. Two public entry points compare VersioneDatabase and forward to a variant whose query
' matches that schema level. Hardware description lookups skip the database when the SID equals
' GUID_SISTEMA and fall back to the SID text when no row matches.
Imports System.Data.SqlClient

Imports LanleRix.StoredProcedures

Partial Module LetturaOggettiEValori

  ''' <summary>
  ''' Reads the one call identified by organization, reference year and call number, spreads its 29
  ''' selected columns over the ByRef outputs, and derives StatoChiamata from which lifecycle dates
  ''' are present. It returns True only when the connection opens, the query runs and a row is
  ''' found. When no row is found it returns False without writing any output, so the caller's
  ''' values remain. An exception from a getter that has no Try of its own propagates to the caller
  ''' after the Finally closes the reader and connection.
  ''' </summary>
  Public Function LeggiOggettoChiamataPerModuloChiamata(ByVal NomeServer As String,
                                                        ByVal NomeDataBase As String,
                                                        ByVal ConnectionTimeOut As Short,
                                                        ByVal SIDOrganizzazione As System.Guid,
                                                        ByVal AnnoRiferimento As Short,
                                                        ByVal NumeroChiamata As Integer,
                                                        ByRef StatoChiamata As String,
                                                        ByRef SIDHardware As System.Guid,
                                                        ByRef NomeContatto As String,
                                                        ByRef TelefonoContatto As String,
                                                        ByRef EMailContatto As String,
                                                        ByRef SIDGruppoSupporto As Guid,
                                                        ByRef SIDContratto As Guid,
                                                        ByRef SIDCopertura As Guid,
                                                        ByRef SIDPriorità As Guid,
                                                        ByRef SIDFlag1 As Guid,
                                                        ByRef NoteFlag1 As String,
                                                        ByRef SIDFlag2 As Guid,
                                                        ByRef NoteFlag2 As String,
                                                        ByRef SIDFlag3 As Guid,
                                                        ByRef NoteFlag3 As String,
                                                        ByRef DataApertura As DateTime,
                                                        ByRef SIDGuasto As Guid,
                                                        ByRef LoginOperatoreApertura As String,
                                                        ByRef NoteGuasto As String,
                                                        ByRef DataAssegnazione As DateTime,
                                                        ByRef LoginOperatoreAssegnazione As String,
                                                        ByRef LoginOperatoreAssegnato As String,
                                                        ByRef DataSospensione As DateTime,
                                                        ByRef SIDSospensione As Guid,
                                                        ByRef LoginOperatoreSospensione As String,
                                                        ByRef NoteSospensione As String,
                                                        ByRef DataChiusura As DateTime,
                                                        ByRef SIDRiparazione As Guid,
                                                        ByRef LoginOperatoreChiusura As String,
                                                        ByRef NoteRiparazione As String) As Boolean

    Dim SQLConnection1 As SqlConnection
    Dim SQLCommand1 As SqlCommand
    Dim SQLDataReader1 As SqlDataReader

    Dim Errore As Boolean
    Dim SQLString As String = ""
    Dim Indice As Integer

    Dim SPLeggiChiamata As LanleRix.StoredProcedures.SP

    ' FusoZero (midnight, 1 January 1800) marks an absent date. It is written on failure and
    ' whenever a date column cannot be read, and later comparisons against it decide whether
    ' assignment, suspension or closure took place and whether their logins are read at all.
    Dim FusoZero As DateTime

    FusoZero = New System.DateTime(1800, 1, 1, 0, 0, 0, 0)

    ' The SP instance is built with the timeout and is used here only to produce the connection
    ' string for the given server and database names.
    SPLeggiChiamata = New SP(ConnectionTimeOut)
    SQLConnection1 = New SqlConnection(SPLeggiChiamata.StringaConnessione(NomeServer,
                                                                           NomeDataBase))
    ' A failed Open is reported in-band: every string output receives the exception message and
    ' every date output receives FusoZero, so a caller that ignores the Boolean still gets error
    ' text. The GUID outputs are not assigned on this path and keep the caller's values.
    Try
      SQLConnection1.Open()
    Catch ex As Exception
      Errore = True

      StatoChiamata = ex.Message

      NomeContatto = ex.Message
      TelefonoContatto = ex.Message
      EMailContatto = ex.Message

      NoteFlag1 = ex.Message

      NoteFlag2 = ex.Message

      NoteFlag3 = ex.Message

      DataApertura = FusoZero
      LoginOperatoreApertura = ex.Message
      NoteGuasto = ex.Message

      DataAssegnazione = FusoZero
      LoginOperatoreAssegnazione = ex.Message
      LoginOperatoreAssegnato = ex.Message

      DataSospensione = FusoZero
      LoginOperatoreSospensione = ex.Message
      NoteSospensione = ex.Message

      DataChiusura = FusoZero
      LoginOperatoreChiusura = ex.Message
      NoteRiparazione = ex.Message
    End Try

    If Errore = False Then
      ' The reader below consumes this select list by position, with indices 0 to 28 in exactly
      ' this order. Adding, removing or reordering a column here needs the matching change to the
      ' Indice sequence. The five suser_sname calls turn the stored operator SIDs into login names
      ' on the server side.
      SQLString = "Select StoricoChiamate.SIDHardware, StoricoChiamate.NomeContatto, StoricoChiamate.TelefonoContatto, StoricoChiamate.EMailContatto,"
      SQLString = SQLString & " StoricoChiamate.SIDFlag1, StoricoChiamate.NoteFlag1, StoricoChiamate.SIDFlag2, StoricoChiamate.NoteFlag2, StoricoChiamate.SIDFlag3, StoricoChiamate.NoteFlag3,"
      SQLString = SQLString & " StoricoChiamate.SIDGuasto, StoricoChiamate.NoteGuasto, StoricoChiamate.SIDSospensione, StoricoChiamate.NoteSospensione,"
      SQLString = SQLString & " StoricoChiamate.SIDRiparazione, StoricoChiamate.NoteRiparazione,"
      SQLString = SQLString & " StoricoChiamate.DataApertura, suser_sname(StoricoChiamate.SIDOperatoreApertura),"
      SQLString = SQLString & " StoricoChiamate.DataAssegnazione, suser_sname(StoricoChiamate.SIDOperatoreAssegnazione),"
      SQLString = SQLString & " suser_sname(StoricoChiamate.SIDOperatoreAssegnato),"
      SQLString = SQLString & " StoricoChiamate.DataSospensione, suser_sname(StoricoChiamate.SIDOperatoreSospensione),"
      SQLString = SQLString & " StoricoChiamate.DataChiusura, suser_sname(StoricoChiamate.SIDOperatoreChiusura),"
      SQLString = SQLString & " StoricoChiamate.SIDGruppoSupporto, StoricoChiamate.SIDContratto, StoricoChiamate.SIDCopertura, StoricoChiamate.SIDPriorità"
      SQLString = SQLString & " from StoricoChiamate"

      SQLString = SQLString & " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
      SQLString = SQLString & "   and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
      SQLString = SQLString & "   and StoricoChiamate.NumeroChiamata = @NumeroChiamata"

      ' The three keys are passed as parameters, so they never become part of the SQL text.
      ' AddWithValue infers the SQL type from the .NET value: Short maps to smallint, Integer to
      ' int and Guid to uniqueidentifier.
      SQLCommand1 = New SqlCommand(SQLString, SQLConnection1)
      SQLCommand1.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
      SQLCommand1.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
      SQLCommand1.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
      Try

        ' If ExecuteReader fails, the outputs are filled in the same way as for a failed Open. In
        ' that case the connection is still open at this point and is closed by the Close after
        ' the reader block.
        SQLDataReader1 = SQLCommand1.ExecuteReader
      Catch ex As Exception
        Errore = True

        StatoChiamata = ex.Message

        NomeContatto = ex.Message
        TelefonoContatto = ex.Message
        EMailContatto = ex.Message

        NoteFlag1 = ex.Message

        NoteFlag2 = ex.Message

        NoteFlag3 = ex.Message

        DataApertura = FusoZero
        LoginOperatoreApertura = ex.Message
        NoteGuasto = ex.Message

        DataAssegnazione = FusoZero
        LoginOperatoreAssegnazione = ex.Message
        LoginOperatoreAssegnato = ex.Message

        DataSospensione = FusoZero
        LoginOperatoreSospensione = ex.Message
        NoteSospensione = ex.Message

        DataChiusura = FusoZero
        LoginOperatoreChiusura = ex.Message
        NoteRiparazione = ex.Message
      End Try

      If Errore = False Then
        With SQLDataReader1
          ' This is a Try/Finally with no Catch. The reader and the connection are closed on every
          ' exit from the block, including an exception from an unguarded GetGuid or GetString,
          ' which then propagates to the caller.
          Try
          ' Only the first row is read, and any further rows matching the three keys are ignored.
          ' When there is no row, Errore is set, and this is the one False result that leaves
          ' every output unwritten.
          If .HasRows = True Then
            .Read()

            ' Indice is advanced before every field, including fields whose read is skipped, so it
            ' always points at the column for the current field. For example, after NoteGuasto at
            ' 11 it moves to 12 for SIDSospensione whether or not that read succeeds.
            Indice = 0
            SIDHardware = .GetGuid(Indice)

            Indice += 1
            ' Trim removes leading and trailing spaces, so padded values from fixed-width columns
            ' come back without the padding.
            NomeContatto = Trim(.GetString(Indice))

            Indice += 1
            TelefonoContatto = Trim(.GetString(Indice))

            Indice += 1
            EMailContatto = Trim(.GetString(Indice))

            Indice += 1
            SIDFlag1 = .GetGuid(Indice)

            Indice += 1
            NoteFlag1 = Trim(.GetString(Indice))

            Indice += 1
            SIDFlag2 = .GetGuid(Indice)

            Indice += 1
            NoteFlag2 = Trim(.GetString(Indice))

            Indice += 1
            SIDFlag3 = .GetGuid(Indice)

            Indice += 1
            NoteFlag3 = Trim(.GetString(Indice))

            Indice += 1
            SIDGuasto = .GetGuid(Indice)

            Indice += 1
            NoteGuasto = Trim(.GetString(Indice))

            'visto che potrebbe essere un GUID nullo 
            ' visto che l'opzione nel TSQL lo mette ad "" 
            ' metto un try
            Indice += 1
            Try
              ' GetGuid throws both for NULL and for a value that is not a uniqueidentifier. In
              ' either case the output falls back to GUID_SISTEMA, the same value the description
              ' routines below check before they query the database.
              SIDSospensione = .GetGuid(Indice)
            Catch ex As Exception
              SIDSospensione = GUID_SISTEMA
            End Try

            Indice += 1
            Try
              ' Suspension and repair notes can be NULL for calls that never reached those steps.
              ' A failed read gives an empty string here, not an exception message, unlike the
              ' connection-failure path.
              NoteSospensione = Trim(.GetString(Indice))
            Catch ex As Exception
              NoteSospensione = ""
            End Try

            'visto che potrebbe essere un GUID nullo 
            ' visto che l'opzione nel TSQL lo mette ad "" 
            ' metto un try
            Indice += 1
            Try
              SIDRiparazione = .GetGuid(Indice)
            Catch ex As Exception
              SIDRiparazione = GUID_SISTEMA
            End Try

            Indice += 1
            Try
              NoteRiparazione = Trim(.GetString(Indice))
            Catch ex As Exception
              NoteRiparazione = ""
            End Try

            Indice += 1
            ' Columns 16 to 24 alternate between dates and suser_sname results. A NULL or
            ' unreadable date becomes FusoZero, and that value then decides whether the login of
            ' the same step is read.
            Try
              DataApertura = .GetDateTime(Indice)
            Catch ex As Exception
              DataApertura = FusoZero
            End Try

            ' riferimento INESISTENTE: IL VALORE DCOMUNQUE RESTA A GUID_SISTEMA 
            ' il caso può essere solo il DB corrotto o il comando rimosso dal DB !!!
            Indice += 1
            Try
              ' Unlike the later steps, the opening login is read without checking DataApertura
              ' against FusoZero. A NULL from suser_sname makes GetString throw, and the catch
              ' writes the fixed placeholder.
              LoginOperatoreApertura = Trim(.GetString(Indice))
            Catch ex As Exception

              ' Stringa che riproduce GUID_SISTEMA
              ' facendo ricorso a SUSER_SNAME di microsoft SQL Server
              LoginOperatoreApertura = "---\---"
            End Try

            Indice += 1
            Try
              DataAssegnazione = .GetDateTime(Indice)
            Catch ex As Exception
              DataAssegnazione = FusoZero
            End Try

            ' Indice is advanced outside the If so that skipping the read still moves to the next
            ' column. Without an assignment date, the assigning login is set to an empty string
            ' rather than the placeholder, which keeps a missing step apart from an unresolved
            ' SID.
            Indice += 1
            If DataAssegnazione <> FusoZero Then
              Try
                LoginOperatoreAssegnazione = Trim(.GetString(Indice))
              Catch ex As Exception

                ' Stringa che riproduce GUID_SISTEMA
                ' facendo ricorso a SUSER_SNAME di microsoft SQL Server
                LoginOperatoreAssegnazione = "---\---"
              End Try
            Else
              LoginOperatoreAssegnazione = ""
            End If

            ' The assigned operator has no date of its own in the select list, so it is gated on
            ' DataAssegnazione too. Columns 19 and 20 both depend on the date at column 18.
            Indice += 1
            If DataAssegnazione <> FusoZero Then
              Try
                LoginOperatoreAssegnato = Trim(.GetString(Indice))
              Catch ex As Exception

                ' Stringa che riproduce GUID_SISTEMA
                ' facendo ricorso a SUSER_SNAME di microsoft SQL Server
                LoginOperatoreAssegnato = "---\---"
              End Try
            Else
              LoginOperatoreAssegnato = ""
            End If

            ' Suspension follows the same pattern: the date is at column 21, and the login at
            ' column 22 is read only when that date differs from FusoZero.
            Indice += 1
            Try
              DataSospensione = .GetDateTime(Indice)
            Catch ex As Exception
              DataSospensione = FusoZero
            End Try

            Indice += 1
            If DataSospensione <> FusoZero Then
              Try
                LoginOperatoreSospensione = Trim(.GetString(Indice))
              Catch ex As Exception

                ' Stringa che riproduce GUID_SISTEMA
                ' facendo ricorso a SUSER_SNAME di microsoft SQL Server
                LoginOperatoreSospensione = "---\---"
              End Try
            Else
              LoginOperatoreSospensione = ""
            End If

            ' Closure follows the same pattern: the date is at column 23, and the login at column
            ' 24 is read only when that date differs from FusoZero.
            Indice += 1
            Try
              DataChiusura = .GetDateTime(Indice)
            Catch ex As Exception
              DataChiusura = FusoZero
            End Try

            Indice += 1
            If DataChiusura <> FusoZero Then
              Try
                LoginOperatoreChiusura = Trim(.GetString(Indice))
              Catch ex As Exception

                ' Stringa che riproduce GUID_SISTEMA
                ' facendo ricorso a SUSER_SNAME di microsoft SQL Server
                LoginOperatoreChiusura = "---\---"
              End Try
            Else
              LoginOperatoreChiusura = ""
            End If

            Indice += 1
            ' Columns 25 to 28 are read with no local Try. A NULL in any of them raises out
            ' through the Finally, and by then every earlier output has already been assigned.
            SIDGruppoSupporto = .GetGuid(Indice)

            ' SIDContratto Optional 
            Indice += 1
            SIDContratto = .GetGuid(Indice)

            ' SIDCopertura Optional 
            Indice += 1
            SIDCopertura = .GetGuid(Indice)

            ' SIDpriorità Optional 
            Indice += 1
            SIDPriorità = .GetGuid(Indice)


            ' StatoChiamata is built from localized resource texts. For an open call it is
            ' Assegnata when an assignment date exists, otherwise Aperta, with a slash and Sospesa
            ' appended when a suspension date exists. Example: DataChiusura equal to FusoZero with
            ' both DataAssegnazione and DataSospensione set gives Assegnata/Sospesa. For a closed
            ' call the assignment is not considered, and the result is Sospesa/Chiusa or Chiusa
            ' alone.
            If DataChiusura = FusoZero Then
              If DataAssegnazione <> FusoZero Then
                StatoChiamata = My.Resources.Assegnata
              Else
                StatoChiamata = My.Resources.Aperta
              End If

              If DataSospensione <> FusoZero Then
                StatoChiamata = StatoChiamata & "/" & My.Resources.Sospesa
              End If
            Else
              If DataSospensione <> FusoZero Then
                StatoChiamata = My.Resources.Sospesa & "/" & My.Resources.Chiusa
              Else
                StatoChiamata = My.Resources.Chiusa
              End If
            End If
          Else
            Errore = True
          End If

          Finally
          ' The connection is closed here and again after the With block. Calling Close on a
          ' SqlConnection that is already closed has no further effect.
          .Close()
          SQLConnection1.Close()
          End Try
        End With
      End If

      SQLConnection1.Close()
    End If

    ' True only after a row was found and decoded. False covers a failed Open, a failed query and
    ' no matching row, and only the first two put message text in the outputs.
    Return Not Errore
  End Function

  ' return BaseDescrizione se non esiste in tabella
  ' oppure la descrizioen della cosa con gli SID passati come parametro

  ' più che BaseDescrizione passare BaseErrore 
  ' ovvero l'esatto comando da impartire in caso di 
  ' lettura errata o GUID 00000000-0000-0000-0000-000000000000

  '  RestituisceChiamante
  ' se non matcha SID testo: Non Definito 
  ' etc... 
  ' DESCRIVEREMO ALL'INIZIO TUTTI I GUID CHE SI USANO 
  ' SIA IN LETTURA SIA IN SCRITTURA 
  ' DEVONO ESSERE GLI STESSI

  ''' <summary>
  ''' Legge DescrizioneOperatoreAssegnato/Abbinato a Chiamata
  ''' </summary>
  ''' <param name="NomeServer"></param>
  ''' <param name="NomeDataBase"></param>
  ''' <param name="ConnectionTimeOut"></param>
  ''' <param name="VersioneDatabase"></param>
  ''' <param name="SIDOrganizzazione"></param>
  ''' <param name="SIDTipoChiamata">SIDTipoChiamata non usato se VersioneDatabse &lt; 3.5.0</param>
  ''' <param name="AnnoRiferimento"></param>
  ''' <param name="NumeroChiamata"></param>
  ''' <param name="DescrizioneOperatoreAssegnato">DescrizioneOPerator Assegnato/Abbinato restituita da Database, </param>
  ''' <remarks></remarks>
  Public Sub LeggiDescrizioneOperatoreAssegnatoAChiamata(ByVal NomeServer As String,
                                                         ByVal NomeDataBase As String,
                                                         ByVal ConnectionTimeOut As Short,
                                                         ByVal VersioneDatabase As System.Version,
                                                         ByVal SIDOrganizzazione As System.Guid,
                                                         ByVal SIDTipoChiamata As System.Guid,
                                                         ByVal AnnoRiferimento As Short,
                                                         ByVal NumeroChiamata As Integer,
                                                         ByRef DescrizioneOperatoreAssegnato As String)

    ' Picks the query variant from the schema version. The 250 query filters only on organization,
    ' year and number, so SIDTipoChiamata is not forwarded to it. Example: 3.4.9 goes to 250 and
    ' 3.5.0 goes to 350. A two-part version such as New Version(3, 5) has Build -1, compares below
    ' 3.5.0 and therefore takes the 250 path.
    If VersioneDatabase < New Version(3, 5, 0) Then
      LeggiDescrizioneOperatoreAssegnatoAChiamata250(NomeServer,
                                                     NomeDataBase,
                                                     ConnectionTimeOut,
                                                     SIDOrganizzazione,
                                                     AnnoRiferimento,
                                                     NumeroChiamata,
                                                     DescrizioneOperatoreAssegnato)
    Else
      LeggiDescrizioneOperatoreAssegnatoAChiamata350(NomeServer,
                                                     NomeDataBase,
                                                     ConnectionTimeOut,
                                                     SIDOrganizzazione,
                                                     SIDTipoChiamata,
                                                     AnnoRiferimento,
                                                     NumeroChiamata,
                                                     DescrizioneOperatoreAssegnato)
    End If

  End Sub

  Public Sub LeggiDescrizioneOperatoreAssegnatoAChiamata250(ByVal NomeServer As String,
                                                            ByVal NomeDataBase As String,
                                                            ByVal ConnectionTimeOut As Short,
                                                            ByVal SIDOrganizzazione As Guid,
                                                            ByVal AnnoRiferimento As Short,
                                                            ByVal NumeroChiamata As Integer,
                                                            ByRef DescrizioneOperatoreAssegnato As String)

    ' Looks up the description of the operator assigned to a call, matched by organization, year
    ' and number. The inner join requires a GruppiSupportoOperatori row with the same
    ' organization, support group and operator SID. If there is no such row, or no call matches,
    ' DescrizioneOperatoreAssegnato keeps the value the caller passed in.
    Dim SQLConnection1 As SqlConnection
    Dim SQLCommand1 As SqlCommand
    Dim SQLDataReader1 As SqlDataReader = Nothing
    Dim Errore As Boolean
    Dim SQLString As String = ""
    Dim Indice As Integer

    Dim SPLeggiChiamata As StoredProcedures.SP

    SPLeggiChiamata = New SP(ConnectionTimeOut)
    SQLConnection1 = New SqlConnection(SPLeggiChiamata.StringaConnessione(NomeServer,
                                                                           NomeDataBase))
    Try
      SQLConnection1.Open()
    Catch ex As Exception
      Errore = True

      ' There is no return value, so a failed Open reaches the caller only as the exception text
      ' placed in the description.
      DescrizioneOperatoreAssegnato = ex.Message
    End Try

    If Errore = False Then
      SQLString = "Select GruppiSupportoOperatori.DescrizioneOperatore"
      SQLString = SQLString & " from StoricoChiamate"

      ' visto che SIDOperatoreAssegnato come operatore 
      ' in tabella StoricoChiamata è su operatori di NT e QUELLO 
      ' specifico nel gruppo specifico (Vista NT in Lanlerix)
      SQLString = SQLString & " inner join GruppiSupportoOperatori"
      SQLString = SQLString & "   on (StoricoChiamate.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
      SQLString = SQLString & "   and StoricoChiamate.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto"
      SQLString = SQLString & "   and StoricoChiamate.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)"

      SQLString = SQLString & " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
      SQLString = SQLString & "   and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
      SQLString = SQLString & "   and StoricoChiamate.NumeroChiamata = @NumeroChiamata"

      SQLCommand1 = New SqlCommand(SQLString, SQLConnection1)
      SQLCommand1.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
      SQLCommand1.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
      SQLCommand1.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
      Try
        SQLDataReader1 = SQLCommand1.ExecuteReader
      Catch ex As Exception
        Errore = True

        DescrizioneOperatoreAssegnato = ex.Message
      End Try

      If Errore = False Then
        With SQLDataReader1
          ' Only the first joined row is used. A NULL description makes GetString throw, and the
          ' catch writes the fixed placeholder instead.
          If .HasRows = True Then
            .Read()

            Indice = 0
            Try
              DescrizioneOperatoreAssegnato = Trim(.GetString(Indice))
            Catch ex As Exception

              ' Stringa che riproduce GUID_SISTEMA
              ' facendo ricorso a SUSER_SNAME di microsoft SQL Server
              DescrizioneOperatoreAssegnato = "---\---"
            End Try
          End If

          .Close()
        End With
      End If

      SQLConnection1.Close()
    End If
  End Sub

  Public Sub LeggiDescrizioneOperatoreAssegnatoAChiamata350(ByVal NomeServer As String,
                                                            ByVal NomeDataBase As String,
                                                            ByVal ConnectionTimeOut As Short,
                                                            ByVal SIDOrganizzazione As Guid,
                                                            ByVal SIDTipoChiamata As Guid,
                                                            ByVal AnnoRiferimento As Short,
                                                            ByVal NumeroChiamata As Integer,
                                                            ByRef DescrizioneOperatoreAssegnato As String)

    ' Same lookup as the 250 variant with one extra filter on SIDTipoChiamata, so a call with the
    ' same year and number under a different call type does not match. A missing row again leaves
    ' the caller's value in place.
    Dim SQLConnection1 As SqlConnection
    Dim SQLCommand1 As SqlCommand
    Dim SQLDataReader1 As SqlDataReader = Nothing
    Dim Errore As Boolean
    Dim SQLString As String = ""
    Dim Indice As Integer

    Dim SPLeggiChiamata As StoredProcedures.SP

    SPLeggiChiamata = New SP(ConnectionTimeOut)
    SQLConnection1 = New SqlConnection(SPLeggiChiamata.StringaConnessione(NomeServer,
                                                                           NomeDataBase))
    Try
      SQLConnection1.Open()
    Catch ex As Exception
      Errore = True

      DescrizioneOperatoreAssegnato = ex.Message
    End Try

    If Errore = False Then
      SQLString = "Select GruppiSupportoOperatori.DescrizioneOperatore"
      SQLString = SQLString & " from StoricoChiamate"

      ' visto che SIDOperatoreAssegnato come operatore 
      ' in tabella StoricoChiamata è su operatori di NT e QUELLO 
      ' specifico nel gruppo specifico (Vista NT in Lanlerix)
      SQLString = SQLString & " inner join GruppiSupportoOperatori"
      SQLString = SQLString & "   on (StoricoChiamate.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
      SQLString = SQLString & "   and StoricoChiamate.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto"
      SQLString = SQLString & "   and StoricoChiamate.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)"

      SQLString = SQLString & " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
      ' The SIDTipoChiamata condition and its parameter are the only differences from the 250
      ' query, and the join and the other filters are written identically in both variants.
      SQLString = SQLString & "   and StoricoChiamate.SIDTipoChiamata = @SIDTipoChiamata"
      SQLString = SQLString & "   and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
      SQLString = SQLString & "   and StoricoChiamate.NumeroChiamata = @NumeroChiamata"

      SQLCommand1 = New SqlCommand(SQLString, SQLConnection1)
      SQLCommand1.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
      SQLCommand1.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
      SQLCommand1.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
      SQLCommand1.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
      Try
        SQLDataReader1 = SQLCommand1.ExecuteReader
      Catch ex As Exception
        Errore = True

        DescrizioneOperatoreAssegnato = ex.Message
      End Try

      If Errore = False Then
        With SQLDataReader1
          If .HasRows = True Then
            .Read()

            Indice = 0
            Try
              DescrizioneOperatoreAssegnato = Trim(.GetString(Indice))
            Catch ex As Exception

              ' Stringa che riproduce GUID_SISTEMA
              ' facendo ricorso a SUSER_SNAME di microsoft SQL Server
              DescrizioneOperatoreAssegnato = "---\---"
            End Try
          End If

          .Close()
        End With
      End If

      SQLConnection1.Close()
    End If
  End Sub


  ' return BaseDescrizione se non esiste in tabella
  ' oppure la descrizioen della cosa con gli SID passati come parametro

  ' più che BaseDescrizione passare BaseErrore 
  ' ovvero l'esatto comando da impartire in caso di 
  ' lettura errata o GUID 00000000-0000-0000-0000-000000000000

  '  RestituisceChiamante
  ' se non matcha SID testo: Non Definito 
  ' etc... 
  ' DESCRIVEREMO ALL'INIZIO TUTTI I GUID CHE SI USANO 
  ' SIA IN LETTURA SIA IN SCRITTURA 
  ' DEVONO ESSERE GLI STESSI
  Public Sub LeggiDescrizioneTipoHardware(ByVal NomeServer As String,
                                          ByVal NomeDataBase As String,
                                          ByVal ConnectionTimeOut As Short,
                                          ByVal SIDOrganizzazione As System.Guid,
                                          ByVal SIDTipoHardware As System.Guid,
                                          ByRef DescrizioneTipoHardware As String)

    ' Resolves a hardware type SID to its description within one organization. GUID_SISTEMA
    ' returns the Tipo_non_definito resource without opening a connection. A matching row returns
    ' its trimmed description, and no row returns the SID's own ToString text, the hyphenated
    ' 36-character form. Connection and query errors return the exception message, so the caller
    ' receives one string whichever way it was produced.
    Dim SQLConnection1 As SqlConnection
    Dim SQLCommand1 As SqlCommand
    Dim SQLDataReader1 As SqlDataReader
    Dim Errore As Boolean = False
    Dim SQLString As String = ""

    Dim SPLeggiTipoHardware As StoredProcedures.SP

    SPLeggiTipoHardware = New SP(ConnectionTimeOut)

    ' lo eseguo qui così 
    ' non devo fare la connessione al DB 
    If SIDTipoHardware = GUID_SISTEMA Then
      DescrizioneTipoHardware = My.Resources.Tipo_non_definito
      Exit Sub
    End If


    SQLConnection1 = New SqlConnection(SPLeggiTipoHardware.StringaConnessione(NomeServer,
                                                                              NomeDataBase))
    Try
      SQLConnection1.Open()
    Catch ex As Exception
      Errore = True

      DescrizioneTipoHardware = ex.Message
    End Try

    If Errore = False Then
      SQLString = "Select DescrizioneTipoHardware"
      SQLString = SQLString & " from TipiHardware"
      SQLString = SQLString & " where SIDOrganizzazione = @SIDOrganizzazione"
      SQLString = SQLString & "   and SIDTipoHardware = @SIDTipoHardware"

      SQLCommand1 = New SqlCommand(SQLString, SQLConnection1)
      SQLCommand1.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
      SQLCommand1.Parameters.AddWithValue("@SIDTipoHardware", SIDTipoHardware)
      Try
        SQLDataReader1 = SQLCommand1.ExecuteReader
      Catch ex As Exception
        Errore = True

        DescrizioneTipoHardware = ex.Message
      End Try

      If Errore = False Then
        With SQLDataReader1
          If .HasRows = True Then
            .Read()

            ' Column 0 is the only column selected. A NULL description makes GetString raise, and
            ' nothing here catches it.
            DescrizioneTipoHardware = Trim(.GetString(0))
          Else
            ' è inutile dare avvisi 
            ' basta scrivere il GUID 
            DescrizioneTipoHardware = SIDTipoHardware.ToString
          End If

          .Close()
        End With

      End If

      ' Close is reached only on the path where Open succeeded. The GUID_SISTEMA early exit
      ' returns before the connection is even created.
      SQLConnection1.Close()
    End If
  End Sub

  Public Sub LeggiDescrizioneProduttoreHardware(ByVal NomeServer As String,
                                                ByVal NomeDataBase As String,
                                                ByVal ConnectionTimeOut As Short,
                                                ByVal SIDOrganizzazione As System.Guid,
                                                ByVal SIDTipoHardware As System.Guid,
                                                ByVal SIDProduttoreHardware As System.Guid,
                                                ByRef DescrizioneProduttore As String)

    ' Works like the type lookup, but the key includes the hardware type, so a manufacturer SID
    ' stored under a different type or organization returns the GUID text. Only
    ' SIDProduttoreHardware is compared with GUID_SISTEMA, so a GUID_SISTEMA type with a real
    ' manufacturer still goes to the database.
    Dim SQLConnection1 As SqlConnection
    Dim SQLCommand1 As SqlCommand
    Dim SQLDataReader1 As SqlDataReader = Nothing
    Dim Errore As Boolean = False
    Dim SQLString As String = ""

    Dim SPLeggiProduttoreHardware As StoredProcedures.SP

    SPLeggiProduttoreHardware = New SP(ConnectionTimeOut)

    ' lo eseguo qui così 
    ' non devo fare la connessione al DB 
    If SIDProduttoreHardware = GUID_SISTEMA Then
      DescrizioneProduttore = My.Resources.Produttore_non_definito
      Exit Sub
    End If


    SQLConnection1 = New SqlConnection(SPLeggiProduttoreHardware.StringaConnessione(NomeServer,
                                                                                    NomeDataBase))
    Try
      SQLConnection1.Open()
    Catch ex As Exception
      Errore = True

      DescrizioneProduttore = ex.Message
    End Try

    If Errore = False Then
      SQLString = "Select DescrizioneProduttore"
      SQLString = SQLString & " from ProduttoriHardware"
      SQLString = SQLString & " where SIDOrganizzazione = @SIDOrganizzazione"
      SQLString = SQLString & "   and SIDTipoHardware = @SIDTipoHardware"
      SQLString = SQLString & "   and SIDProduttoreHardware = @SIDProduttoreHardware"

      SQLCommand1 = New SqlCommand(SQLString, SQLConnection1)
      SQLCommand1.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
      SQLCommand1.Parameters.AddWithValue("@SIDTipoHardware", SIDTipoHardware)
      SQLCommand1.Parameters.AddWithValue("@SIDProduttoreHardware", SIDProduttoreHardware)
      Try
        SQLDataReader1 = SQLCommand1.ExecuteReader
      Catch ex As Exception
        Errore = True

        DescrizioneProduttore = ex.Message
      End Try

      If Errore = False Then
        With SQLDataReader1
          If .HasRows = True Then
            .Read()

            ' The first matching row provides the description, and a NULL value raises from
            ' GetString to the caller.
            DescrizioneProduttore = Trim(.GetString(0))
          Else
            ' è inutile dare avvisi 
            ' basta scrivere il GUID 
            DescrizioneProduttore = SIDProduttoreHardware.ToString

          End If

          .Close()
        End With

      End If

      SQLConnection1.Close()
    End If
  End Sub

  ''' <summary>
  ''' Preleva Descrizione Modello 
  ''' </summary>
  ''' <param name="NomeServer"></param>
  ''' <param name="NomeDataBase"></param>
  ''' <param name="ConnectionTimeOut"></param>
  ''' <param name="VersioneDatabase"></param>
  ''' <param name="SIDOrganizzazione"></param>
  ''' <param name="SIDTipoHardware"></param>
  ''' <param name="SIDProduttoreHardware"></param>
  ''' <param name="SIDModelloHardware"></param>
  ''' <param name="DescrizioneModello">Descrizione Modello letta
  ''' dalla query che dipende dalla versione </param>
  ''' <param name="PartNumber">NOTA: Valorizzata solo se VersioneDatabase &gt;= (3, 0, 0) </param>
  ''' <param name="NoteModello">Note Modello Hardware</param>
  ''' <remarks></remarks>
  Public Sub LeggiDescrizioneModelloHardware(ByVal NomeServer As String,
                                             ByVal NomeDataBase As String,
                                             ByVal ConnectionTimeOut As String,
                                             ByVal VersioneDatabase As System.Version,
                                             ByVal SIDOrganizzazione As System.Guid,
                                             ByVal SIDTipoHardware As System.Guid,
                                             ByVal SIDProduttoreHardware As System.Guid,
                                             ByVal SIDModelloHardware As System.Guid,
                                             ByRef DescrizioneModello As String,
                                             ByRef PartNumber As String,
                                             ByRef NoteModello As String)

    ' The 250 variant returns only the description, so PartNumber and NoteModello are cleared here
    ' before the call. From 3.0.0 on, the 300 variant receives all three outputs. Example: version
    ' 2.9.9 clears both and fills only DescrizioneModello, while 3.0.0 delegates all three.
    If VersioneDatabase < New Version(3, 0, 0) Then
      PartNumber = ""
      NoteModello = ""

      LeggiDescrizioneModelloHardware250(NomeServer,
                                         NomeDataBase,
                                         ConnectionTimeOut,
                                         SIDOrganizzazione,
                                         SIDTipoHardware,
                                         SIDProduttoreHardware,
                                         SIDModelloHardware,
                                         DescrizioneModello)

    Else
      LeggiDescrizioneModelloHardware300(NomeServer,
                                         NomeDataBase,
                                         ConnectionTimeOut,
                                         SIDOrganizzazione,
                                         SIDTipoHardware,
                                         SIDProduttoreHardware,
                                         SIDModelloHardware,
                                         DescrizioneModello,
                                         PartNumber,
                                         NoteModello)
    End If

  End Sub

  Public Sub LeggiDescrizioneModelloHardware250(ByVal NomeServer As String,
                                                ByVal NomeDataBase As String,
                                                ByVal ConnectionTimeOut As String,
                                                ByVal SIDOrganizzazione As System.Guid,
                                                ByVal SIDTipoHardware As System.Guid,
                                                ByVal SIDProduttoreHardware As System.Guid,
                                                ByVal SIDModelloHardware As System.Guid,
                                                ByRef DescrizioneModello As String)

    ' Model lookup keyed by organization, type, manufacturer and model. It returns the
    ' Modello_non_definito resource for GUID_SISTEMA, the trimmed description for a match, the
    ' model SID text when nothing matches, or the exception message on failure.
    Dim SQLConnection1 As SqlConnection
    Dim SQLCommand1 As SqlCommand
    Dim SQLDataReader1 As SqlDataReader = Nothing
    Dim Errore As Boolean = False
    Dim SQLString As String = ""

    Dim SPLeggiModello As StoredProcedures.SP

    ' ConnectionTimeOut arrives as a String and is converted here, before anything else runs. A
    ' non-numeric value raises InvalidCastException and a value above 32767 raises
    ' OverflowException, in both cases before any connection is attempted.
    SPLeggiModello = New SP(CShort(ConnectionTimeOut))

    ' lo eseguo qui così 
    ' non devo fare la connessione al DB 
    If SIDModelloHardware = GUID_SISTEMA Then
      DescrizioneModello = My.Resources.Modello_non_definito
      Exit Sub
    End If

    SQLConnection1 = New SqlConnection(SPLeggiModello.StringaConnessione(NomeServer,
                                                                         NomeDataBase))
    Try
      SQLConnection1.Open()
    Catch ex As Exception
      Errore = True

      DescrizioneModello = ex.Message
    End Try

    If Errore = False Then
      SQLString = "Select DescrizioneModello"
      SQLString = SQLString & " from ModelliHardware"
      SQLString = SQLString & " where SIDOrganizzazione = @SIDOrganizzazione"
      SQLString = SQLString & "   and SIDTipoHardware = @SIDTipoHardware"
      SQLString = SQLString & "   and SIDProduttoreHardware = @SIDProduttoreHardware"
      SQLString = SQLString & "   and SIDModelloHardware = @SIDModelloHardware"

      SQLCommand1 = New SqlCommand(SQLString, SQLConnection1)
      SQLCommand1.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
      SQLCommand1.Parameters.AddWithValue("@SIDTipoHardware", SIDTipoHardware)
      SQLCommand1.Parameters.AddWithValue("@SIDProduttoreHardware", SIDProduttoreHardware)
      SQLCommand1.Parameters.AddWithValue("@SIDModelloHardware", SIDModelloHardware)
      Try
        SQLDataReader1 = SQLCommand1.ExecuteReader
      Catch ex As Exception
        Errore = True

        DescrizioneModello = ex.Message
      End Try

      If Errore = False Then
        With SQLDataReader1
          If .HasRows = True Then
            .Read()

            ' The first matching row provides the description, and GetString raises if that column
            ' is NULL.
            DescrizioneModello = Trim(.GetString(0))
          Else
            ' è inutile dare avvisi 
            ' basta scrivere il GUID 
            DescrizioneModello = SIDModelloHardware.ToString
          End If

          .Close()
        End With
      End If

      ' The connection is closed only after a successful Open; the early exit for GUID_SISTEMA
      ' returns before the connection is created.
      SQLConnection1.Close()
    End If

  End Sub

End Module
