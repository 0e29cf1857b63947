' Runs small parameterized SQL Server reads that map a record's key to a single value, mostly a
' description. Almost every public reader is one line: it passes LeggiTesto a fixed SELECT and its
' key values in order, and LeggiTesto calls LeggiValore. LeggiValore opens a fresh connection for
' each call, runs the command with ExecuteScalar, and reports found, not found or failed through
' its Boolean result and a ByRef value. The print-layout reader reads several columns, so it uses
' its own SqlDataReader. The remote-control readers route through one private dispatcher that
' picks the loader for the database version. The readers share no state, so they can be called in
' any order.
Imports System.Data.SqlClient

''' <summary>
''' Description readers the list windows call while they fill a grid row: each one reads one
''' value of the row's code from its table, puts it in Descrizione and returns True; it returns
''' False when the code has no row (Descrizione unchanged) or when the read fails (Descrizione
''' gets the error text). The third argument is the connection timeout of the calling window.
''' </summary>
Public Module FunzioniTabelle

    ''' <summary>
    ''' Core single-value read that most readers below reach, directly or through LeggiTesto. Valore
    ''' is ByRef Object so one routine can serve text, Boolean, Guid and numeric columns. It is
    ''' assigned only on success, or with the error text on failure when it holds a string or
    ''' nothing. The Boolean result is the only sure way to tell a found value from an unchanged
    ''' one.
    ''' </summary>
    Private Function LeggiValore(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short,
                                 ByRef Valore As Object, ByVal SQL As String, ByVal ParamArray Parametri() As Object) As Boolean
        ' Any failure is caught below, including connecting, opening, bad SQL, timeout or a
        ' missing table. The caller then gets False rather than an exception.
        Try
            ' Each call builds the connection string from server, database and the caller's
            ' timeout, and its own connection is disposed at the end of the Using block. Nothing
            ' is held open between two reads, even when a reader makes two reads in a row.
            Using Connessione As New SqlConnection(New LanleRix.StoredProcedures.SP(ConnectionTimeOut).StringaConnessione(NomeServer, NomeDataBase))
                Connessione.Open()
                ' The SQL text comes from the callers as a constant, or from names fixed in this
                ' module. Every key value travels as a parameter, never as text joined into the
                ' query.
                Using Comando As New SqlCommand(SQL, Connessione)
                    ' Parameters are named by position, @P0, @P1 and so on, in the order given.
                    ' The SQL of each caller must use exactly these names in the same order. For
                    ' example, the area reader passes (SIDOrganizzazione, SIDArea), which become
                    ' @P0 and @P1 of its where clause.
                    For i As Integer = 0 To Parametri.Length - 1
                        ' AddWithValue takes the SQL type from the .NET value. A Guid goes as
                        ' uniqueidentifier, a Short as smallint and an Integer as int, matching
                        ' the key columns the callers compare with.
                        Comando.Parameters.AddWithValue("@P" & i, Parametri(i))
                    Next
                    ' ExecuteScalar reads only the first column of the first row. If a where
                    ' clause matches several rows, the value from whichever row the server returns
                    ' first is used and the rest are ignored.
                    Dim Risultato As Object = Comando.ExecuteScalar()
                    ' Nothing means no row matched, and DBNull means the row exists but the column
                    ' is NULL. Both report False and leave Valore as the caller set it. The
                    ' description readers therefore keep the caller's Descrizione in these cases.
                    If Risultato Is Nothing OrElse IsDBNull(Risultato) Then Return False
                    ' Text is trimmed because description columns may come back padded. For
                    ' example, "Magazzino   " is returned as "Magazzino". Non-string values such
                    ' as Guid, Boolean or numbers are passed through as they are.
                    Valore = If(TypeOf Risultato Is String, CStr(Risultato).Trim, Risultato)
                    Return True
                End Using
            End Using
        Catch ex As Exception
            ' The error text replaces Valore only when the caller passed a string or nothing. A
            ' boxed Boolean or Guid keeps its type and value, so callers that convert it
            ' afterwards do not receive a message string. LeggiSIDTipoHardwareCorrente relies on
            ' this when it checks TypeOf Guid.
            If Valore Is Nothing OrElse TypeOf Valore Is String Then Valore = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' String-typed front end to LeggiValore used by all the description readers. It boxes
    ''' Descrizione, lets LeggiValore overwrite it, and converts it back, so the three outcomes of
    ''' LeggiValore carry over unchanged.
    ''' </summary>
    Private Function LeggiTesto(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short,
                                ByRef Descrizione As String, ByVal SQL As String, ByVal ParamArray Parametri() As Object) As Boolean
        ' Starting from the caller's text means not found returns that text untouched. On failure,
        ' ex.Message replaces it, because the boxed value is a string or nothing.
        Dim Valore As Object = Descrizione
        ' Parametri is an Object array, and VB passes an array given to a ParamArray parameter as
        ' the array itself, not wrapped in another element. @P0 therefore still maps to the first
        ' key the public reader listed.
        LeggiTesto = LeggiValore(NomeServer, NomeDataBase, ConnectionTimeOut, Valore, SQL, Parametri)
        ' CStr turns the returned value back into text. This covers the trimmed text, an unchanged
        ' Descrizione, or the error message, and it would also stringify a non-text column.
        Descrizione = CStr(Valore)
    End Function

    ''' <summary>
    ''' Each reader follows the same pattern from here on. The table is keyed by the organization
    ''' first, then by the chain of parent SIDs down to the record, and each SID is a parameter in
    ''' that order.
    ''' </summary>
    Public Function LeggiDescrizioneOrganizzazione(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef Descrizione As String, ByVal SIDOrganizzazione As Guid) As Boolean
        Return LeggiTesto(NomeServer, NomeDataBase, ConnectionTimeOut, Descrizione, "Select DescrizioneOrganizzazione from Organizzazioni where SIDOrganizzazione = @P0", SIDOrganizzazione)
    End Function

    Public Function LeggiDescrizioneArea(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef Descrizione As String, ByVal SIDOrganizzazione As Guid, ByVal SIDArea As Guid) As Boolean
        ' Areas are keyed by organization and area, and each lower level of the location tree adds
        ' its parent's SID. Site needs area, building needs site, floor needs building, and room
        ' needs all five.
        Return LeggiTesto(NomeServer, NomeDataBase, ConnectionTimeOut, Descrizione, "Select DescrizioneArea from Aree where SIDOrganizzazione = @P0 and SIDArea = @P1", SIDOrganizzazione, SIDArea)
    End Function

    Public Function LeggiDescrizioneSito(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef Descrizione As String, ByVal SIDOrganizzazione As Guid, ByVal SIDArea As Guid, ByVal SIDSito As Guid) As Boolean
        Return LeggiTesto(NomeServer, NomeDataBase, ConnectionTimeOut, Descrizione, "Select DescrizioneSito from Siti where SIDOrganizzazione = @P0 and SIDArea = @P1 and SIDSito = @P2", SIDOrganizzazione, SIDArea, SIDSito)
    End Function

    Public Function LeggiDescrizioneBuilding(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef Descrizione As String, ByVal SIDOrganizzazione As Guid, ByVal SIDArea As Guid, ByVal SIDSito As Guid, ByVal SIDBuilding As Guid) As Boolean
        Return LeggiTesto(NomeServer, NomeDataBase, ConnectionTimeOut, Descrizione, "Select DescrizioneBuilding from Buildings where SIDOrganizzazione = @P0 and SIDArea = @P1 and SIDSito = @P2 and SIDBuilding = @P3", SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding)
    End Function

    Public Function LeggiDescrizionePiano(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef Descrizione As String, ByVal SIDOrganizzazione As Guid, ByVal SIDArea As Guid, ByVal SIDSito As Guid, ByVal SIDBuilding As Guid, ByVal SIDPiano As Guid) As Boolean
        Return LeggiTesto(NomeServer, NomeDataBase, ConnectionTimeOut, Descrizione, "Select DescrizionePiano from Piani where SIDOrganizzazione = @P0 and SIDArea = @P1 and SIDSito = @P2 and SIDBuilding = @P3 and SIDPiano = @P4", SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano)
    End Function

    Public Function LeggiDescrizioneRoom(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef Descrizione As String, ByVal SIDOrganizzazione As Guid, ByVal SIDArea As Guid, ByVal SIDSito As Guid, ByVal SIDBuilding As Guid, ByVal SIDPiano As Guid, ByVal SIDRoom As Guid) As Boolean
        Return LeggiTesto(NomeServer, NomeDataBase, ConnectionTimeOut, Descrizione, "Select DescrizioneRoom from Rooms where SIDOrganizzazione = @P0 and SIDArea = @P1 and SIDSito = @P2 and SIDBuilding = @P3 and SIDPiano = @P4 and SIDRoom = @P5", SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom)
    End Function

    ''' <summary>
    ''' Name, kind and page size of print layout SIDModuloStampa (table ModuliStampa, as 007's ticket card reads it) and its
    ''' page count (rows of ModuliStampaPagine). True when the layout was found; otherwise False and the ByRef values unchanged.
    ''' VersioneDataBase and SIDOrganizzazione are not needed: the layout key is the SID alone in every version.
    ''' </summary>
    Public Function LeggiDatiModuloStampa(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal VersioneDataBase As Version,
                                          ByVal SIDOrganizzazione As Guid, ByVal SIDModuloStampa As Guid, ByRef NomeModulo As String, ByRef TipoModulo As LanleRix.ModuliStampa.TipoModulo,
                                          ByRef PaginaWidth As Integer, ByRef PaginaHeight As Integer, ByRef NumeroPagine As Integer) As Boolean
        ' Reads one row with five columns, so it cannot use LeggiValore. It has its own connection
        ' and reader, with the same per-call timeout and disposal.
        Try
            Using Connessione As New SqlConnection(New LanleRix.StoredProcedures.SP(ConnectionTimeOut).StringaConnessione(NomeServer, NomeDataBase))
                Connessione.Open()
                ' The page count is a correlated subquery in the same SELECT, so one round trip
                ' returns both the layout and its page count. @SID appears twice but is one
                ' parameter, added once below.
                Using Comando As New SqlCommand("Select DescrizioneModuloStampa, TipoModulo, PaginaWidth, PaginaHeight, (Select count(*) from ModuliStampaPagine where SIDModuloStampa = @SID) from ModuliStampa where SIDModuloStampa = @SID", Connessione)
                    Comando.Parameters.AddWithValue("@SID", SIDModuloStampa)
                    Using Lettore As SqlDataReader = Comando.ExecuteReader()
                        ' No layout row means False before any ByRef value is touched. A layout
                        ' with no page rows is still found, and it returns NumeroPagine = 0
                        ' because count(*) of an empty set is 0.
                        If Not Lettore.Read() Then Return False
                        ' Values are assigned in column order. A conversion error at a later
                        ' column, such as a NULL size, reaches the Catch after the earlier ByRef
                        ' values have already been set.
                        NomeModulo = CStr(Lettore(0)).Trim
                        ' TipoModulo is converted through Int16 before the cast, so any integer
                        ' column type stored in the table maps onto the enum's numeric values.
                        TipoModulo = CType(Convert.ToInt16(Lettore(1)), LanleRix.ModuliStampa.TipoModulo)
                        PaginaWidth = Convert.ToInt32(Lettore(2))
                        PaginaHeight = Convert.ToInt32(Lettore(3))
                        NumeroPagine = Convert.ToInt32(Lettore(4))
                        Return True
                    End Using
                End Using
            End Using
        Catch ex As Exception
            ' Unlike LeggiValore, no error text is passed back. A failed read and a missing layout
            ' both give False.
            Return False
        End Try
    End Function

    'Ticket classification readers of the 3.5.0 ticket lists (each level's SID is unique, so the parent levels are not needed)
    Public Function LeggiDescrizioneTipoProblema1(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef Descrizione As String, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoProblema1 As Guid) As Boolean
        ' Each classification reader keys its table by the organization plus its own SID only, the
        ' same shape for the three problem levels, the three solution levels and the ticket type.
        Return LeggiTesto(NomeServer, NomeDataBase, ConnectionTimeOut, Descrizione, "Select DescrizioneTipoProblema1 from TipiProblema1 where SIDOrganizzazione = @P0 and SIDTipoProblema1 = @P1", SIDOrganizzazione, SIDTipoProblema1)
    End Function
    Public Function LeggiDescrizioneTipoProblema2(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef Descrizione As String, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoProblema2 As Guid) As Boolean
        Return LeggiTesto(NomeServer, NomeDataBase, ConnectionTimeOut, Descrizione, "Select DescrizioneTipoProblema2 from TipiProblema2 where SIDOrganizzazione = @P0 and SIDTipoProblema2 = @P1", SIDOrganizzazione, SIDTipoProblema2)
    End Function
    Public Function LeggiDescrizioneTipoProblema3(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef Descrizione As String, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoProblema3 As Guid) As Boolean
        Return LeggiTesto(NomeServer, NomeDataBase, ConnectionTimeOut, Descrizione, "Select DescrizioneTipoProblema3 from TipiProblema3 where SIDOrganizzazione = @P0 and SIDTipoProblema3 = @P1", SIDOrganizzazione, SIDTipoProblema3)
    End Function
    Public Function LeggiDescrizioneTipoSoluzione1(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef Descrizione As String, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoSoluzione1 As Guid) As Boolean
        Return LeggiTesto(NomeServer, NomeDataBase, ConnectionTimeOut, Descrizione, "Select DescrizioneTipoSoluzione1 from TipiSoluzione1 where SIDOrganizzazione = @P0 and SIDTipoSoluzione1 = @P1", SIDOrganizzazione, SIDTipoSoluzione1)
    End Function
    Public Function LeggiDescrizioneTipoSoluzione2(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef Descrizione As String, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoSoluzione2 As Guid) As Boolean
        Return LeggiTesto(NomeServer, NomeDataBase, ConnectionTimeOut, Descrizione, "Select DescrizioneTipoSoluzione2 from TipiSoluzione2 where SIDOrganizzazione = @P0 and SIDTipoSoluzione2 = @P1", SIDOrganizzazione, SIDTipoSoluzione2)
    End Function
    Public Function LeggiDescrizioneTipoSoluzione3(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef Descrizione As String, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoSoluzione3 As Guid) As Boolean
        Return LeggiTesto(NomeServer, NomeDataBase, ConnectionTimeOut, Descrizione, "Select DescrizioneTipoSoluzione3 from TipiSoluzione3 where SIDOrganizzazione = @P0 and SIDTipoSoluzione3 = @P1", SIDOrganizzazione, SIDTipoSoluzione3)
    End Function
    Public Function LeggiDescrizioneTipoChiamata(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef Descrizione As String, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid) As Boolean
        Return LeggiTesto(NomeServer, NomeDataBase, ConnectionTimeOut, Descrizione, "Select DescrizioneTipoChiamata from TipiChiamata where SIDOrganizzazione = @P0 and SIDTipoChiamata = @P1", SIDOrganizzazione, SIDTipoChiamata)
    End Function
    Public Function LeggiCodiceTipoChiamata(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef Codice As String, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid) As Boolean
        ' Same table and key as the ticket-type description above, but it reads the short code
        ' column into Codice instead of the description.
        Return LeggiTesto(NomeServer, NomeDataBase, ConnectionTimeOut, Codice, "Select CodiceTipoChiamata from TipiChiamata where SIDOrganizzazione = @P0 and SIDTipoChiamata = @P1", SIDOrganizzazione, SIDTipoChiamata)
    End Function
    Public Function LeggiDescrizioneServizioEnterprise302(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef Descrizione As String, ByVal SIDOrganizzazione As Guid, ByVal SIDServizioEnterprise As Guid) As Boolean
        ' The enterprise service is looked up in the service-group link table, keyed by the
        ' organization and the service's SID without its group.
        Return LeggiTesto(NomeServer, NomeDataBase, ConnectionTimeOut, Descrizione, "Select DescrizioneServizioEnterprise from SEGruppiDiServiziServiziEnterprise where SIDOrganizzazione = @P0 and SIDServizioEnterprise = @P1", SIDOrganizzazione, SIDServizioEnterprise)
    End Function
    ''' <summary>Kind of object ticket (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) is about (column TipoOggetto of StoricoChiamate); OGGETTO_PREDEFINITO_O_NESSUNO when it cannot be read</summary>
    Public Function LeggiTipoOggettoChiamata350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer) As LanleRix.StoredProcedures.TipoOggettoChiamata
        ' Starts as Nothing, so a failed read puts the error text here. The value is not used
        ' then, because the Boolean result is False.
        Dim Valore As Object = Nothing
        If LeggiValore(NomeServer, NomeDataBase, ConnectionTimeOut, Valore, "Select TipoOggetto from StoricoChiamate where SIDOrganizzazione = @P0 and SIDTipoChiamata = @P1 and AnnoRiferimento = @P2 and NumeroChiamata = @P3", SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata) Then
            ' Convert.ToByte accepts any numeric column type. A stored value outside 0 to 255
            ' raises OverflowException here, outside LeggiValore's Try, and the caller receives
            ' it.
            Return CType(Convert.ToByte(Valore), LanleRix.StoredProcedures.TipoOggettoChiamata)
        End If
        ' Reached for a missing ticket, a NULL TipoObjectto column and a failed read alike, so the
        ' caller cannot tell these three apart.
        Return LanleRix.StoredProcedures.TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
    End Function

    'The same five readers returning the text ("" when not found), for callers that build a path (FormRicercaElementi350/351)
    Public Function LeggiDescrizioneArea(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDArea As Guid) As String
        ' This call binds to the Boolean overload because it passes d as the ByRef Descrizione
        ' argument. Not found leaves d as "". A failed read returns the error message instead, so
        ' callers building a path get the message text in that segment.
        Dim d As String = "" : LeggiDescrizioneArea(NomeServer, NomeDataBase, ConnectionTimeOut, d, SIDOrganizzazione, SIDArea) : Return d
    End Function
    Public Function LeggiDescrizioneSito(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDArea As Guid, ByVal SIDSito As Guid) As String
        Dim d As String = "" : LeggiDescrizioneSito(NomeServer, NomeDataBase, ConnectionTimeOut, d, SIDOrganizzazione, SIDArea, SIDSito) : Return d
    End Function
    Public Function LeggiDescrizioneBuilding(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDArea As Guid, ByVal SIDSito As Guid, ByVal SIDBuilding As Guid) As String
        Dim d As String = "" : LeggiDescrizioneBuilding(NomeServer, NomeDataBase, ConnectionTimeOut, d, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding) : Return d
    End Function
    Public Function LeggiDescrizionePiano(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDArea As Guid, ByVal SIDSito As Guid, ByVal SIDBuilding As Guid, ByVal SIDPiano As Guid) As String
        Dim d As String = "" : LeggiDescrizionePiano(NomeServer, NomeDataBase, ConnectionTimeOut, d, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano) : Return d
    End Function
    Public Function LeggiDescrizioneRoom(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDArea As Guid, ByVal SIDSito As Guid, ByVal SIDBuilding As Guid, ByVal SIDPiano As Guid, ByVal SIDRoom As Guid) As String
        Dim d As String = "" : LeggiDescrizioneRoom(NomeServer, NomeDataBase, ConnectionTimeOut, d, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom) : Return d
    End Function

    ''' <summary>
    ''' Reads only the description. The 301 and 350 variants below call this one after their own
    ''' extra read.
    ''' </summary>
    Public Function LeggiDescrizionePostazione250(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef Descrizione As String, ByVal SIDOrganizzazione As Guid, ByVal SIDPostazione As Guid) As Boolean
        Return LeggiTesto(NomeServer, NomeDataBase, ConnectionTimeOut, Descrizione, "Select DescrizionePostazione from Postazioni where SIDOrganizzazione = @P0 and SIDPostazione = @P1", SIDOrganizzazione, SIDPostazione)
    End Function

    ''' <summary>
    ''' Also tells whether the workstation is a container (Postazioni.Contenitore).
    ''' </summary>
    Public Function LeggiDescrizionePostazione301(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef SwContenitore As Boolean, ByRef Descrizione As String, ByVal SIDOrganizzazione As Guid, ByVal SIDPostazione As Guid) As Boolean
        ' Boxing the Boolean keeps it a Boolean on failure, since LeggiValore only replaces
        ' strings or nothing. SwContenitore is therefore never set from an error message.
        Dim Contenitore As Object = SwContenitore
        ' A missing workstation, a NULL Contenitore or a failed read returns False here. In each
        ' case SwContenitore and Descrizione stay as the caller passed them.
        If Not LeggiValore(NomeServer, NomeDataBase, ConnectionTimeOut, Contenitore, "Select Contenitore from Postazioni where SIDOrganizzazione = @P0 and SIDPostazione = @P1", SIDOrganizzazione, SIDPostazione) Then Return False
        ' CBool turns the bit column into a Boolean. Contenitore is set before the description is
        ' read, so a later failure of the description read can return False with SwContenitore
        ' already updated.
        SwContenitore = CBool(Contenitore)
        ' A second, separate query for the same workstation key. The result is True only when both
        ' reads succeed.
        Return LeggiDescrizionePostazione250(NomeServer, NomeDataBase, ConnectionTimeOut, Descrizione, SIDOrganizzazione, SIDPostazione)
    End Function

    ''' <summary>
    ''' Also gives the workstation's type (Postazioni.SIDTipoPostazione), which picks its icon.
    ''' </summary>
    Public Function LeggiDescrizionePostazione350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef SIDTipoPostazione As Guid, ByRef Descrizione As String, ByVal SIDOrganizzazione As Guid, ByVal SIDPostazione As Guid) As Boolean
        ' Same two-step pattern as the 301 reader, with the type SID in place of the container
        ' flag. The boxed Guid also survives a failure untouched.
        Dim Tipo As Object = SIDTipoPostazione
        If Not LeggiValore(NomeServer, NomeDataBase, ConnectionTimeOut, Tipo, "Select SIDTipoPostazione from Postazioni where SIDOrganizzazione = @P0 and SIDPostazione = @P1", SIDOrganizzazione, SIDPostazione) Then Return False
        ' The uniqueidentifier column comes back as a boxed Guid and is unboxed here. It is
        ' assigned before the description read, so a failed second read can leave the type updated
        ' while the result is False.
        SIDTipoPostazione = CType(Tipo, Guid)
        Return LeggiDescrizionePostazione250(NomeServer, NomeDataBase, ConnectionTimeOut, Descrizione, SIDOrganizzazione, SIDPostazione)
    End Function

    ''' <summary>
    ''' The manager workstation's description and type (Descrizione, SIDTipoPostazione) by its key.
    ''' </summary>
    Public Function LeggiDescrizionePostazioneManager(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef Descrizione As String, ByRef SIDTipoPostazione As Guid, ByVal SIDOrganizzazione As Guid, ByVal SIDPostazione As Guid) As Boolean
        ' The parameter order differs from the 350 reader, with Descrizione before
        ' SIDTipoPostazione. This wrapper only reorders the two arguments and returns the same
        ' result.
        Return LeggiDescrizionePostazione350(NomeServer, NomeDataBase, ConnectionTimeOut, SIDTipoPostazione, Descrizione, SIDOrganizzazione, SIDPostazione)
    End Function

    Public Function LeggiDescrizioneTipoPostazione(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef Descrizione As String, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoPostazione As Guid) As Boolean
        ' Workstation types are keyed by organization and type SID. The result is the text shown
        ' for the type that the 350 reader returns.
        Return LeggiTesto(NomeServer, NomeDataBase, ConnectionTimeOut, Descrizione, "Select DescrizioneTipoPostazione from TipiPostazione where SIDOrganizzazione = @P0 and SIDTipoPostazione = @P1", SIDOrganizzazione, SIDTipoPostazione)
    End Function

    Public Function LeggiDescrizioneTipoHardware(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef Descrizione As String, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoHardware As Guid) As Boolean
        Return LeggiTesto(NomeServer, NomeDataBase, ConnectionTimeOut, Descrizione, "Select DescrizioneTipoHardware from TipiHardware where SIDOrganizzazione = @P0 and SIDTipoHardware = @P1", SIDOrganizzazione, SIDTipoHardware)
    End Function

    Public Function LeggiDescrizioneProduttoreHardware(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef Descrizione As String, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoHardware As Guid, ByVal SIDProduttoreHardware As Guid) As Boolean
        ' The hardware catalogue is a three-level chain: type, then producer within type, then
        ' model within producer. Each level's table is keyed by all the SIDs above it.
        Return LeggiTesto(NomeServer, NomeDataBase, ConnectionTimeOut, Descrizione, "Select DescrizioneProduttore from ProduttoriHardware where SIDOrganizzazione = @P0 and SIDTipoHardware = @P1 and SIDProduttoreHardware = @P2", SIDOrganizzazione, SIDTipoHardware, SIDProduttoreHardware)
    End Function

    Public Function LeggiDescrizioneModelloHardware(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef Descrizione As String, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoHardware As Guid, ByVal SIDProduttoreHardware As Guid, ByVal SIDModelloHardware As Guid) As Boolean
        Return LeggiTesto(NomeServer, NomeDataBase, ConnectionTimeOut, Descrizione, "Select DescrizioneModello from ModelliHardware where SIDOrganizzazione = @P0 and SIDTipoHardware = @P1 and SIDProduttoreHardware = @P2 and SIDModelloHardware = @P3", SIDOrganizzazione, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware)
    End Function

    Public Function LeggiPartNumber(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef PartNumber As String, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoHardware As Guid, ByVal SIDProduttoreHardware As Guid, ByVal SIDModelloHardware As Guid) As Boolean
        ' Same key as the model description, but it reads the model's PartNumber column, so the
        ' same four SIDs give the part number.
        Return LeggiTesto(NomeServer, NomeDataBase, ConnectionTimeOut, PartNumber, "Select PartNumber from ModelliHardware where SIDOrganizzazione = @P0 and SIDTipoHardware = @P1 and SIDProduttoreHardware = @P2 and SIDModelloHardware = @P3", SIDOrganizzazione, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware)
    End Function

    ''' <summary>
    ''' The hardware type an object has now (Hardware.SIDTipoHardware); Guid.Empty when not found.
    ''' </summary>
    Public Function LeggiSIDTipoHardwareCorrente(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid) As Guid
        ' Starts as a boxed Guid.Empty, so both not found and a failed read leave a Guid here.
        ' This works because the error text replaces only strings or nothing.
        Dim Tipo As Object = Guid.Empty
        ' The Boolean result is ignored on purpose, because the value itself already tells the
        ' outcome. A found type is any Guid other than the starting one.
        LeggiValore(NomeServer, NomeDataBase, ConnectionTimeOut, Tipo, "Select SIDTipoHardware from Hardware where SIDOrganizzazione = @P0 and SIDHardware = @P1", SIDOrganizzazione, SIDHardware)
        ' The TypeOf test is the last guard. Anything that is not a Guid, for instance a NULL or a
        ' differently typed column, gives Guid.Empty rather than a cast exception.
        Return If(TypeOf Tipo Is Guid, CType(Tipo, Guid), Guid.Empty)
    End Function

    Public Function LeggiDescrizioneFornitore(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef Descrizione As String, ByVal SIDOrganizzazione As Guid, ByVal SIDFornitore As Guid) As Boolean
        Return LeggiTesto(NomeServer, NomeDataBase, ConnectionTimeOut, Descrizione, "Select DescrizioneFornitore from Fornitori where SIDOrganizzazione = @P0 and SIDFornitore = @P1", SIDOrganizzazione, SIDFornitore)
    End Function

    Public Function LeggiDescrizioneContratto250(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef Descrizione As String, ByVal SIDOrganizzazione As Guid, ByVal SIDContratto As Guid) As Boolean
        ' The 250 contract key is organization plus contract. The 350 reader below also needs the
        ' supplier SID, because its table is matched on SIDFornitore as well.
        Return LeggiTesto(NomeServer, NomeDataBase, ConnectionTimeOut, Descrizione, "Select DescrizioneContratto from Contratti where SIDOrganizzazione = @P0 and SIDContratto = @P1", SIDOrganizzazione, SIDContratto)
    End Function

    Public Function LeggiDescrizioneContratto350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef Descrizione As String, ByVal SIDOrganizzazione As Guid, ByVal SIDFornitore As Guid, ByVal SIDContratto As Guid) As Boolean
        Return LeggiTesto(NomeServer, NomeDataBase, ConnectionTimeOut, Descrizione, "Select DescrizioneContratto from Contratti where SIDOrganizzazione = @P0 and SIDFornitore = @P1 and SIDContratto = @P2", SIDOrganizzazione, SIDFornitore, SIDContratto)
    End Function

    Public Function LeggiDescrizioneCopertura250(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef Descrizione As String, ByVal SIDOrganizzazione As Guid, ByVal SIDContratto As Guid, ByVal SIDCopertura As Guid) As Boolean
        ' The coverage readers follow the contract readers. The 250 key is organization, contract
        ' and coverage, and the 350 key adds the supplier before the contract.
        Return LeggiTesto(NomeServer, NomeDataBase, ConnectionTimeOut, Descrizione, "Select DescrizioneCopertura from ContrattiTipiCopertura where SIDOrganizzazione = @P0 and SIDContratto = @P1 and SIDCopertura = @P2", SIDOrganizzazione, SIDContratto, SIDCopertura)
    End Function

    Public Function LeggiDescrizioneCopertura350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef Descrizione As String, ByVal SIDOrganizzazione As Guid, ByVal SIDFornitore As Guid, ByVal SIDContratto As Guid, ByVal SIDCopertura As Guid) As Boolean
        Return LeggiTesto(NomeServer, NomeDataBase, ConnectionTimeOut, Descrizione, "Select DescrizioneCopertura from ContrattiTipiCopertura where SIDOrganizzazione = @P0 and SIDFornitore = @P1 and SIDContratto = @P2 and SIDCopertura = @P3", SIDOrganizzazione, SIDFornitore, SIDContratto, SIDCopertura)
    End Function

    Public Function LeggiDescrizionePriorità250(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef Descrizione As String, ByVal SIDOrganizzazione As Guid, ByVal SIDContratto As Guid, ByVal SIDPriorità As Guid) As Boolean
        ' The priority readers use the same split: the 250 key is organization, contract and
        ' priority, and the 350 key adds SIDFornitore.
        Return LeggiTesto(NomeServer, NomeDataBase, ConnectionTimeOut, Descrizione, "Select DescrizionePriorità from ContrattiTipiPriorità where SIDOrganizzazione = @P0 and SIDContratto = @P1 and SIDPriorità = @P2", SIDOrganizzazione, SIDContratto, SIDPriorità)
    End Function

    Public Function LeggiDescrizionePriorità350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef Descrizione As String, ByVal SIDOrganizzazione As Guid, ByVal SIDFornitore As Guid, ByVal SIDContratto As Guid, ByVal SIDPriorità As Guid) As Boolean
        Return LeggiTesto(NomeServer, NomeDataBase, ConnectionTimeOut, Descrizione, "Select DescrizionePriorità from ContrattiTipiPriorità where SIDOrganizzazione = @P0 and SIDFornitore = @P1 and SIDContratto = @P2 and SIDPriorità = @P3", SIDOrganizzazione, SIDFornitore, SIDContratto, SIDPriorità)
    End Function

    Public Function LeggiDescrizioneTipoGruppoSupporto1(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef Descrizione As String, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoGruppoSupporto1 As Guid) As Boolean
        ' The two support-group type levels are each keyed by organization and their own SID. The
        ' 350 group reader below needs both type levels as parents of the group.
        Return LeggiTesto(NomeServer, NomeDataBase, ConnectionTimeOut, Descrizione, "Select DescrizioneTipoGruppoSupporto1 from TipiGruppoSupporto1 where SIDOrganizzazione = @P0 and SIDTipoGruppoSupporto1 = @P1", SIDOrganizzazione, SIDTipoGruppoSupporto1)
    End Function

    Public Function LeggiDescrizioneTipoGruppoSupporto2(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef Descrizione As String, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoGruppoSupporto2 As Guid) As Boolean
        Return LeggiTesto(NomeServer, NomeDataBase, ConnectionTimeOut, Descrizione, "Select DescrizioneTipoGruppoSupporto2 from TipiGruppoSupporto2 where SIDOrganizzazione = @P0 and SIDTipoGruppoSupporto2 = @P1", SIDOrganizzazione, SIDTipoGruppoSupporto2)
    End Function

    Public Function LeggiDescrizioneGruppoSupporto250(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef Descrizione As String, ByVal SIDOrganizzazione As Guid, ByVal SIDGruppoSupporto As Guid) As Boolean
        ' The 250 support group is keyed by organization and group only. The 350 variant below
        ' also matches the two group-type levels.
        Return LeggiTesto(NomeServer, NomeDataBase, ConnectionTimeOut, Descrizione, "Select DescrizioneGruppoSupporto from GruppiSupporto where SIDOrganizzazione = @P0 and SIDGruppoSupporto = @P1", SIDOrganizzazione, SIDGruppoSupporto)
    End Function

    Public Function LeggiDescrizioneGruppoSupporto350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef Descrizione As String, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoGruppoSupporto1 As Guid, ByVal SIDTipoGruppoSupporto2 As Guid, ByVal SIDGruppoSupporto As Guid) As Boolean
        Return LeggiTesto(NomeServer, NomeDataBase, ConnectionTimeOut, Descrizione, "Select DescrizioneGruppoSupporto from GruppiSupporto where SIDOrganizzazione = @P0 and SIDTipoGruppoSupporto1 = @P1 and SIDTipoGruppoSupporto2 = @P2 and SIDGruppoSupporto = @P3", SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto)
    End Function

    Public Function LeggiDescrizioneGruppoDiServizi302(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef Descrizione As String, ByVal SIDOrganizzazione As Guid, ByVal SIDGruppoDiServizi As Guid) As Boolean
        ' Service groups come from the SEGruppiDiServizi table, keyed by organization and group
        ' SID.
        Return LeggiTesto(NomeServer, NomeDataBase, ConnectionTimeOut, Descrizione, "Select DescrizioneGruppoDiServizi from SEGruppiDiServizi where SIDOrganizzazione = @P0 and SIDGruppoDiServizi = @P1", SIDOrganizzazione, SIDGruppoDiServizi)
    End Function

    ''' <summary>
    ''' The operator the ticket is assigned to, as 009's readers find it.
    ''' </summary>
    Public Function LeggiDescrizioneOperatoreAssegnato(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef Descrizione As String, ByVal SIDOrganizzazione As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer) As Boolean
        ' The operator comes from a join, not a single-table lookup. It matches the ticket's
        ' organization, support group and assigned-operator SID against the group's operators. A
        ' ticket with no assigned operator, or one not listed in that group, matches no row, so
        ' the result is False with Descrizione unchanged.
        Return LeggiTesto(NomeServer, NomeDataBase, ConnectionTimeOut, Descrizione, "Select GruppiSupportoOperatori.DescrizioneOperatore from StoricoChiamate inner join GruppiSupportoOperatori on (StoricoChiamate.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione and StoricoChiamate.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto and StoricoChiamate.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT) where StoricoChiamate.SIDOrganizzazione = @P0 and StoricoChiamate.AnnoRiferimento = @P1 and StoricoChiamate.NumeroChiamata = @P2", SIDOrganizzazione, AnnoRiferimento, NumeroChiamata)
    End Function

    Public Function LeggiDescrizioneGuasto(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef Descrizione As String, ByVal SIDOrganizzazione As Guid, ByVal SIDGuasto As Guid) As Boolean
        ' The fault, repair and suspension lookups each use their own table, keyed by organization
        ' and their SID.
        Return LeggiTesto(NomeServer, NomeDataBase, ConnectionTimeOut, Descrizione, "Select DescrizioneGuasto from TipiGuasto where SIDOrganizzazione = @P0 and SIDGuasto = @P1", SIDOrganizzazione, SIDGuasto)
    End Function

    Public Function LeggiDescrizioneRiparazione(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef Descrizione As String, ByVal SIDOrganizzazione As Guid, ByVal SIDRiparazione As Guid) As Boolean
        Return LeggiTesto(NomeServer, NomeDataBase, ConnectionTimeOut, Descrizione, "Select DescrizioneRiparazione from TipiRiparazione where SIDOrganizzazione = @P0 and SIDRiparazione = @P1", SIDOrganizzazione, SIDRiparazione)
    End Function

    Public Function LeggiDescrizioneSospensione(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef Descrizione As String, ByVal SIDOrganizzazione As Guid, ByVal SIDSospensione As Guid) As Boolean
        Return LeggiTesto(NomeServer, NomeDataBase, ConnectionTimeOut, Descrizione, "Select DescrizioneSospensione from TipiSospensione where SIDOrganizzazione = @P0 and SIDSospensione = @P1", SIDOrganizzazione, SIDSospensione)
    End Function

    Public Function LeggiDescrizioneCentroCosto(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef Descrizione As String, ByVal SIDOrganizzazione As Guid, ByVal SIDCentroCosto As Guid) As Boolean
        ' Cost centres form a three-level chain. A sub-centre is keyed under its centre, and a
        ' sub-sub-centre under both, as the next two readers show.
        Return LeggiTesto(NomeServer, NomeDataBase, ConnectionTimeOut, Descrizione, "Select DescrizioneCentroCosto from CentriCosto where SIDOrganizzazione = @P0 and SIDCentroCosto = @P1", SIDOrganizzazione, SIDCentroCosto)
    End Function

    Public Function LeggiDescrizioneCentroSubCosto(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef Descrizione As String, ByVal SIDOrganizzazione As Guid, ByVal SIDCentroCosto As Guid, ByVal SIDCentroSubCosto As Guid) As Boolean
        Return LeggiTesto(NomeServer, NomeDataBase, ConnectionTimeOut, Descrizione, "Select DescrizioneCentroSubCosto from CentriSubCosto where SIDOrganizzazione = @P0 and SIDCentroCosto = @P1 and SIDCentroSubCosto = @P2", SIDOrganizzazione, SIDCentroCosto, SIDCentroSubCosto)
    End Function

    Public Function LeggiDescrizioneCentroSubSubCosto(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef Descrizione As String, ByVal SIDOrganizzazione As Guid, ByVal SIDCentroCosto As Guid, ByVal SIDCentroSubCosto As Guid, ByVal SIDCentroSubSubCosto As Guid) As Boolean
        Return LeggiTesto(NomeServer, NomeDataBase, ConnectionTimeOut, Descrizione, "Select DescrizioneCentroSubSubCosto from CentriSubSubCosto where SIDOrganizzazione = @P0 and SIDCentroCosto = @P1 and SIDCentroSubCosto = @P2 and SIDCentroSubSubCosto = @P3", SIDOrganizzazione, SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto)
    End Function

    ''' <summary>
    ''' The three flags of tickets, hardware, workstations and enterprise services each have their own
    ''' table: TipiFlagN, TipiFlagNHardware, TipiFlagNPostazione, TipiFlagNServizioEnterprise.
    ''' </summary>
    Private Function LeggiDescrizioneFlag(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef Descrizione As String, ByVal SIDOrganizzazione As Guid, ByVal SIDFlag As Guid, ByVal NomeFlag As String) As Boolean
        ' The table, column and key names are built from NomeFlag. For example, "Flag2Postazione"
        ' gives Select DescrizioneFlag2Postazione from TipiFlag2Postazione where SIDOrganizzazione
        ' = @P0 and SIDFlag2Postazione = @P1. NomeFlag comes only from the fixed strings of the
        ' wrappers below, while the SIDs remain parameters.
        Return LeggiTesto(NomeServer, NomeDataBase, ConnectionTimeOut, Descrizione, "Select Descrizione" & NomeFlag & " from Tipi" & NomeFlag & " where SIDOrganizzazione = @P0 and SID" & NomeFlag & " = @P1", SIDOrganizzazione, SIDFlag)
    End Function

    Public Function LeggiDescrizioneFlag1(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef Descrizione As String, ByVal SIDOrganizzazione As Guid, ByVal SIDFlag As Guid) As Boolean
        ' The nine wrappers differ only in the NomeFlag string they pass. A new flag table that
        ' follows the same naming needs only one more wrapper like these.
        Return LeggiDescrizioneFlag(NomeServer, NomeDataBase, ConnectionTimeOut, Descrizione, SIDOrganizzazione, SIDFlag, "Flag1")
    End Function
    Public Function LeggiDescrizioneFlag2(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef Descrizione As String, ByVal SIDOrganizzazione As Guid, ByVal SIDFlag As Guid) As Boolean
        Return LeggiDescrizioneFlag(NomeServer, NomeDataBase, ConnectionTimeOut, Descrizione, SIDOrganizzazione, SIDFlag, "Flag2")
    End Function
    Public Function LeggiDescrizioneFlag3(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef Descrizione As String, ByVal SIDOrganizzazione As Guid, ByVal SIDFlag As Guid) As Boolean
        Return LeggiDescrizioneFlag(NomeServer, NomeDataBase, ConnectionTimeOut, Descrizione, SIDOrganizzazione, SIDFlag, "Flag3")
    End Function
    Public Function LeggiDescrizioneFlag1Hardware(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef Descrizione As String, ByVal SIDOrganizzazione As Guid, ByVal SIDFlag As Guid) As Boolean
        Return LeggiDescrizioneFlag(NomeServer, NomeDataBase, ConnectionTimeOut, Descrizione, SIDOrganizzazione, SIDFlag, "Flag1Hardware")
    End Function
    Public Function LeggiDescrizioneFlag2Hardware(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef Descrizione As String, ByVal SIDOrganizzazione As Guid, ByVal SIDFlag As Guid) As Boolean
        Return LeggiDescrizioneFlag(NomeServer, NomeDataBase, ConnectionTimeOut, Descrizione, SIDOrganizzazione, SIDFlag, "Flag2Hardware")
    End Function
    Public Function LeggiDescrizioneFlag3Hardware(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef Descrizione As String, ByVal SIDOrganizzazione As Guid, ByVal SIDFlag As Guid) As Boolean
        Return LeggiDescrizioneFlag(NomeServer, NomeDataBase, ConnectionTimeOut, Descrizione, SIDOrganizzazione, SIDFlag, "Flag3Hardware")
    End Function
    Public Function LeggiDescrizioneFlag1Postazione(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef Descrizione As String, ByVal SIDOrganizzazione As Guid, ByVal SIDFlag As Guid) As Boolean
        Return LeggiDescrizioneFlag(NomeServer, NomeDataBase, ConnectionTimeOut, Descrizione, SIDOrganizzazione, SIDFlag, "Flag1Postazione")
    End Function
    Public Function LeggiDescrizioneFlag2Postazione(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef Descrizione As String, ByVal SIDOrganizzazione As Guid, ByVal SIDFlag As Guid) As Boolean
        Return LeggiDescrizioneFlag(NomeServer, NomeDataBase, ConnectionTimeOut, Descrizione, SIDOrganizzazione, SIDFlag, "Flag2Postazione")
    End Function
    Public Function LeggiDescrizioneFlag3Postazione(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef Descrizione As String, ByVal SIDOrganizzazione As Guid, ByVal SIDFlag As Guid) As Boolean
        Return LeggiDescrizioneFlag(NomeServer, NomeDataBase, ConnectionTimeOut, Descrizione, SIDOrganizzazione, SIDFlag, "Flag3Postazione")
    End Function
    Public Function LeggiDescrizioneFlag1ServizioEnterprise(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef Descrizione As String, ByVal SIDOrganizzazione As Guid, ByVal SIDFlag As Guid) As Boolean
        Return LeggiDescrizioneFlag(NomeServer, NomeDataBase, ConnectionTimeOut, Descrizione, SIDOrganizzazione, SIDFlag, "Flag1ServizioEnterprise")
    End Function
    Public Function LeggiDescrizioneFlag2ServizioEnterprise(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef Descrizione As String, ByVal SIDOrganizzazione As Guid, ByVal SIDFlag As Guid) As Boolean
        Return LeggiDescrizioneFlag(NomeServer, NomeDataBase, ConnectionTimeOut, Descrizione, SIDOrganizzazione, SIDFlag, "Flag2ServizioEnterprise")
    End Function
    Public Function LeggiDescrizioneFlag3ServizioEnterprise(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByRef Descrizione As String, ByVal SIDOrganizzazione As Guid, ByVal SIDFlag As Guid) As Boolean
        Return LeggiDescrizioneFlag(NomeServer, NomeDataBase, ConnectionTimeOut, Descrizione, SIDOrganizzazione, SIDFlag, "Flag3ServizioEnterprise")
    End Function

    ''' <summary>
    ''' Reads the NetBIOS name and addresses a hardware object can be reached at, through 008's
    ''' remote-control reader of the given database version; True when there is at least one of them
    ''' (the list windows then offer the remote-control commands).
    ''' </summary>
    Private Function CaricaValoriPerControlloRemoto(ByVal Versione As Integer, ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short,
                                                    ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid, ByRef NomeNetBIOS As String,
                                                    ByRef Indirizzi As SortedList(Of String, String)) As Boolean
        ' The remote-control data comes from OggettoControlloRemoto, which fills the ByRef name
        ' and address list for the chosen version.
        Dim Lettore As New LanleRix.ModuliComuni.OggettoControlloRemoto
        ' The outputs are reset before the load, so the result reflects only this read. The
        ' version wrappers can then read Indirizzi.Count safely, because the list is never Nothing
        ' after this point.
        NomeNetBIOS = ""
        Indirizzi = New SortedList(Of String, String)
        ' Only 250 and 300 have their own loaders. Every other version, including 350 and any
        ' higher number passed in, uses the 350 loader.
        Select Case Versione
            Case 250 : Lettore.CaricaDati250(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, SIDHardware, NomeNetBIOS, Indirizzi)
            Case 300 : Lettore.CaricaDati300(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, SIDHardware, NomeNetBIOS, Indirizzi)
            Case Else : Lettore.CaricaDati350(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, SIDHardware, NomeNetBIOS, Indirizzi)
        End Select
        ' True when either a name or at least one address was found. A name made only of spaces
        ' counts as none. For example, NomeNetBIOS = "   " with an empty list gives False, while
        ' an empty name with one address gives True.
        Return Trim(NomeNetBIOS) <> "" OrElse Indirizzi.Count > 0
    End Function

    Public Function CaricaValoriPerControlloRemoto250(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid,
                                                      ByRef IndirizzoIPv4 As String, ByRef NomeNetBIOS As String) As Boolean
        Dim Indirizzi As SortedList(Of String, String) = Nothing
        ' Indirizzi comes back as the list the dispatcher created, so the Count checks below work
        ' even when the load found nothing.
        CaricaValoriPerControlloRemoto250 = CaricaValoriPerControlloRemoto(250, NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, SIDHardware, NomeNetBIOS, Indirizzi)
        ' SortedList keeps its values in key order, so Values(0) is the address whose key sorts
        ' first, not the first one loaded. With no addresses, IndirizzoIPv4 becomes "".
        IndirizzoIPv4 = If(Indirizzi.Count > 0, Indirizzi.Values(0), "")
    End Function

    Public Function CaricaValoriPerControlloRemoto300(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid,
                                                      ByRef IndirizzoIPv4 As String, ByRef IndirizzoIPv6 As String, ByRef NomeNetBIOS As String) As Boolean
        Dim Indirizzi As SortedList(Of String, String) = Nothing
        CaricaValoriPerControlloRemoto300 = CaricaValoriPerControlloRemoto(300, NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, SIDHardware, NomeNetBIOS, Indirizzi)
        ' The 300 form maps the first two addresses in key order to IPv4 and IPv6. With one
        ' address, IPv6 is "". With none, both are "".
        IndirizzoIPv4 = If(Indirizzi.Count > 0, Indirizzi.Values(0), "")
        IndirizzoIPv6 = If(Indirizzi.Count > 1, Indirizzi.Values(1), "")
    End Function

    Public Function CaricaValoriPerControlloRemoto350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid,
                                                      ByRef MessaggioErrore As String) As Boolean
        ' Local variables receive the name and addresses, which are then dropped. Only the found
        ' or not-found answer reaches the caller.
        Dim NomeNetBIOS As String = "", Indirizzi As SortedList(Of String, String) = Nothing
        ' Passes 350 to the dispatcher, which uses the 350 loader for this and any other version
        ' it does not list.
        Return CaricaValoriPerControlloRemoto(350, NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, SIDHardware, NomeNetBIOS, Indirizzi)
    End Function

End Module
