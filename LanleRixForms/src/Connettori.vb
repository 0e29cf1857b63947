' Checks whether an Open connector, identified by its GUID and the server it runs on, is
' registered in the AggiornamentoConnettori table of a given database, and returns its TCP port.
' The one function opens its own SqlConnection from the connection string that SP builds and runs
' the query. It turns each outcome into a Boolean and a localized message, both returned through
' ByRef parameters, so connection and query errors come back as text, not as exceptions.
Imports Microsoft.VisualBasic
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports System.Data.SqlClient

Module Connettori

#Region "Connettori"

  '''<summary>
  '''  Verifica la registrazione di uno specifico connettore di tipo Open
  '''</summary>
  '''<remarks></remarks>
  Public Function IsOpenConnectorRegistered(ByVal ServerName As String, ByVal DatabaseName As String, ByVal ConnectorGUID As System.Guid, ByVal ConnectorServerName As String, ByRef TCPPort As Integer, ByRef ReturnMessage As String) As Boolean

    Dim RetVal As Boolean = False

    Dim SQLLanleRixConnessione As SqlConnection
    Dim SQLLanleRixReader As SqlDataReader = Nothing
    Dim SQLLanleRixCommand As SqlCommand

    Dim SQL As String = ""
    ' Errore starts False and either Try block can set it; it gates each later step, so a failed
    ' Open skips the query and a failed ExecuteReader skips reading.
    Dim Errore As Boolean
    Dim ErrorMessage As String = ""

    Dim LogiXSP As SP

    'DA USARE SOLO DOPO L'AGGIORNAMENTO DEL DB (TUTTI I SISTEMI AD 1.60 RC)
    LogiXSP = New SP(30)

    SQLLanleRixConnessione = New SqlConnection(LogiXSP.StringaConnessione(ServerName, DatabaseName))

    Try
      SQLLanleRixConnessione.Open()
    Catch ex As Exception
      Errore = True
      ErrorMessage = ex.Message
    End Try

    If Not Errore Then
      SQL = "select PortaTCP"
      SQL = SQL & " from AggiornamentoConnettori"
      SQL = SQL & " where GUIDConnettore = '" & ConnectorGUID.ToString & "'"
      ' The server name is matched without regard to case by upper-casing both sides; the & ""
      ' below makes a Nothing ConnectorServerName arrive as an empty string.
      SQL = SQL & "   and upper(NomeServerConnettore) = @NomeServerConnettore"
      SQLLanleRixCommand = New SqlCommand(SQL, SQLLanleRixConnessione)
      SQLLanleRixCommand.Parameters.AddWithValue("@NomeServerConnettore", UCase(ConnectorServerName) & "")
      Try
        SQLLanleRixReader = SQLLanleRixCommand.ExecuteReader
      Catch ex As Exception
        Errore = True
        ErrorMessage = ex.Message
      End Try

      If Not Errore Then
        With SQLLanleRixReader
          ' Only the first row is read, so with several matches the port of the first returned row
          ' wins; a row with PortaTCP 5000 gives TCPPort = 5000 and a message ending in "5000.".
          If .HasRows Then
            .Read()
            TCPPort = .GetInt32(0)
            RetVal = True
            ReturnMessage = My.Resources.Il_connettore_è_registrato_sulla_porta & " " & TCPPort & "."
          Else
            RetVal = False
            ReturnMessage = My.Resources.Il_connettore_non_è_registrato_sul_server_locale
          End If
        End With
      Else
        RetVal = False
        ReturnMessage = My.Resources.Il_sistema_ha_restituito_l_errore & ": " & ErrorMessage & "."
      End If

      ' Reached whenever Open succeeded, whether or not the query failed; on every failure path
      ' TCPPort keeps the value the caller passed in.
      SQLLanleRixConnessione.Close()
    Else
      RetVal = False
      ReturnMessage = My.Resources.Impossibile_connettersi_al_database_di_LanleRix & ". " & My.Resources.Il_sistema_ha_restituito_l_errore & ": " & ErrorMessage & "."
    End If

    Return RetVal
  End Function

#End Region

End Module
