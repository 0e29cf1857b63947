' Loads the header data of one hardware support call, identified by organization, reference year
' and call number, into the form's ST_ and HO_ fields before a type-250 module is previewed. It
' opens a connection built from the form's server, database and timeout settings and runs one
' parameterized query on StoricoChiamate. It reads the single row by column position and turns
' missing values into fixed placeholders. It then derives a status text from the opening,
' assignment, suspension and closing dates. If the connection or the query fails, the error
' message is copied into the text fields so the preview shows it, and the method returns False.
Option Explicit On
Option Infer Off
Option Strict On

Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures

Imports LanleRix.ModuliStampa.FunzioniDiStampa

Partial Public Class FormAnteprimaDiStampa
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Returns True only when the connection opened, the query ran and a row was found. The caller
  ''' must set SIDOrganizzazione_internal, ST_AnnoRiferimento_internal and
  ''' ST_NumeroChiamata_internal before calling.
  ''' </summary>
  Public Function RecuperaDatiInizialiModuloDiTipoChiamata250() As Boolean

    ' Sentinel for "no date": every missing date is set to this value, and the later status and
    ' login checks compare against it. Changing it in one place only would break those checks.
    Const DataNulla As DateTime = #1/1/1800#

    Dim SP As SP
    Dim Connessione As SqlConnection
    Dim QString As String
    Dim Comando As SqlCommand
    Dim Results As SqlDataReader
    Dim Indice As Integer
    Dim ErroreRilevato As Boolean

    QString = ""
    SP = New SP(ConnectionTimeOut_internal)
    Connessione = New SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

    Try
      Connessione.Open()

    Catch Errore As Exception
      ' The same message goes into every text field, and the dates get the sentinel. A preview
      ' built after a failed connection therefore shows the error text instead of stale values.
      ErroreRilevato = True
      ST_StatoChiamata_internal = Errore.Message
      ST_NomeContattoAlternativo_internal = Errore.Message
      ST_TelefonoContattoAlternativo_internal = Errore.Message
      ST_eMailContattoAlternativo_internal = Errore.Message
      ST_NoteFlag1_internal = Errore.Message
      ST_NoteFlag2_internal = Errore.Message
      ST_NoteFlag3_internal = Errore.Message
      ST_DataApertura_internal = DataNulla
      ST_LoginOperatoreApertura_internal = Errore.Message
      ST_NoteProblema_internal = Errore.Message
      ST_DataPrimaAssegnazione_internal = DataNulla
      ST_LoginOperatoreAssegnazione_internal = Errore.Message
      ST_LoginOperatoreAssegnato_internal = Errore.Message
      ST_DataSospensione_internal = DataNulla
      ST_LoginOperatoreSospensione_internal = Errore.Message
      ST_NoteSospensione_internal = Errore.Message
      ST_DataChiusura_internal = DataNulla
      ST_LoginOperatoreChiusura_internal = Errore.Message
      ST_NoteSoluzione_internal = Errore.Message
    End Try

    If ErroreRilevato = False Then

      ' The column order here defines the positions read below through Indice. Adding, removing or
      ' reordering a column means changing the reads in the same order. suser_sname turns each
      ' stored operator SID into a login name; a SID that does not resolve comes back as NULL and
      ' takes the fallback path below.
      QString = "Select StoricoChiamate.SIDHardware, StoricoChiamate.NomeContatto, StoricoChiamate.TelefonoContatto, StoricoChiamate.EMailContatto,"
      QString += " StoricoChiamate.SIDFlag1, StoricoChiamate.NoteFlag1, StoricoChiamate.SIDFlag2, StoricoChiamate.NoteFlag2, StoricoChiamate.SIDFlag3, StoricoChiamate.NoteFlag3,"
      QString += " StoricoChiamate.SIDGuasto, StoricoChiamate.NoteGuasto, StoricoChiamate.SIDSospensione, StoricoChiamate.NoteSospensione,"
      QString += " StoricoChiamate.SIDRiparazione, StoricoChiamate.NoteRiparazione,"
      QString += " StoricoChiamate.DataApertura, suser_sname(StoricoChiamate.SIDOperatoreApertura),"
      QString += " StoricoChiamate.DataAssegnazione, suser_sname(StoricoChiamate.SIDOperatoreAssegnazione),"
      QString += " suser_sname(StoricoChiamate.SIDOperatoreAssegnato),"
      QString += " StoricoChiamate.DataSospensione, suser_sname(StoricoChiamate.SIDOperatoreSospensione),"
      QString += " StoricoChiamate.DataChiusura, suser_sname(StoricoChiamate.SIDOperatoreChiusura),"
      QString += " StoricoChiamate.SIDGruppoSupporto, StoricoChiamate.SIDContratto, StoricoChiamate.SIDCopertura, StoricoChiamate.SIDPriorità"
      QString += " from StoricoChiamate"
      QString += " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
      QString += "   and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
      QString += "   and StoricoChiamate.NumeroChiamata = @NumeroChiamata"

      Comando = New SqlCommand(QString, Connessione)
      ' The key values are passed as typed parameters rather than concatenated into the SQL text.
      Comando.Parameters.Add("@SIDOrganizzazione", SqlDbType.UniqueIdentifier).Value = SIDOrganizzazione_internal
      Comando.Parameters.Add("@AnnoRiferimento", SqlDbType.SmallInt).Value = ST_AnnoRiferimento_internal
      Comando.Parameters.Add("@NumeroChiamata", SqlDbType.Int).Value = ST_NumeroChiamata_internal

      Try
        Results = Comando.ExecuteReader()

      Catch Errore As Exception
        ' This error path mirrors the one for a failed connection.
        ErroreRilevato = True
        ST_StatoChiamata_internal = Errore.Message
        ST_NomeContattoAlternativo_internal = Errore.Message
        ST_TelefonoContattoAlternativo_internal = Errore.Message
        ST_eMailContattoAlternativo_internal = Errore.Message
        ST_NoteFlag1_internal = Errore.Message
        ST_NoteFlag2_internal = Errore.Message
        ST_NoteFlag3_internal = Errore.Message
        ST_DataApertura_internal = DataNulla
        ST_LoginOperatoreApertura_internal = Errore.Message
        ST_NoteProblema_internal = Errore.Message
        ST_DataPrimaAssegnazione_internal = DataNulla
        ST_LoginOperatoreAssegnazione_internal = Errore.Message
        ST_LoginOperatoreAssegnato_internal = Errore.Message
        ST_DataSospensione_internal = DataNulla
        ST_LoginOperatoreSospensione_internal = Errore.Message
        ST_NoteSospensione_internal = Errore.Message
        ST_DataChiusura_internal = DataNulla
        ST_LoginOperatoreChiusura_internal = Errore.Message
        ST_NoteSoluzione_internal = Errore.Message
      End Try

      If ErroreRilevato = False Then

        With Results
          Try

          ' Only the first row is read; the three key columns are expected to identify a single
          ' call. If no row exists, the fields are left as they were and the method reports
          ' failure.
          If .HasRows = True Then

            .Read()
            Indice = 0

            ' The object type is fixed to hardware because the query only reads SIDHardware.
            ST_TipoOggetto_internal = TipoOggettoChiamata.OGGETTO_HARDWARE

            ' These first reads have no per-column guard. A NULL in one of these columns throws
            ' out of the method, and the Finally below still closes the reader and the connection.
            HO_SIDHardware_internal = .GetGuid(Indice)
            Indice += 1

            ST_NomeContattoAlternativo_internal = .GetString(Indice).Trim
            Indice += 1

            ST_TelefonoContattoAlternativo_internal = .GetString(Indice).Trim
            Indice += 1

            ST_eMailContattoAlternativo_internal = .GetString(Indice).Trim
            Indice += 1

            ST_SIDFlag1_internal = .GetGuid(Indice)
            Indice += 1

            ST_NoteFlag1_internal = .GetString(Indice).Trim
            Indice += 1

            ST_SIDFlag2_internal = .GetGuid(Indice)
            Indice += 1

            ST_NoteFlag2_internal = .GetString(Indice).Trim
            Indice += 1

            ST_SIDFlag3_internal = .GetGuid(Indice)
            Indice += 1

            ST_NoteFlag3_internal = .GetString(Indice).Trim
            Indice += 1

            ST_SIDTipoProblema1_internal = .GetGuid(Indice)
            Indice += 1

            ST_NoteProblema_internal = .GetString(Indice).Trim
            Indice += 1

            ' From here on, each read that may hit a NULL has its own Try, because the typed Get
            ' methods throw on DBNull. Indice is advanced after each Try whatever happened, so
            ' later columns keep their positions.
            Try
              ST_SIDSospensione_internal = .GetGuid(Indice)

            Catch Errore As Exception
              ST_SIDSospensione_internal = GUID_SISTEMA

            End Try
            Indice += 1

            Try
              ST_NoteSospensione_internal = .GetString(Indice).Trim

            Catch Errore As Exception
              ST_NoteSospensione_internal = ""

            End Try
            Indice += 1

            Try
              ST_SIDTipoSoluzione1_internal = .GetGuid(Indice)

            Catch Errore As Exception
              ST_SIDTipoSoluzione1_internal = GUID_SISTEMA

            End Try
            Indice += 1

            Try
              ST_NoteSoluzione_internal = .GetString(Indice).Trim

            Catch Errore As Exception
              ST_NoteSoluzione_internal = ""

            End Try
            Indice += 1

            Try
              ST_DataApertura_internal = .GetDateTime(Indice)

            Catch Errore As Exception
              ST_DataApertura_internal = DataNulla

            End Try
            Indice += 1

            Try
              ST_LoginOperatoreApertura_internal = .GetString(Indice).Trim

            Catch Errore As Exception
              ' The "---\---" placeholder marks an opening operator whose login could not be read,
              ' as opposed to an empty string.
              ST_LoginOperatoreApertura_internal = "---\---"

            End Try
            Indice += 1

            Try
              ST_DataPrimaAssegnazione_internal = .GetDateTime(Indice)

            Catch Errore As Exception
              ST_DataPrimaAssegnazione_internal = DataNulla

            End Try
            Indice += 1

            ' The assigning operator is shown only when an assignment date exists. Without one,
            ' the field is set to "" even if the column has a value.
            If ST_DataPrimaAssegnazione_internal <> DataNulla Then
              Try
                ST_LoginOperatoreAssegnazione_internal = .GetString(Indice).Trim

              Catch Errore As Exception
                ST_LoginOperatoreAssegnazione_internal = "---\---"

              End Try

            Else
              ST_LoginOperatoreAssegnazione_internal = ""

            End If
            Indice += 1

            ' The assigned operator uses the same gate, the first-assignment date; there is no
            ' date of its own for it.
            If ST_DataPrimaAssegnazione_internal <> DataNulla Then
              Try
                ST_LoginOperatoreAssegnato_internal = .GetString(Indice).Trim

              Catch Errore As Exception
                ST_LoginOperatoreAssegnato_internal = "---\---"

              End Try

            Else
              ST_LoginOperatoreAssegnato_internal = ""

            End If
            Indice += 1

            Try
              ST_DataSospensione_internal = .GetDateTime(Indice)

            Catch Errore As Exception
              ST_DataSospensione_internal = DataNulla

            End Try
            Indice += 1

            ' The suspension login depends on the suspension date in the same way.
            If ST_DataSospensione_internal <> DataNulla Then
              Try
                ST_LoginOperatoreSospensione_internal = .GetString(Indice).Trim

              Catch Errore As Exception
                ST_LoginOperatoreSospensione_internal = "---\---"

              End Try

            Else
              ST_LoginOperatoreSospensione_internal = ""

            End If
            Indice += 1

            Try
              ST_DataChiusura_internal = .GetDateTime(Indice)

            Catch Errore As Exception
              ST_DataChiusura_internal = DataNulla

            End Try
            Indice += 1

            ' The closing login depends on the closing date in the same way.
            If ST_DataChiusura_internal <> DataNulla Then
              Try
                ST_LoginOperatoreChiusura_internal = .GetString(Indice).Trim

              Catch Errore As Exception
                ST_LoginOperatoreChiusura_internal = "---\---"

              End Try

            Else
              ST_LoginOperatoreChiusura_internal = ""

            End If
            Indice += 1

            ' These four GUIDs are read without a guard, so a NULL in any of them throws out of
            ' the method, as with the first block.
            ST_SIDGruppoSupporto_internal = .GetGuid(Indice)
            Indice += 1
            ST_SIDContratto_internal = .GetGuid(Indice)
            Indice += 1
            ST_SIDCopertura_internal = .GetGuid(Indice)
            Indice += 1
            ST_SIDPriorità_internal = .GetGuid(Indice)

            ' The status is built from the dates alone. Not closed means Assegnata if there was an
            ' assignment, otherwise Aperta, with "/Sospesa" added if a suspension date exists. For
            ' example, a call with opening, assignment and suspension dates but no closing date
            ' gives "Assegnata/Sospesa". Closed means "Sospesa/Chiusa" or just "Chiusa".
            If ST_DataChiusura_internal = DataNulla Then
              If ST_DataPrimaAssegnazione_internal <> DataNulla Then
                ST_StatoChiamata_internal = My.Resources.Assegnata

              Else
                ST_StatoChiamata_internal = My.Resources.Aperta

              End If

              If ST_DataSospensione_internal <> DataNulla Then
                ST_StatoChiamata_internal += "/" & My.Resources.Sospesa

              End If

            Else
              If ST_DataSospensione_internal <> DataNulla Then
                ST_StatoChiamata_internal = My.Resources.Sospesa & "/" & My.Resources.Chiusa

              Else
                ST_StatoChiamata_internal = My.Resources.Chiusa

              End If

            End If

          Else
            ' An empty result counts as a failure, but it does not fill the fields with a message
            ' the way the two error paths do.
            ErroreRilevato = True

          End If

          Finally
          ' Closing the reader before the connection releases the result set. This runs even when
          ' a reader call throws.
          .Close()
          Connessione.Close()
          End Try
        End With
      End If

      ' Closes the connection on the path where ExecuteReader failed and the Finally above never
      ' ran. Calling Close on an already closed SqlConnection does nothing.
      Connessione.Close()
    End If

    Return (ErroreRilevato = False)
  End Function

End Class
