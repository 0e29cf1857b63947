' Reloads one call record for a given grid row and refreshes that row from it. The row's Tag
' supplies three key values for a parameterised query on the StoricoChiamate table, retried
' against two views in turn only when executing the previous query throws. The single result row
' is read by position into the form's members, with marker values when the assignment, suspension
' or closure date cannot be read. The row index is then passed to
' ModificaRigaTabellaChiamateAperte or ModificaRigaTabellaChiamateChiuse according to the list
' type. A Finally block closes reader and connection once the connection has opened.
Imports System.Data.SqlClient
Imports LanleRix.ModuloInizio
Imports LanleRix.Errori
Imports LanleRix.StoredProcedures.SP


Partial Public Class FormElencoChiamateEreditato250
  Inherits FormElencoChiamateEreditatoGenerico



  ''' <summary>
  ''' The three key members are set from the row's Tag before any database work. If the connection
  ''' fails, every query throws or the lookup finds no row, they keep those values, no other member
  ''' changes and the grid row is not refreshed.
  ''' </summary>
  Public Sub LeggiRigaTabellaChiamate(ByVal NumeroRiga As Long)

    Dim SQL_Command As SqlClient.SqlCommand
    Dim SQL_DataReader As SqlClient.SqlDataReader
    Dim errore As Boolean
    Dim campi As StoredProcedures.PuntatoreOggettoTicket
    Dim SQL_cn As SqlClient.SqlConnection
    Dim SQL_CommandText As String
    Dim SQL_CommandTextNA As String
    Dim SQL_CommandTextA As String
    Dim quanteColonneREC As Integer
    ' Used only to build the connection string from the form's server and database names; it is
    ' created with the form's ConnectionTimeOut_internal.
    Dim SP As New StoredProcedures.SP(ConnectionTimeOut_internal)


    ' An index that is negative or not below the row count makes the method do nothing, so the
    ' CInt conversions below never see an out-of-range value.
    If (NumeroRiga >= 0) And (NumeroRiga < GrigliaDatiVB.Rows.Count) Then

      ' Each grid row must carry a PuntatoreOggettoTicket in its Tag; a Tag of another type makes
      ' CType throw an InvalidCastException, which nothing here catches.
      campi = CType(GrigliaDatiVB.Rows(CInt(NumeroRiga)).Tag, StoredProcedures.PuntatoreOggettoTicket)
      SIDOrganizzazione = campi.SIDOrganizzazione
      AnnoRiferimento = campi.AnnoRiferimento
      NumeroChiamata = campi.NumeroChiamata

      SQL_cn = New SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
      ' If Open throws, errore stays True and the whole query and read block is skipped, so the
      ' method returns silently without touching the grid.
      Try

        SQL_cn.Open()

      Catch ex As Exception

        errore = True
        Dim testoErrore As String = ex.Message

      End Try

      If Not errore Then

        ' The three SELECTs differ only in their source: the StoricoChiamate table or one of two
        ' views. Each must return the same 36 columns in the same order, because the reader
        ' addresses them by position (0 to 35), not by name. A column added, removed or moved here
        ' needs the same change in all three texts and in the read sequence below.
        SQL_CommandText = "Select StoricoChiamate.SIDOrganizzazione,"
        SQL_CommandText &= " StoricoChiamate.AnnoRiferimento,"
        SQL_CommandText &= " StoricoChiamate.NumeroChiamata,"
        SQL_CommandText &= " StoricoChiamate.SIDHardware,"
        SQL_CommandText &= " StoricoChiamate.NomeContatto,"
        SQL_CommandText &= " StoricoChiamate.TelefonoContatto,"
        SQL_CommandText &= " StoricoChiamate.EMailContatto,"
        SQL_CommandText &= " StoricoChiamate.SIDContratto,"
        SQL_CommandText &= " StoricoChiamate.SIDPriorità,"
        SQL_CommandText &= " StoricoChiamate.SIDCopertura,"
        SQL_CommandText &= " StoricoChiamate.DataApertura,"
        ' suser_sname turns a stored login SID into a login name and yields NULL when the SID is
        ' NULL or cannot be resolved; the reader maps that case to the placeholder ---\---.
        SQL_CommandText &= " suser_sname(StoricoChiamate.SIDOperatoreApertura) as LoginOperatoreApertura,"
        SQL_CommandText &= " StoricoChiamate.SIDGuasto,"
        SQL_CommandText &= " StoricoChiamate.NoteGuasto,"
        SQL_CommandText &= " StoricoChiamate.SIDGruppoSupporto,"
        SQL_CommandText &= " StoricoChiamate.DataAssegnazione,"
        SQL_CommandText &= " suser_sname(StoricoChiamate.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione,"
        SQL_CommandText &= " suser_sname(StoricoChiamate.SIDOperatoreAssegnato) as LoginOperatoreAssegnato,"
        SQL_CommandText &= " StoricoChiamate.DataSospensione,"
        SQL_CommandText &= " suser_sname(StoricoChiamate.SIDOperatoreSospensione) as LoginOperatoreSospensione,"
        SQL_CommandText &= " StoricoChiamate.SIDSospensione,"
        SQL_CommandText &= " StoricoChiamate.NoteSospensione,"
        SQL_CommandText &= " StoricoChiamate.DataChiusura,"
        SQL_CommandText &= " suser_sname(StoricoChiamate.SIDOperatoreChiusura) as LoginOperatoreChiusura,"
        SQL_CommandText &= " StoricoChiamate.SIDRiparazione,"
        SQL_CommandText &= " StoricoChiamate.NoteRiparazione,"
        SQL_CommandText &= " StoricoChiamate.SIDFlag1,"
        SQL_CommandText &= " StoricoChiamate.NoteFlag1,"
        SQL_CommandText &= " StoricoChiamate.SIDFlag2,"
        SQL_CommandText &= " StoricoChiamate.NoteFlag2,"
        SQL_CommandText &= " StoricoChiamate.SIDFlag3,"
        SQL_CommandText &= " StoricoChiamate.NoteFlag3,"
        SQL_CommandText &= " suser_sname(StoricoChiamate.SIDOperatoreModifica) as LoginOperatoreModifica,"
        SQL_CommandText &= " StoricoChiamate.DataModifica,"
        ' Both deadlines come from database functions fed by the call's organisation, contract,
        ' coverage, priority, hardware and opening date. They are read with GetDateTime without a
        ' guard, so a NULL from either function throws out of the read.
        SQL_CommandText &= " dbo.FNDateResponseLimit(StoricoChiamate.SIDOrganizzazione,"
        SQL_CommandText &= "   StoricoChiamate.SIDContratto,"
        SQL_CommandText &= "   StoricoChiamate.SIDCopertura,"
        SQL_CommandText &= "   StoricoChiamate.SIDPriorità,"
        SQL_CommandText &= "   StoricoChiamate.SIDHardware,"
        SQL_CommandText &= "   StoricoChiamate.DataApertura) as DataResponseLimite,"
        SQL_CommandText &= " dbo.FNDateFixLimit(StoricoChiamate.SIDOrganizzazione,"
        SQL_CommandText &= "   StoricoChiamate.SIDContratto,"
        SQL_CommandText &= "   StoricoChiamate.SIDCopertura,"
        SQL_CommandText &= "   StoricoChiamate.SIDPriorità,"
        SQL_CommandText &= "   StoricoChiamate.SIDHardware,"
        SQL_CommandText &= "   StoricoChiamate.DataApertura) as DataFixLimite"
        SQL_CommandText &= " from StoricoChiamate"
        ' The key values are bound as parameters, never spliced into the SQL text.
        SQL_CommandText &= " where SIDOrganizzazione = @SIDOrganizzazione"
        SQL_CommandText &= "   and AnnoRiferimento = @AnnoRiferimento"
        SQL_CommandText &= "   and NumeroChiamata = @NumeroChiamata"

        SQL_CommandTextNA = "Select VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione,"
        SQL_CommandTextNA &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento,"
        SQL_CommandTextNA &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata,"
        SQL_CommandTextNA &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware,"
        SQL_CommandTextNA &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.NomeContatto,"
        SQL_CommandTextNA &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.TelefonoContatto,"
        SQL_CommandTextNA &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.EMailContatto,"
        SQL_CommandTextNA &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto,"
        SQL_CommandTextNA &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDPriorità,"
        SQL_CommandTextNA &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDCopertura,"
        SQL_CommandTextNA &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataApertura,"
        SQL_CommandTextNA &= " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreApertura) as LoginOperatoreApertura,"
        SQL_CommandTextNA &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDGuasto,"
        SQL_CommandTextNA &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteGuasto,"
        SQL_CommandTextNA &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDGruppoSupporto,"
        SQL_CommandTextNA &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataAssegnazione,"
        SQL_CommandTextNA &= " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione,"
        SQL_CommandTextNA &= " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreAssegnato) as LoginOperatoreAssegnato,"
        SQL_CommandTextNA &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataSospensione,"
        SQL_CommandTextNA &= " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreSospensione) as LoginOperatoreSospensione,"
        SQL_CommandTextNA &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDSospensione,"
        SQL_CommandTextNA &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteSospensione,"
        SQL_CommandTextNA &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura,"
        SQL_CommandTextNA &= " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreChiusura) as LoginOperatoreChiusura,"
        SQL_CommandTextNA &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDRiparazione,"
        SQL_CommandTextNA &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteRiparazione,"
        SQL_CommandTextNA &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag1,"
        SQL_CommandTextNA &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteFlag1,"
        SQL_CommandTextNA &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag2,"
        SQL_CommandTextNA &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteFlag2,"
        SQL_CommandTextNA &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag3,"
        SQL_CommandTextNA &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteFlag3,"
        SQL_CommandTextNA &= " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreModifica) as LoginOperatoreModifica,"
        SQL_CommandTextNA &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataModifica,"
        SQL_CommandTextNA &= " dbo.FNDateResponseLimit(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione,"
        SQL_CommandTextNA &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto,"
        SQL_CommandTextNA &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDCopertura,"
        SQL_CommandTextNA &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDPriorità,"
        SQL_CommandTextNA &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware,"
        SQL_CommandTextNA &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.DataApertura) as DataResponseLimite,"
        SQL_CommandTextNA &= " dbo.FNDateFixLimit(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione,"
        SQL_CommandTextNA &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto,"
        SQL_CommandTextNA &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDCopertura,"
        SQL_CommandTextNA &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDPriorità,"
        SQL_CommandTextNA &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware,"
        SQL_CommandTextNA &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.DataApertura) as DataFixLimite"
        SQL_CommandTextNA &= " from VWStoricoChiamateNonAssegnateEAssegnateAMe"
        SQL_CommandTextNA &= " where SIDOrganizzazione = @SIDOrganizzazione"
        SQL_CommandTextNA &= "   and AnnoRiferimento = @AnnoRiferimento"
        SQL_CommandTextNA &= "   and NumeroChiamata = @NumeroChiamata"

        SQL_CommandTextA = "Select VWStoricoChiamateAssegnateAMe.SIDOrganizzazione,"
        SQL_CommandTextA &= " VWStoricoChiamateAssegnateAMe.AnnoRiferimento,"
        SQL_CommandTextA &= " VWStoricoChiamateAssegnateAMe.NumeroChiamata,"
        SQL_CommandTextA &= " VWStoricoChiamateAssegnateAMe.SIDHardware,"
        SQL_CommandTextA &= " VWStoricoChiamateAssegnateAMe.NomeContatto,"
        SQL_CommandTextA &= " VWStoricoChiamateAssegnateAMe.TelefonoContatto,"
        SQL_CommandTextA &= " VWStoricoChiamateAssegnateAMe.EMailContatto,"
        SQL_CommandTextA &= " VWStoricoChiamateAssegnateAMe.SIDContratto,"
        SQL_CommandTextA &= " VWStoricoChiamateAssegnateAMe.SIDPriorità,"
        SQL_CommandTextA &= " VWStoricoChiamateAssegnateAMe.SIDCopertura,"
        SQL_CommandTextA &= " VWStoricoChiamateAssegnateAMe.DataApertura,"
        SQL_CommandTextA &= " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreApertura) as LoginOperatoreApertura,"
        SQL_CommandTextA &= " VWStoricoChiamateAssegnateAMe.SIDGuasto,"
        SQL_CommandTextA &= " VWStoricoChiamateAssegnateAMe.NoteGuasto,"
        SQL_CommandTextA &= " VWStoricoChiamateAssegnateAMe.SIDGruppoSupporto,"
        SQL_CommandTextA &= " VWStoricoChiamateAssegnateAMe.DataAssegnazione,"
        SQL_CommandTextA &= " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione,"
        SQL_CommandTextA &= " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnato) as LoginOperatoreAssegnato,"
        SQL_CommandTextA &= " VWStoricoChiamateAssegnateAMe.DataSospensione,"
        SQL_CommandTextA &= " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreSospensione) as LoginOperatoreSospensione,"
        SQL_CommandTextA &= " VWStoricoChiamateAssegnateAMe.SIDSospensione,"
        SQL_CommandTextA &= " VWStoricoChiamateAssegnateAMe.NoteSospensione,"
        SQL_CommandTextA &= " VWStoricoChiamateAssegnateAMe.DataChiusura,"
        SQL_CommandTextA &= " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreChiusura) as LoginOperatoreChiusura,"
        SQL_CommandTextA &= " VWStoricoChiamateAssegnateAMe.SIDRiparazione,"
        SQL_CommandTextA &= " VWStoricoChiamateAssegnateAMe.NoteRiparazione,"
        SQL_CommandTextA &= " VWStoricoChiamateAssegnateAMe.SIDFlag1,"
        SQL_CommandTextA &= " VWStoricoChiamateAssegnateAMe.NoteFlag1,"
        SQL_CommandTextA &= " VWStoricoChiamateAssegnateAMe.SIDFlag2,"
        SQL_CommandTextA &= " VWStoricoChiamateAssegnateAMe.NoteFlag2,"
        SQL_CommandTextA &= " VWStoricoChiamateAssegnateAMe.SIDFlag3,"
        SQL_CommandTextA &= " VWStoricoChiamateAssegnateAMe.NoteFlag3,"
        SQL_CommandTextA &= " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreModifica) as LoginOperatoreModifica,"
        SQL_CommandTextA &= " VWStoricoChiamateAssegnateAMe.DataModifica,"
        SQL_CommandTextA &= " dbo.FNDateResponseLimit(VWStoricoChiamateAssegnateAMe.SIDOrganizzazione,"
        SQL_CommandTextA &= "   VWStoricoChiamateAssegnateAMe.SIDContratto,"
        SQL_CommandTextA &= "   VWStoricoChiamateAssegnateAMe.SIDCopertura,"
        SQL_CommandTextA &= "   VWStoricoChiamateAssegnateAMe.SIDPriorità,"
        SQL_CommandTextA &= "   VWStoricoChiamateAssegnateAMe.SIDHardware,"
        SQL_CommandTextA &= "   VWStoricoChiamateAssegnateAMe.DataApertura) as DataResponseLimite,"
        SQL_CommandTextA &= " dbo.FNDateFixLimit(VWStoricoChiamateAssegnateAMe.SIDOrganizzazione,"
        SQL_CommandTextA &= "   VWStoricoChiamateAssegnateAMe.SIDContratto,"
        SQL_CommandTextA &= "   VWStoricoChiamateAssegnateAMe.SIDCopertura,"
        SQL_CommandTextA &= "   VWStoricoChiamateAssegnateAMe.SIDPriorità,"
        SQL_CommandTextA &= "   VWStoricoChiamateAssegnateAMe.SIDHardware,"
        SQL_CommandTextA &= "   VWStoricoChiamateAssegnateAMe.DataApertura) as DataFixLimite"
        SQL_CommandTextA &= " from VWStoricoChiamateAssegnateAMe"
        SQL_CommandTextA &= " where SIDOrganizzazione = @SIDOrganizzazione"
        SQL_CommandTextA &= "   and AnnoRiferimento = @AnnoRiferimento"
        SQL_CommandTextA &= "   and NumeroChiamata = @NumeroChiamata"

        ' Each attempt builds a new SqlCommand, so the same three parameters are added again for
        ' every fallback command.
        SQL_Command = New SqlCommand(SQL_CommandText, SQL_cn)
        SQL_Command.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        SQL_Command.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
        SQL_Command.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)

        ' Any exception from ExecuteReader moves on to the next source, whatever its cause. A
        ' query that succeeds but returns no row does not, so an empty result from the table ends
        ' the lookup there.
        Try

          SQL_DataReader = SQL_Command.ExecuteReader()

        Catch ex As Exception

          errore = True
          Dim testoErrore As String = ex.Message

        End Try

        ' Fallback order is table, then VWStoricoChiamateNonAssegnateEAssegnateAMe, then
        ' VWStoricoChiamateAssegnateAMe. errore is cleared before each retry so that it reflects
        ' only the latest attempt; if the third also throws, errore stays True and nothing is
        ' read. A failed ExecuteReader never assigns SQL_DataReader, so no open reader is left on
        ' the connection for the next command.
        If errore Then

          errore = False

          SQL_Command = New SqlCommand(SQL_CommandTextNA, SQL_cn)
          SQL_Command.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
          SQL_Command.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
          SQL_Command.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)

          Try

            SQL_DataReader = SQL_Command.ExecuteReader()

          Catch ex As Exception

            errore = True
            Dim testoErrore As String = ex.Message

          End Try

          If errore Then

            errore = False

            SQL_Command = New SqlCommand(SQL_CommandTextA, SQL_cn)
            SQL_Command.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            SQL_Command.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
            SQL_Command.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)

            Try

              SQL_DataReader = SQL_Command.ExecuteReader()

            Catch ex As Exception

              errore = True
              Dim testoErrore As String = ex.Message

            End Try

          End If

        End If

        ' The Finally below runs even when an unguarded Get call throws on an unexpected NULL or
        ' type; that exception still propagates to the caller after reader and connection are
        ' closed.
        Try

        If Not errore Then

          With SQL_DataReader

            ' Only the first row is read; any further rows with the same key would be ignored.
            If .HasRows Then

              .Read()

              ' quanteColonneREC is the running column index. Every branch below must advance it
              ' by exactly the number of columns it covers, even when it skips reading them, or
              ' every later field lands on the wrong column.
              quanteColonneREC = 0

              SIDOrganizzazione = .GetGuid(quanteColonneREC)
              quanteColonneREC = quanteColonneREC + 1
              ' The typed Get methods do not convert: AnnoRiferimento must arrive as smallint and
              ' NumeroChiamata as int, or an InvalidCastException is thrown.
              AnnoRiferimento = .GetInt16(quanteColonneREC)
              quanteColonneREC = quanteColonneREC + 1
              NumeroChiamata = .GetInt32(quanteColonneREC)
              quanteColonneREC = quanteColonneREC + 1
              SIDHardware = .GetGuid(quanteColonneREC)
              quanteColonneREC += 1
              ' GetString throws on NULL, so the contact name, phone and e-mail columns must be
              ' non-NULL; Trim strips leading and trailing spaces.
              NomeContatto = Trim(.GetString(quanteColonneREC))
              quanteColonneREC += 1
              TelefonoContatto = Trim(.GetString(quanteColonneREC))
              quanteColonneREC += 1
              EMailContatto = Trim(.GetString(quanteColonneREC))
              quanteColonneREC = quanteColonneREC + 1
              SIDContratto = .GetGuid(quanteColonneREC)
              quanteColonneREC = quanteColonneREC + 1
              SIDPriorità = .GetGuid(quanteColonneREC)
              quanteColonneREC = quanteColonneREC + 1
              SIDCopertura = .GetGuid(quanteColonneREC)
              quanteColonneREC = quanteColonneREC + 1
              DataApertura = .GetDateTime(quanteColonneREC)
              quanteColonneREC = quanteColonneREC + 1
              ' A NULL login makes GetString throw, and the catch stores ---\--- instead; every
              ' login column below follows the same pattern.
              Try

                LoginOperatoreApertura = Trim(.GetString(quanteColonneREC))

              Catch ex As Exception

                LoginOperatoreApertura = "---\---"

              End Try
              quanteColonneREC = quanteColonneREC + 1
              SIDGuasto = .GetGuid(quanteColonneREC)
              quanteColonneREC = quanteColonneREC + 1
              NoteGuasto = Trim(.GetString(quanteColonneREC))
              quanteColonneREC = quanteColonneREC + 1
              SIDGruppoSupporto = .GetGuid(quanteColonneREC)
              quanteColonneREC = quanteColonneREC + 1
              ' A NULL DataAssegnazione makes GetDateTime throw, and the date becomes DATA_DUMMY,
              ' which the test below takes to mean the call has no assignment.
              Try

                DataAssegnazione = .GetDateTime(quanteColonneREC)

              Catch ex As Exception

                DataAssegnazione = DATA_DUMMY

              End Try
              ' Worked index: DataAssegnazione is column 15. If it is set, the two logins are read
              ' from 16 and 17. If not, the index still moves to 17 without reading and both
              ' logins become empty strings, so in either case the next increment lands on 18,
              ' DataSospensione. A stored date equal to DATA_DUMMY is handled as if it were NULL.
              If DataAssegnazione <> DATA_DUMMY Then

                quanteColonneREC = quanteColonneREC + 1
                Try

                  LoginOperatoreAssegnazione = Trim(.GetString(quanteColonneREC))

                Catch ex As Exception

                  LoginOperatoreAssegnazione = "---\---"

                End Try
                quanteColonneREC = quanteColonneREC + 1
                Try

                  LoginOperatoreAssegnato = Trim(.GetString(quanteColonneREC))

                Catch ex As Exception

                  LoginOperatoreAssegnato = "---\---"

                End Try

              Else

                ' Advancing without reading keeps the index aligned with the two login columns
                ' this branch skips.
                quanteColonneREC = quanteColonneREC + 1
                LoginOperatoreAssegnazione = ""
                quanteColonneREC = quanteColonneREC + 1
                LoginOperatoreAssegnato = ""

              End If
              quanteColonneREC = quanteColonneREC + 1
              Try

                DataSospensione = .GetDateTime(quanteColonneREC)

              Catch ex As Exception

                DataSospensione = DATA_DUMMY

              End Try
              ' When DataSospensione is set, SIDSospensione and NoteSospensione are read without
              ' a guard. They must be non-NULL, or the exception leaves this method.
              If DataSospensione <> DATA_DUMMY Then

                quanteColonneREC = quanteColonneREC + 1
                Try

                  LoginOperatoreSospensione = Trim(.GetString(quanteColonneREC))

                Catch ex As Exception

                  LoginOperatoreSospensione = "---\---"

                End Try
                quanteColonneREC = quanteColonneREC + 1
                SIDSospensione = .GetGuid(quanteColonneREC)
                quanteColonneREC = quanteColonneREC + 1
                NoteSospensione = Trim(.GetString(quanteColonneREC))

              Else

                ' Skips columns 19 to 21 unread, sets SIDSospensione to GUID_SISTEMA and clears
                ' the login and note, leaving the index on 21 so the next step reaches
                ' DataChiusura at 22.
                quanteColonneREC = quanteColonneREC + 1
                LoginOperatoreSospensione = ""
                quanteColonneREC = quanteColonneREC + 1
                SIDSospensione = GUID_SISTEMA
                quanteColonneREC = quanteColonneREC + 1
                NoteSospensione = ""

              End If
              quanteColonneREC = quanteColonneREC + 1
              Try

                DataChiusura = .GetDateTime(quanteColonneREC)

              Catch ex As Exception

                DataChiusura = DATA_DUMMY

              End Try
              ' Closure follows the suspension pattern: DataChiusura is column 22, then the login,
              ' SIDRiparazione and NoteRiparazione at 23 to 25. Only the login is guarded, so a
              ' closed call with a NULL repair SID or note throws out of the method.
              If DataChiusura <> DATA_DUMMY Then

                quanteColonneREC = quanteColonneREC + 1
                Try

                  LoginOperatoreChiusura = Trim(.GetString(quanteColonneREC))

                Catch ex As Exception

                  LoginOperatoreChiusura = "---\---"

                End Try
                quanteColonneREC = quanteColonneREC + 1
                SIDRiparazione = .GetGuid(quanteColonneREC)
                quanteColonneREC = quanteColonneREC + 1
                NoteRiparazione = Trim(.GetString(quanteColonneREC))

              Else

                ' A call with no readable closure date gets GUID_SISTEMA and empty strings, and
                ' the index still moves through 23 to 25 so the flags start at 26.
                quanteColonneREC = quanteColonneREC + 1
                LoginOperatoreChiusura = ""
                quanteColonneREC = quanteColonneREC + 1
                SIDRiparazione = GUID_SISTEMA
                quanteColonneREC = quanteColonneREC + 1
                NoteRiparazione = ""

              End If
              ' Flag columns 26 to 31 are read without guards for every call, so all three flag
              ' SIDs and notes must be non-NULL.
              quanteColonneREC = quanteColonneREC + 1
              SIDFlag1 = .GetGuid(quanteColonneREC)
              quanteColonneREC = quanteColonneREC + 1
              NoteFlag1 = Trim(.GetString(quanteColonneREC))
              quanteColonneREC = quanteColonneREC + 1
              SIDFlag2 = .GetGuid(quanteColonneREC)
              quanteColonneREC = quanteColonneREC + 1
              NoteFlag2 = Trim(.GetString(quanteColonneREC))
              quanteColonneREC = quanteColonneREC + 1
              SIDFlag3 = .GetGuid(quanteColonneREC)
              quanteColonneREC = quanteColonneREC + 1
              NoteFlag3 = Trim(.GetString(quanteColonneREC))
              quanteColonneREC = quanteColonneREC + 1
              Try

                LoginOperatoreModifica = Trim(.GetString(quanteColonneREC))

              Catch ex As Exception

                LoginOperatoreModifica = "---\---"

              End Try
              ' DataModifica at 33 and the two computed deadlines at 34 and 35 are also unguarded;
              ' 35 is the last of the 36 selected columns.
              quanteColonneREC = quanteColonneREC + 1
              DataModifica = .GetDateTime(quanteColonneREC)
              quanteColonneREC = quanteColonneREC + 1
              DataResponseLimite = .GetDateTime(quanteColonneREC)
              quanteColonneREC = quanteColonneREC + 1
              DataFixLimite = .GetDateTime(quanteColonneREC)

              ' The grid row at NumeroRiga is refreshed by the method that matches the list on
              ' show. For any other TipoElencoCorrente_internal value no row method is called,
              ' though the members have already been overwritten.
              Select Case TipoElencoCorrente_internal

                Case TipoElencoChiamate.CHIAMATE_APERTE

                  ModificaRigaTabellaChiamateAperte(CInt(NumeroRiga))

                Case TipoElencoChiamate.CHIAMATE_CHIUSE

                  ModificaRigaTabellaChiamateChiuse(CInt(NumeroRiga))

              End Select

            End If

          End With

          ' Setting the reader to Nothing after closing it lets the Finally block tell a normal
          ' finish, where it is already closed, from an exception during the read, where it is
          ' still open.
          SQL_DataReader.Close()
          SQL_DataReader = Nothing

        End If

        Finally

        ' SQL_DataReader is Nothing here both after a normal finish and when all three queries
        ' threw, so only a reader left open by an exception is closed. The connection is closed
        ' every time this block is reached.
        If SQL_DataReader IsNot Nothing Then SQL_DataReader.Close()
        SQL_cn.Close()

        End Try

      End If

    End If

  End Sub


End Class
