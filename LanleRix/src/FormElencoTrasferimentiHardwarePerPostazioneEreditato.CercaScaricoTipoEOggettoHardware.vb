' Looks up hardware data for the workstation transfer grid of this form. One method returns the
' grid row whose tagged transfer object refers to a given hardware and has no unload date, or
' appends a new blank row for it. Two methods query SQL Server for a hardware item's type and for
' the location chain of the workstation it sits in. Each query opens its own connection, runs a
' parameterised select filtered by organisation and hardware id, reads at most the first row and
' disposes the connection. Caught errors only turn into default results: GUID_NULLO for the type,
' or False with the ByRef arguments left unchanged.
Imports System.Data.SqlClient

Partial Public Class FormElencoTrasferimentiHardwarePerPostazioneEreditato
  Inherits FormElencoTrasferimentiHardwarePerPostazioneEreditatoGenerico

#Region "Variabili Interne"
  'Dichiarazione delle variabili Interne... Nomi delle variabili con l'estenzione "_internal"

#End Region

  ''' <summary>
  ''' Scans the rows in grid order and returns the first one still open for SIDHardware_internal;
  ''' when none exists, including on an empty grid, it appends a row so the caller always gets a row
  ''' to fill. Example: rows 0..2, row 1 has the hardware with a date set, row 2 has it with
  ''' DateTime.MinValue, so row 2 is returned.
  ''' </summary>
  Public Function CercaPrimaRigaConScaricoLibero(ByVal SIDHardware_internal As Guid) As DataGridViewRow
    ' Every path assigns this before the return, either to the matching row or to a newly added
    ' row.
    Dim rigacorrente As DataGridViewRow

    Dim IndiceRiga As Integer = 0
    Dim OggettoCorrente As OggettoTrasferimentoHardwarePerPostazione
    Dim IndiceNuovaRiga As Integer = 0
    ' Set only when a match is found, so the loop stops at the first open row instead of the last
    ' one.
    Dim RigaPiuObsoletaTrovata As Boolean = False

    If GrigliaDatiVB.Rows.Count > 0 Then
      rigacorrente = GrigliaDatiVB.Rows(0)
      For IndiceRiga = 0 To GrigliaDatiVB.Rows.Count - 1 Step 1
        ' Each row's Tag is expected to hold the transfer object; the assignment converts it
        ' implicitly.
        OggettoCorrente = GrigliaDatiVB.Rows(IndiceRiga).Tag
        ' DateTime.MinValue marks a transfer that has not been unloaded yet; rows for the same
        ' hardware with a real date are skipped. And evaluates both sides.
        If OggettoCorrente.SIDHardware = SIDHardware_internal And
           OggettoCorrente.DataScaricamento = DateTime.MinValue Then
          rigacorrente = GrigliaDatiVB.Rows(IndiceRiga)
          RigaPiuObsoletaTrovata = True
          Exit For
        End If
      Next

      If RigaPiuObsoletaTrovata = False Then
        ' Rows.Add returns the index of the appended row, e.g. 3 when the grid already had rows
        ' 0..2.
        IndiceNuovaRiga = GrigliaDatiVB.Rows.Add()
        rigacorrente = GrigliaDatiVB.Rows(IndiceNuovaRiga)
        ' The new object carries the form's organisation, the requested hardware, twelve
        ' GUID_NULLO placeholders and DataModifica_internal. Its DataScaricamento is not set here.
        rigacorrente.Tag = New OggettoTrasferimentoHardwarePerPostazione(SIDOrganizzazione_internal,
                                                                         SIDHardware_internal,
                                                                         ModuloInizio.GUID_NULLO,
                                                                         ModuloInizio.GUID_NULLO,
                                                                         ModuloInizio.GUID_NULLO,
                                                                         ModuloInizio.GUID_NULLO,
                                                                         ModuloInizio.GUID_NULLO,
                                                                         ModuloInizio.GUID_NULLO,
                                                                         ModuloInizio.GUID_NULLO,
                                                                         ModuloInizio.GUID_NULLO,
                                                                         ModuloInizio.GUID_NULLO,
                                                                         ModuloInizio.GUID_NULLO,
                                                                         ModuloInizio.GUID_NULLO,
                                                                         ModuloInizio.GUID_NULLO,
                                                                         DataModifica_internal)
      End If
    Else

      ' An empty grid skips the scan and goes straight to creating the row, with the same object
      ' as above.
      IndiceNuovaRiga = GrigliaDatiVB.Rows.Add()
      rigacorrente = GrigliaDatiVB.Rows(IndiceNuovaRiga)
      rigacorrente.Tag = New OggettoTrasferimentoHardwarePerPostazione(SIDOrganizzazione_internal,
                                                                       SIDHardware_internal,
                                                                       ModuloInizio.GUID_NULLO,
                                                                       ModuloInizio.GUID_NULLO,
                                                                       ModuloInizio.GUID_NULLO,
                                                                       ModuloInizio.GUID_NULLO,
                                                                       ModuloInizio.GUID_NULLO,
                                                                       ModuloInizio.GUID_NULLO,
                                                                       ModuloInizio.GUID_NULLO,
                                                                       ModuloInizio.GUID_NULLO,
                                                                       ModuloInizio.GUID_NULLO,
                                                                       ModuloInizio.GUID_NULLO,
                                                                       ModuloInizio.GUID_NULLO,
                                                                       ModuloInizio.GUID_NULLO,
                                                                       DataModifica_internal)

    End If

    Return rigacorrente

  End Function


  ''' <summary>
  ''' Returns the SIDTipoHardware stored for the hardware, or GUID_NULLO when no row matches or the
  ''' connection or query fails.
  ''' </summary>
  Public Function CercaTipoHardware(NomeServer As String,
                                    NomeDataBase As String,
                                    SIDOrganizzazione_internal As Guid,
                                    SIDHardware_internal As Guid) As Guid
    ' Starts at GUID_NULLO so every failure path returns that value.
    Dim SIDTipoHardware As Guid = New Guid(ModuloInizio.GUID_NULLO.ToString)
    Dim CNSQL As SqlConnection
    Dim comando As SqlCommand
    Dim RDA As SqlDataReader
    Dim errore As Boolean
    Dim SQLSelect As String = ""

    Dim X As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

    ' The connection string comes from the fields NomeServer_internal and NomeDataBase_internal,
    ' not from the NomeServer and NomeDataBase parameters.
    CNSQL = New SqlClient.SqlConnection(X.StringaConnessione(NomeServer_internal,
                                                             NomeDataBase_internal))
    '****************************************
    '**** Questo è il cuore dell'algoritmo ***
    Try
      CNSQL.Open()
    Catch Ex As Exception
      ' The message is kept only in a local variable. Execution goes on, and the following
      ' ExecuteReader on the unopened connection also throws and is caught.
      errore = True
      Dim Errore1 As String
      Errore1 = Ex.Message
    End Try

    SQLSelect = "select SIDTipoHardware"
    SQLSelect = SQLSelect & " from Hardware"
    SQLSelect = SQLSelect & " where SIDOrganizzazione = @SIDOrganizzazione"
    SQLSelect = SQLSelect & "   and SIDHardware = @SIDHardware"

    comando = New SqlClient.SqlCommand(SQLSelect, CNSQL)
    ' Values are passed as parameters rather than concatenated into the SQL text.
    comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
    comando.Parameters.AddWithValue("@SIDHardware", SIDHardware_internal)
    ' L'oggetto Command permette di definire una query SQL (con o senza parametri)
    ' che può essere eseguita sul db, a tal fine si definisce un oggetto 
    ' SqlDataReader che accoglie il risultato della query
    Try
      ' If this throws, RDA stays Nothing, and the errore check below keeps it from being used.
      RDA = comando.ExecuteReader
    Catch ex As Exception
      errore = True
      Dim Errore2 As String
      Errore2 = ex.Message
    End Try
    ' qui parte la gestione della eccezioni
    If errore = False Then
      With RDA
        ' Only the first row is read. If several rows match, the rest are ignored.
        If .HasRows Then
          ' ci sono dati 
          .Read()
          SIDTipoHardware = .GetGuid(0)
        Else
          ' non ci sono dati 
        End If
        ' The reader is closed before the connection is disposed.
        .Close()
      End With
    End If

    ' Runs whether or not errore was set, so the connection is released on both paths.
    CNSQL.Dispose()

    Return SIDTipoHardware

  End Function


  ''' <summary>
  ''' Finds the workstation the hardware is assigned to and returns its area, site, building, floor,
  ''' room and workstation ids through the ByRef arguments. Returns True only when a joined row was
  ''' read. Otherwise the six arguments keep the values the caller passed in.
  ''' </summary>
  Public Function CercaOggettoHardware(NomeServer As String,
                                       NomeDataBase As String,
                                       SIDOrganizzazione_internal As Guid,
                                       SIDHardware_internal As Guid,
                                       ByRef SIDArea As Guid,
                                       ByRef SIDSito As Guid,
                                       ByRef SIDBuilding As Guid,
                                       ByRef SIDPiano As Guid,
                                       ByRef SIDRoom As Guid,
                                       ByRef SIDPostazione As Guid) As Boolean
    ' Becomes True only inside the HasRows branch, so connection or query errors and hardware
    ' without a matching workstation all give False.
    Dim CorrispondenzaTrovata As Boolean = False

    Dim CNSQL As SqlConnection
    Dim comando As SqlCommand
    Dim RDA As SqlDataReader
    Dim errore As Boolean
    Dim SQLSelect As String = ""

    Dim X As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

    CNSQL = New SqlClient.SqlConnection(X.StringaConnessione(NomeServer_internal,
                                                             NomeDataBase_internal))
    '****************************************
    '**** Questo è il cuore dell'algoritmo ***
    Try
      CNSQL.Open()
    Catch Ex As Exception
      errore = True
      Dim Errore1 As String
      Errore1 = Ex.Message
    End Try

    ' The column order here fixes the GetGuid indices 0..5 below. Reordering or adding columns
    ' requires updating those reads.
    SQLSelect = "select Postazioni.SIDArea, Postazioni.SIDSito, Postazioni.SIDBuilding,"
    SQLSelect = SQLSelect & " Postazioni.SIDPiano, Postazioni.SIDRoom, Postazioni.SIDPostazione"
    SQLSelect = SQLSelect & " from Hardware"
    SQLSelect = SQLSelect & " inner join Postazioni"
    ' The inner join drops hardware whose SIDPostazione has no row in Postazioni for the same
    ' organisation, and that case returns False.
    SQLSelect = SQLSelect & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
    SQLSelect = SQLSelect & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

    SQLSelect = SQLSelect & " where Hardware.SIDOrganizzazione = @SIDOrganizzazione"
    SQLSelect = SQLSelect & "   and Hardware.SIDHardware = @SIDHardware"

    comando = New SqlClient.SqlCommand(SQLSelect, CNSQL)
    comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
    comando.Parameters.AddWithValue("@SIDHardware", SIDHardware_internal)
    ' L'oggetto Command permette di definire una query SQL (con o senza parametri)
    ' che può essere eseguita sul db, a tal fine si definisce un oggetto 
    ' SqlDataReader che accoglie il risultato della query
    Try
      RDA = comando.ExecuteReader
    Catch ex As Exception
      errore = True
      Dim Errore_2 As String
      Errore_2 = ex.Message
    End Try
    ' qui parte la gestione della eccezioni
    If errore = False Then
      ' Reached only when both Open and ExecuteReader succeeded.
      With RDA
        If .HasRows Then
          ' ci sono dati 
          CorrispondenzaTrovata = True
          .Read()
          ' Each ByRef argument is overwritten from the first row only, in SELECT order.
          SIDArea = .GetGuid(0)
          SIDSito = .GetGuid(1)
          SIDBuilding = .GetGuid(2)
          SIDPiano = .GetGuid(3)
          SIDRoom = .GetGuid(4)
          SIDPostazione = .GetGuid(5)
        Else
          ' non ci sono dati 
        End If
        .Close()
      End With
    End If

    ' The connection is released before the result is returned, on both the success and error
    ' paths.
    CNSQL.Dispose()

    Return CorrispondenzaTrovata

  End Function


End Class
