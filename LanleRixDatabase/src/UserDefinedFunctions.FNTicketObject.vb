' These are SQL Server CLR scalar functions that find one ticket row in StoricoChiamate by
' organization, ticket type, reference year and number, and report on the object linked to it.
' Each function opens its own context connection, which runs inside the calling session. It runs
' parameterized queries one after another on that connection, reads only the first row of each,
' and closes the connection in a Finally block. FNTicketObjectTipoPostazione and
' FNTicketObjectExists read the stored object kind first and use it to choose a second query. A
' missing ticket yields a default value instead of an error, while a failing query is rethrown to
' the caller. The whole file is compiled only when _CUSTOMERSITE is none of the listed values.
#If Not (_CUSTOMERSITE = "GARTENIX" Or _CUSTOMERSITE = "RENTADOR" Or _CUSTOMERSITE = "SYTAVAN" Or _CUSTOMERSITE = "GALVERIO" Or _CUSTOMERSITE = "VELRATIX" Or _CUSTOMERSITE = "BELVARIO") Then
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Math
Imports Microsoft.SqlServer.Server
Imports System.Xml.XPath
Imports Microsoft.VisualBasic

Imports LogiXDBStruct

Partial Public Class UserDefinedFunctions

    ''' <summary>
    ''' Returns the workstation type of the ticket's linked object when that object is a
    ''' workstation. In every other case it returns GUID_NULLO: another object kind, no linked
    ''' object or no matching ticket. A failed query raises an error.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> Public Shared Function FNTicketObjectTipoPostazione(ByVal SIDOrganizzazione As SqlGuid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As SqlInt16, ByVal NumeroChiamata As SqlInt32) As SqlGuid

        ' This default is returned on every path except the one where the workstation query finds
        ' a row.
        Dim SIDTipoPostazione As Guid = GUID_NULLO

        Dim cmdTemp As SqlCommand = Nothing

        Dim cnCurr As SqlConnection
        Dim rdrData As SqlDataReader = Nothing

        Dim strSQL As String = ""
        Dim Errore As Boolean = False
        Dim TipoOggetto As TipoOggettoChiamata = TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
        Dim SIDOggetto As Guid = GUID_NULLO

        ' creo la connessione che usero' dentro la CLR
        cnCurr = New SqlConnection("context connection=true")

        ' The connection is opened before the Try, so a failed Open never reaches the Finally.
        ' Once inside the Try, the Finally closes the connection on every exit, including rethrown
        ' query errors.
        cnCurr.Open()
        Try

        ' Both columns are needed: TipoOggetto picks the branch below, and SIDOggetto is read but
        ' the workstation branch joins on the ticket again rather than using it.
        strSQL = "select TipoOggetto, SIDOggetto"
        strSQL = strSQL & " from StoricoChiamate"
        strSQL = strSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
        strSQL = strSQL & "   and SIDTipoChiamata = @SIDTipoChiamata"
        strSQL = strSQL & "   and AnnoRiferimento = @AnnoRiferimento"
        strSQL = strSQL & "   and NumeroChiamata = @NumeroChiamata"

        cmdTemp = New SqlCommand(strSQL, cnCurr)
        ' AddWithValue infers each SQL type from the value passed, so the SqlGuid, Guid, SqlInt16
        ' and SqlInt32 arguments set the parameter types.
        cmdTemp.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        cmdTemp.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
        cmdTemp.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
        cmdTemp.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)

        Try
            ' A failing query is passed on to the caller.
            rdrData = cmdTemp.ExecuteReader
        Catch exc As Exception

            Errore = True
            Throw
        End Try

        If Not Errore Then
            With rdrData
                ' Only the first row is read. With no row, TipoOggetto stays
                ' OGGETTO_PREDEFINITO_O_NESSUNO and SIDOggetto stays GUID_NULLO, which lead to the
                ' empty Case Else below.
                If .HasRows Then
                    .Read()
                    ' GetByte requires a tinyint column, and GetByte or GetGuid throws if the
                    ' stored value is NULL.
                    TipoOggetto = .GetByte(0)
                    SIDOggetto = .GetGuid(1)
                End If
                ' The reader is closed before the next command, because the second query runs on
                ' this same connection.
                .Close()
            End With


            ' Only a workstation kind triggers another query. Enterprise services, hardware and
            ' any other kind keep GUID_NULLO.
            Select Case TipoOggetto
                Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                    SIDTipoPostazione = GUID_NULLO
                Case TipoOggettoChiamata.POSTAZIONE
                    ' An inner join means a ticket whose SIDOggetto has no matching Postazioni row
                    ' in the same organization returns no row, and the result stays GUID_NULLO.
                    strSQL = "Select Postazioni.SIDTipoPostazione"
                    strSQL = strSQL & " from StoricoChiamate"
                    strSQL = strSQL & " inner join Postazioni"
                    strSQL = strSQL & "   on StoricoChiamate.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    strSQL = strSQL & "   and StoricoChiamate.SIDOggetto = Postazioni.SIDPostazione"
                    strSQL = strSQL & " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
                    strSQL = strSQL & "   and StoricoChiamate.SIDTipoChiamata = @SIDTipoChiamata"
                    strSQL = strSQL & "   and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
                    strSQL = strSQL & "   and StoricoChiamate.NumeroChiamata = @NumeroChiamata"

                    cmdTemp = New SqlCommand(strSQL, cnCurr)
                    cmdTemp.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    cmdTemp.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
                    cmdTemp.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
                    cmdTemp.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)

                    Try
                        rdrData = cmdTemp.ExecuteReader
                    Catch exc As Exception

                        Errore = True
                        Throw
                    End Try

                    If Not Errore Then
                        With rdrData
                            If .HasRows Then
                                .Read()
                                ' If Postazioni.SIDTipoPostazione is NULL for the matched row,
                                ' GetGuid throws instead of returning GUID_NULLO.
                                SIDTipoPostazione = .GetGuid(0)

                            End If
                            .Close()
                        End With
                    End If
                Case TipoOggettoChiamata.OGGETTO_HARDWARE
                    SIDTipoPostazione = GUID_NULLO
                ' Unlisted kinds, including the default kind set for a missing ticket, leave
                ' SIDTipoPostazione unchanged.
                Case Else
            End Select
        End If


        'Chiude la connessione
        Finally
            cnCurr.Close()
        End Try

        ' The Guid is converted implicitly to the SqlGuid return type.
        Return SIDTipoPostazione

    End Function

    ''' <summary>
    ''' FNTicketObject
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNTicketObject(ByVal SIDOrganizzazione As SqlGuid, ByVal SIDTipoChiamata As SqlGuid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer) As SqlGuid

        ' Returns the identifier of the ticket's linked object. A missing ticket gives GUID_NULLO,
        ' the same value as a ticket with nothing linked; a failed query raises an error.
        Dim SIDOggetto As SqlGuid = GUID_NULLO

        Dim cmdTemp As SqlCommand = Nothing

        Dim cnCurr As SqlConnection
        Dim rdrData As SqlDataReader = Nothing

        Dim strSQL As String = ""
        Dim Errore As Boolean = False
        Dim MessaggioErrore As String = ""

        ' creo la connessione che usero' dentro la CLR
        cnCurr = New SqlConnection("context connection=true")

        ' The connection is opened before the Try, so the Finally only covers failures that happen
        ' after Open succeeds.
        cnCurr.Open()
        Try

        strSQL = "select SIDOggetto"
        strSQL = strSQL & " from StoricoChiamate"
        strSQL = strSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
        strSQL = strSQL & "   and SIDTipoChiamata = @SIDTipoChiamata"
        strSQL = strSQL & "   and AnnoRiferimento = @AnnoRiferimento"
        strSQL = strSQL & "   and NumeroChiamata = @NumeroChiamata"

        cmdTemp = New SqlCommand(strSQL, cnCurr)
        ' Here AnnoRiferimento and NumeroChiamata arrive as plain Short and Integer, so
        ' AddWithValue maps them to smallint and int directly.
        cmdTemp.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        cmdTemp.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
        cmdTemp.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
        cmdTemp.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)

        Try
            rdrData = cmdTemp.ExecuteReader
        Catch exc As Exception

            Errore = True
            ' The message is kept in a local, but the original exception is rethrown unchanged.
            MessaggioErrore = exc.Message
            Throw
        End Try

        If Not Errore Then
            With rdrData
                ' A missing ticket skips the read, so the GUID_NULLO default is returned.
                If .HasRows Then
                    .Read()
                    ' A NULL SIDOggetto makes GetGuid throw rather than return GUID_NULLO.
                    SIDOggetto = .GetGuid(0)
                End If
                .Close()
            End With
        End If


        'Chiude la connessione
        Finally
            cnCurr.Close()
        End Try

        Return SIDOggetto

    End Function

    ''' <summary>
    ''' FNTicketObjectExists
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNTicketObjectExists(ByVal SIDOrganizzazione As SqlGuid, ByVal SIDTipoChiamata As SqlGuid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer) As SqlBoolean

        ' Returns True only when the ticket is found, its object identifier is not GUID_NULLO, and
        ' the table that matches the object kind holds at least one row with that identifier. A
        ' missing ticket gives False; a failed query raises an error.
        Dim Result As SqlBoolean = False

        ' These defaults are what a missing ticket leaves behind, and the GUID_NULLO check below
        ' then sends that case straight to False.
        Dim TipoOggetto As TipoOggettoChiamata = TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
        Dim SIDOggetto As Guid = GUID_NULLO
        Dim intConteggio As Integer = 0
        Dim cmdTemp As SqlCommand = Nothing

        Dim cnCurr As SqlConnection
        Dim rdrData As SqlDataReader = Nothing

        Dim strSQL As String = ""
        Dim Errore As Boolean = False
        Dim MessaggioErrore As String = ""

        ' creo la connessione che usero' dentro la CLR
        cnCurr = New SqlConnection("context connection=true")

        ' Open happens outside the Try, as in the other functions, so the Finally runs only after
        ' a successful Open.
        cnCurr.Open()
        Try

        strSQL = "select TipoOggetto, SIDOggetto"
        strSQL = strSQL & " from StoricoChiamate"
        strSQL = strSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
        strSQL = strSQL & "   and SIDTipoChiamata = @SIDTipoChiamata"
        strSQL = strSQL & "   and AnnoRiferimento = @AnnoRiferimento"
        strSQL = strSQL & "   and NumeroChiamata = @NumeroChiamata"

        cmdTemp = New SqlCommand(strSQL, cnCurr)
        cmdTemp.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        cmdTemp.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
        cmdTemp.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
        cmdTemp.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)

        Try
            rdrData = cmdTemp.ExecuteReader
        Catch exc As Exception

            Errore = True
            MessaggioErrore = exc.Message
            Throw
        End Try

        ' The first query returns the object kind and identifier. The second query counts rows in
        ' the table that belongs to that kind.
        If Not Errore Then
            With rdrData
                If .HasRows Then
                    .Read()
                    ' GetByte and GetGuid throw on NULL columns, so a ticket with a NULL kind or
                    ' identifier raises an error instead of returning False.
                    TipoOggetto = .GetByte(0)
                    SIDOggetto = .GetGuid(1)
                End If
                .Close()
            End With

            ' A GUID_NULLO identifier skips the second query entirely, so no table is touched and
            ' Result stays False.
            If SIDOggetto <> GUID_NULLO Then
                ' For example, with kind POSTAZIONE and identifier X, the count is taken over
                ' Postazioni rows with SIDPostazione X in the same organization. A count of 1
                ' gives True, and 0 gives False.
                Select Case TipoOggetto
                    Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                        strSQL = "select count(*) from SEGruppiDiServiziServiziEnterprise"
                        strSQL = strSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                        strSQL = strSQL & "   and SIDServizioEnterprise = @SIDOggetto"
                    Case TipoOggettoChiamata.POSTAZIONE
                        strSQL = "select count(*) from Postazioni"
                        strSQL = strSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                        strSQL = strSQL & "   and SIDPostazione = @SIDOggetto"
                    Case TipoOggettoChiamata.OGGETTO_HARDWARE
                        strSQL = "select count(*) from Hardware"
                        strSQL = strSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                        strSQL = strSQL & "   and SIDHardware = @SIDOggetto"
                    Case Else
                        ' No table to check for this object kind, so the count is zero.
                        strSQL = "select 0"
                End Select

                ' All five parameters are supplied whichever query was built, but each query
                ' references only @SIDOrganizzazione and @SIDOggetto, or none for select 0.
                cmdTemp = New SqlCommand(strSQL, cnCurr)
                cmdTemp.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                cmdTemp.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
                cmdTemp.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
                cmdTemp.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
                cmdTemp.Parameters.AddWithValue("@SIDOggetto", SIDOggetto)

                Try
                    rdrData = cmdTemp.ExecuteReader
                Catch exc As Exception

                    Errore = True
                    MessaggioErrore = exc.Message
                    Throw
                End Try

                If Not Errore Then
                    With rdrData
                        If .HasRows Then
                            .Read()
                            ' Both count(*) and select 0 return an int column, so GetInt32 fits
                            ' every branch.
                            intConteggio = .GetInt32(0)
                        End If
                        .Close()
                    End With
                    ' Any positive count, including duplicates, gives True. No row or a zero count
                    ' leaves Result False.
                    If intConteggio > 0 Then
                        Result = True
                    End If
                End If
            Else
                Result = False
            End If
        End If


        'Chiude la connessione
        Finally
            cnCurr.Close()
        End Try

        Return Result

    End Function

    ''' <summary>
    ''' FNTicketObjectType
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNTicketObjectType(ByVal SIDOrganizzazione As SqlGuid, ByVal SIDTipoChiamata As SqlGuid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer) As SqlByte

        ' Returns the object kind stored on the ticket as a raw byte. A missing ticket gives 0,
        ' which cannot be told apart from a stored 0; a failed query raises an error.
        Dim TipoOggetto As Byte = 0
        ' This single query reads only TipoOggetto, so no second command or reader is needed.
        Dim cmdTemp As SqlCommand = Nothing

        Dim cnCurr As SqlConnection
        Dim rdrData As SqlDataReader = Nothing

        Dim strSQL As String = ""
        Dim Errore As Boolean = False
        Dim MessaggioErrore As String = ""

        ' creo la connessione che usero' dentro la CLR
        cnCurr = New SqlConnection("context connection=true")

        ' The connection is opened before the Try, and the Finally closes it on every exit after
        ' that point.
        cnCurr.Open()
        Try

        strSQL = "select TipoOggetto"
        strSQL = strSQL & " from StoricoChiamate"
        strSQL = strSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
        strSQL = strSQL & "   and SIDTipoChiamata = @SIDTipoChiamata"
        strSQL = strSQL & "   and AnnoRiferimento = @AnnoRiferimento"
        strSQL = strSQL & "   and NumeroChiamata = @NumeroChiamata"

        cmdTemp = New SqlCommand(strSQL, cnCurr)
        cmdTemp.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        cmdTemp.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
        cmdTemp.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
        ' The same four-part key as in the other functions selects the ticket. AddWithValue maps
        ' Short and Integer to smallint and int.
        cmdTemp.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)

        Try
            rdrData = cmdTemp.ExecuteReader
        Catch exc As Exception

            Errore = True
            MessaggioErrore = exc.Message
            Throw
        End Try

        If Not Errore Then
            With rdrData
                ' Only the first row is used. No row leaves TipoOggetto at 0.
                If .HasRows Then
                    .Read()
                    ' GetByte requires a tinyint column and throws if TipoOggetto is NULL.
                    TipoOggetto = .GetByte(0)
                End If

                .Close()
            End With
        End If


        'Chiude la connessione
        Finally
            cnCurr.Close()
        End Try

        ' The Byte is widened implicitly to SqlByte, so callers receive the raw stored kind, not
        ' an enum name.
        Return TipoOggetto

    End Function

End Class
#End If
