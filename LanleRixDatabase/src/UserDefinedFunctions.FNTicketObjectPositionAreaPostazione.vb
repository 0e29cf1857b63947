' Five SQL CLR scalar functions, each resolving one attribute of the object linked to a ticket.
' Each ticket is found in StoricoChiamate by organization, call type, reference year and call
' number. Every function opens the caller's context connection and reads TipoOggetto and
' SIDOggetto from the ticket row. It then branches on TipoOggetto and runs at most one more query,
' joining StoricoChiamate to SEGruppiDiServiziServiziEnterprise, Postazioni or Hardware. The
' functions share no state: each builds its own commands and reader, and closes them in a Finally
' block. Each returns GUID_NULLO when nothing is resolved.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Guid
Imports Microsoft.SqlServer.Server
Imports Microsoft.VisualBasic

Partial Public Class UserDefinedFunctions

    '=========================================================================
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNTicketObjectTipoGruppoSupporto2(ByVal SIDOrganizzazione As SqlGuid, ByVal SIDTipoChiamata As SqlGuid, ByVal AnnoRiferimento As SqlInt16, ByVal NumeroChiamata As SqlInt32) As SqlGuid
        '========================================
        Const PROCEDURE_NAME As String = _
            "FNTicketObjectTipoGruppoSupporto2" '11/09/2019
        '========================================

        '=====================
        'DICHIARAZIONE VARIABILI
        '=====================
        'PARAMETRI
        '---------------------
        '---------------------
        'VARIABILI DI LAVORO                
        Dim SIDGruppoSupporto2 As Guid = GUID_NULLO

        ' Returns the second-level support group type of the ticket's object, read from the
        ' enterprise service's group row, the workstation or the hardware item. A missing ticket,
        ' an unhandled object type or a missing join row give GUID_NULLO; a failed query raises
        ' an error.
        Dim CMD As SqlClient.SqlCommand = Nothing
        ' One command variable and one reader variable serve both queries in the function; the
        ' second ExecuteReader overwrites them, so the first reader must be closed before that
        ' call.
        Dim DR As SqlClient.SqlDataReader = Nothing
        ' Rebuilt from scratch for each query by a plain assignment followed by appends, so text
        ' from the first query never leaks into the second.
        Dim StrSQL As String = ""

        '---------------------
        Dim ErrCatturato As Boolean = False

        ' Stays at this default when the ticket row is missing, so none of the branches below
        ' match.
        Dim TipoOggetto As TipoOggettoChiamata = TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
        Dim SIDOggetto As Guid = GUID_NULLO
        '---------------------
        Dim SQLConnection1 As SqlConnection = Nothing
        '---------------------

        '======================================================
        'INIZIALIZZAZIONE VARIABILI 

        '======================================================

        SQLConnection1 = New SqlConnection("context connection=true")
        ' The context connection runs inside the T-SQL session that called the function, so these
        ' reads see that session's transaction; DataAccessKind.Read on the attribute is what
        ' permits querying through it. Open sits before the Try, so if it fails the Finally never
        ' runs and the exception goes straight to the caller.
        SQLconnection1.Open()
        ' The Try/Finally closes the reader and connection on every exit path: normal completion,
        ' the GoTo SR_FINE jumps, and any rethrown exception.
        Try

        '======================================================
        'SELEZIONE TIPO OGGETTO E ID OGGETTO CESRCATO     
        StrSQL = "select TipoOggetto, SIDOggetto"
        StrSQL &= " from StoricoChiamate"
        StrSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
        StrSQL &= "   and SIDTipoChiamata = @SIDTipoChiamata"
        StrSQL &= "   and AnnoRiferimento = @AnnoRiferimento"
        ' All four parameters together form the ticket key; a ticket matching only some of them is
        ' not found.
        StrSQL &= "   and NumeroChiamata = @NumeroChiamata"

        ' Values are bound as parameters rather than concatenated into the text. AddWithValue
        ' takes the SQL type from the runtime value: SqlGuid gives uniqueidentifier, SqlInt16
        ' gives smallint, SqlInt32 gives int. A SQL NULL argument is sent as a NULL parameter,
        ' which under standard comparison matches no row, so the result is GUID_NULLO.
        CMD = New SqlCommand(StrSQL, SQLconnection1)
        CMD.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        CMD.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
        CMD.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
        CMD.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
        Try
            ' Errors are raised to the caller, never returned as GUID_NULLO.
            DR = CMD.ExecuteReader()
        Catch Err As System.Exception
            ErrCatturato = True
            Throw
        End Try

        If (ErrCatturato = False) Then
            With DR
                ' HasRows guards the single Read. With no matching ticket, both locals keep their
                ' defaults. If several rows match, only the first returned is used.
                If (.HasRows = True) Then
                    .Read()
                    ' GetByte requires TipoOggetto to be tinyint. A NULL in either column throws
                    ' here, outside any Catch, and the error reaches the caller.
                    TipoOggetto = CType(.GetByte(0), TipoOggettoChiamata)
                    SIDOggetto = .GetGuid(1)
                End If
                ' The first reader is closed before any branch opens a second reader on the same
                ' connection. A context connection does not allow two readers open at once.
                .Close()
            End With
            ' CType on a byte does not check that the value is a defined member. A stored
            ' TipoOggetto outside the three handled members skips every branch below, and the
            ' result stays GUID_NULLO.
            If (TipoOggetto = TipoOggettoChiamata.SERVIZIO_ENTERPRISE) Then

                ' Rather than passing SIDOggetto in, the query re-reads the ticket by its key and
                ' joins on StoricoChiamate.SIDOggetto = SIDServizioEnterprise within the same
                ' organization. With an inner join, a service that has no row in
                ' SEGruppiDiServiziServiziEnterprise gives no row and the result stays GUID_NULLO.
                StrSQL = "Select SEGruppiDiServiziServiziEnterprise.SIDTipoGruppoSupporto2"
                StrSQL &= " from StoricoChiamate"
                StrSQL &= " inner join SEGruppiDiServiziServiziEnterprise"
                StrSQL &= "   on StoricoChiamate.SIDOrganizzazione = SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione"
                StrSQL &= "   and StoricoChiamate.SIDOggetto = SEGruppiDiServiziServiziEnterprise.SIDServizioEnterprise"
                StrSQL &= " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
                StrSQL &= "   and StoricoChiamate.SIDTipoChiamata = @SIDTipoChiamata"
                StrSQL &= "   and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
                StrSQL &= "   and StoricoChiamate.NumeroChiamata = @NumeroChiamata"

                ' A new command object starts with an empty parameter collection, so all four
                ' parameters are added again with the same values as for the first query.
                CMD = New SqlCommand(StrSQL, SQLconnection1)
                CMD.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                CMD.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
                CMD.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
                CMD.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
                Try
                    DR = CMD.ExecuteReader()
                Catch Err As System.Exception
                    ErrCatturato = True
                    Throw
                End Try
                ' SR_FINE lies inside the Try, just before Finally, so this jump skips the
                ' remaining ElseIf branches while still running the cleanup.
                If (ErrCatturato = True) Then GoTo SR_FINE
                With DR
                    ' If the service appears in several group rows, the query has no ORDER BY, so
                    ' which row is read first is not fixed.
                    If (.HasRows = True) Then
                        .Read()
                        ' GetGuid throws on a NULL column, so a joined row whose
                        ' SIDTipoGruppoSupporto2 is NULL raises an error instead of giving
                        ' GUID_NULLO.
                        SIDGruppoSupporto2 = .GetGuid(0)
                    End If
                    .Close()
                End With

            ElseIf (TipoOggetto = TipoOggettoChiamata.POSTAZIONE) Then

                ' For a workstation the group type comes straight from the Postazioni row whose
                ' SIDPostazione equals the ticket's SIDOggetto in the same organization; a missing
                ' Postazioni row leaves GUID_NULLO.
                StrSQL = "Select Postazioni.SIDTipoGruppoSupporto2"
                StrSQL &= " from StoricoChiamate"
                StrSQL &= " inner join Postazioni"
                StrSQL &= "   on StoricoChiamate.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                StrSQL &= "   and StoricoChiamate.SIDOggetto = Postazioni.SIDPostazione"
                StrSQL &= " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
                StrSQL &= "   and StoricoChiamate.SIDTipoChiamata = @SIDTipoChiamata"
                StrSQL &= "   and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
                StrSQL &= "   and StoricoChiamate.NumeroChiamata = @NumeroChiamata"

                CMD = New SqlCommand(StrSQL, SQLconnection1)
                CMD.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                CMD.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
                CMD.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
                CMD.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
                Try
                    DR = CMD.ExecuteReader()
                Catch Err As System.Exception
                    ErrCatturato = True
                    Throw
                End Try
                If (ErrCatturato = True) Then GoTo SR_FINE
                With DR
                    If (.HasRows = True) Then
                        .Read()
                        SIDGruppoSupporto2 = .GetGuid(0)
                    End If
                    .Close()
                End With

            ElseIf (TipoOggetto = TipoOggettoChiamata.OGGETTO_HARDWARE) Then

                ' For hardware the group type is read from the Hardware row itself, matched on
                ' SIDHardware, not from the workstation the hardware belongs to.
                StrSQL = "Select Hardware.SIDTipoGruppoSupporto2"
                StrSQL &= " from StoricoChiamate"
                StrSQL &= " inner join Hardware"
                StrSQL &= "   on StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                StrSQL &= "   and StoricoChiamate.SIDOggetto = Hardware.SIDHardware"
                StrSQL &= " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
                StrSQL &= "   and StoricoChiamate.SIDTipoChiamata = @SIDTipoChiamata"
                StrSQL &= "   and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
                StrSQL &= "   and StoricoChiamate.NumeroChiamata = @NumeroChiamata"

                CMD = New SqlCommand(StrSQL, SQLconnection1)
                CMD.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                CMD.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
                CMD.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
                CMD.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
                Try
                    DR = CMD.ExecuteReader()
                Catch Err As System.Exception
                    ErrCatturato = True
                    Throw
                End Try
                ' This branch guards the read with If rather than GoTo SR_FINE; both forms skip
                ' the read on the same condition and then reach the Finally.
                If (ErrCatturato = False) Then
                    With DR
                        If (.HasRows = True) Then
                            .Read()
                            SIDGruppoSupporto2 = .GetGuid(0)
                        End If
                        .Close()
                    End With
                End If
            End If
        End If

        '======================================================
SR_ERRORE:
' Target of the GoTo jumps in the branches; control falls through from here into the Finally
' block.
SR_FINE:

        Finally
            ' IsClosed is checked because each path normally closes its reader already. This line
            ' only acts when an exception leaves a reader open, for instance when GetGuid throws
            ' on a NULL column.
            If (DR IsNot Nothing) AndAlso (DR.IsClosed = False) Then DR.Close()
            ' The context connection is closed on every path, including rethrown errors, so the
            ' calling session is not left with an open reader or connection from this function.
            SQLconnection1.Close()
        End Try

        ' GUID_NULLO is returned as a value, not as SQL NULL. Callers cannot tell "not found"
        ' and "no group" apart; a failed query raises an error.
        Return CType(SIDGruppoSupporto2, SqlGuid)

    End Function
    '=========================================================================

    '=========================================================================
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNTicketObjectPositionArea(ByVal SIDOrganizzazione As SqlGuid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As SqlInt16, ByVal NumeroChiamata As SqlInt32) As SqlGuid
        '========================================
        Const PROCEDURE_NAME As String = "FNTicketObjectPositionArea" '11/09/2019
        '========================================

        '=====================
        'DICHIARAZIONE VARIABILI
        '=====================
        'PARAMETRI
        '---------------------
        '---------------------
        'VARIABILI DI LAVORO                
        Dim SIDPostazioneArea As Guid = GUID_NULLO

        ' Returns the area of the ticket's object. A workstation gives its own Postazioni.SIDArea
        ' directly. Hardware gives the SIDArea of the workstation it points to. An enterprise
        ' service, or any other object type, gives GUID_NULLO. SIDTipoChiamata is declared as a
        ' plain Guid here, and AddWithValue still binds it as uniqueidentifier.
        Dim CMD As SqlClient.SqlCommand = Nothing
        Dim DR As SqlClient.SqlDataReader = Nothing
        Dim StrSQL As String = ""

        '---------------------
        Dim ErrCatturato As Boolean = False

        ' Stays at this default when the ticket row is missing, so the result is GUID_NULLO.
        Dim TipoOggetto As TipoOggettoChiamata = TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
        Dim SIDOggetto As Guid = GUID_NULLO
        '---------------------
        Dim SQLConnection1 As SqlConnection = Nothing
        '---------------------

        '======================================================
        'INIZIALIZZAZIONE VARIABILI 

        '======================================================

        SQLConnection1 = New SqlConnection("context connection=true")
        ' Same context-connection rule as the first function: a failed Open happens outside the
        ' Try, so no cleanup runs.
        SQLconnection1.Open()

        Try
        '======================================================
        'SELEZIONE TIPO OGGETTO E ID OGGETTO CESRCATO     
        StrSQL = "select TipoOggetto, SIDOggetto"
        StrSQL &= " from StoricoChiamate"
        StrSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
        StrSQL &= "   and SIDTipoChiamata = @SIDTipoChiamata"
        StrSQL &= "   and AnnoRiferimento = @AnnoRiferimento"
        StrSQL &= "   and NumeroChiamata = @NumeroChiamata"

        CMD = New SqlCommand(StrSQL, SQLconnection1)
        CMD.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        CMD.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
        CMD.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
        CMD.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
        ' The Catch only marks the flag and rethrows the same exception, so a failing first query
        ' ends the function with that error after the Finally closes the connection.
        Try
            DR = CMD.ExecuteReader()
        Catch Err As System.Exception
            ErrCatturato = True
            Throw
        End Try

        If (ErrCatturato = False) Then
            With DR
                If (.HasRows = True) Then
                    .Read()
                    ' Same rule as in FNTicketObjectTipoGruppoSupporto2: a NULL in either column
                    ' throws here, outside any Catch.
                    TipoOggetto = CType(.GetByte(0), TipoOggettoChiamata)
                    SIDOggetto = .GetGuid(1)
                End If
                ' The ticket reader must be closed here, because the branch below may open another
                ' reader on this connection.
                .Close()
            End With
            If (TipoOggetto = TipoOggettoChiamata.SERVIZIO_ENTERPRISE) Then

                ' An enterprise service has no area, so no second query runs; the explicit
                ' assignment only restates the initial value.
                SIDPostazioneArea = GUID_NULLO

            ElseIf (TipoOggetto = TipoOggettoChiamata.POSTAZIONE) Then

                ' Area for a workstation ticket: one inner join from the ticket to Postazioni on
                ' organization and SIDPostazione.
                StrSQL = "Select Postazioni.SIDArea"
                StrSQL &= " from StoricoChiamate"
                StrSQL &= " inner join Postazioni"
                StrSQL &= "   on StoricoChiamate.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                StrSQL &= "   and StoricoChiamate.SIDOggetto = Postazioni.SIDPostazione"
                StrSQL &= " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
                StrSQL &= "   and StoricoChiamate.SIDTipoChiamata = @SIDTipoChiamata"
                StrSQL &= "   and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
                StrSQL &= "   and StoricoChiamate.NumeroChiamata = @NumeroChiamata"

                CMD = New SqlCommand(StrSQL, SQLconnection1)
                CMD.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                CMD.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
                CMD.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
                CMD.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
                Try
                    DR = CMD.ExecuteReader()
                Catch Err As System.Exception
                    ErrCatturato = True
                    Throw
                End Try
                ' Jumps to SR_FINE, past the hardware branch, into the Finally cleanup.
                If (ErrCatturato = True) Then GoTo SR_FINE
                With DR
                    If (.HasRows = True) Then
                        .Read()
                        ' A workstation row with NULL SIDArea makes GetGuid throw; the Finally
                        ' then closes the still-open reader before the error reaches the caller.
                        SIDPostazioneArea = .GetGuid(0)
                    End If
                    .Close()
                End With

            ElseIf (TipoOggetto = TipoOggettoChiamata.OGGETTO_HARDWARE) Then

                ' Two inner joins chain ticket to hardware, then hardware to workstation through
                ' Hardware.SIDPostazione, all within one organization. Example: hardware whose
                ' SIDPostazione is NULL or names no Postazioni row drops out of the join, so no
                ' row is read and the result is GUID_NULLO rather than an error.
                StrSQL = "Select Postazioni.SIDArea"
                StrSQL &= " from StoricoChiamate"
                StrSQL &= " inner join Hardware"
                StrSQL &= "   on StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                StrSQL &= "   and StoricoChiamate.SIDOggetto = Hardware.SIDHardware"
                StrSQL &= " inner join Postazioni"
                StrSQL &= "   on Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                StrSQL &= "   and Hardware.SIDPostazione = Postazioni.SIDPostazione"

                StrSQL &= " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
                StrSQL &= "   and StoricoChiamate.SIDTipoChiamata = @SIDTipoChiamata"
                StrSQL &= "   and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
                StrSQL &= "   and StoricoChiamate.NumeroChiamata = @NumeroChiamata"

                CMD = New SqlCommand(StrSQL, SQLconnection1)
                CMD.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                CMD.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
                CMD.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
                CMD.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
                Try
                    DR = CMD.ExecuteReader()
                Catch Err As System.Exception
                    ErrCatturato = True
                    Throw
                End Try
                ' Reached only after ExecuteReader succeeded, since the Catch rethrows; the read
                ' below then proceeds as in the workstation branch.
                If (ErrCatturato = False) Then
                    With DR
                        If (.HasRows = True) Then
                            .Read()
                            SIDPostazioneArea = .GetGuid(0)
                        End If
                        .Close()
                    End With
                End If
            End If
        End If

        '======================================================
SR_ERRORE:
SR_FINE:

        Finally
            ' Closes any reader an exception left open; readers closed normally in the branches
            ' are skipped by the IsClosed test.
            If (DR IsNot Nothing) AndAlso (DR.IsClosed = False) Then DR.Close()
            SQLconnection1.Close()
        End Try

        ' GUID_NULLO stands for both a ticket with no area and a ticket that was not found, as SQL
        ' NULL is never returned.
        Return CType(SIDPostazioneArea, SqlGuid)

    End Function
    '=========================================================================

    '=========================================================================
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNTicketObjectPositionBuilding(ByVal SIDOrganizzazione As SqlGuid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As SqlInt16, ByVal NumeroChiamata As SqlInt32) As SqlGuid
        '========================================
        Const PROCEDURE_NAME As String = "FNTicketObjectPositionBuilding" '11/09/2019
        '========================================

        '=====================
        'DICHIARAZIONE VARIABILI
        '=====================
        'PARAMETRI
        '---------------------
        '---------------------
        'VARIABILI DI LAVORO                
        Dim SIDPostazioneBuilding As Guid = GUID_NULLO

        ' Returns the building of the ticket's object, from Postazioni.SIDBuilding. It follows the
        ' same rules as the area function: workstations directly, hardware through its
        ' workstation, and GUID_NULLO for enterprise services and unhandled types.
        Dim CMD As SqlClient.SqlCommand = Nothing
        Dim DR As SqlClient.SqlDataReader = Nothing
        Dim StrSQL As String = ""

        '---------------------
        Dim ErrCatturato As Boolean = False

        Dim TipoOggetto As TipoOggettoChiamata = TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
        Dim SIDOggetto As Guid = GUID_NULLO
        '---------------------
        Dim SQLConnection1 As SqlConnection = Nothing
        '---------------------

        '======================================================
        'INIZIALIZZAZIONE VARIABILI 

        '======================================================

        SQLConnection1 = New SqlConnection("context connection=true")
        ' The connection opens before the Try, so an Open failure skips the Finally.
        SQLconnection1.Open()

        '======================================================
        Try
        'SELEZIONE TIPO OGGETTO E ID OGGETTO CESRCATO     
        StrSQL = "select TipoOggetto, SIDOggetto"
        StrSQL &= " from StoricoChiamate"
        StrSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
        StrSQL &= "   and SIDTipoChiamata = @SIDTipoChiamata"
        StrSQL &= "   and AnnoRiferimento = @AnnoRiferimento"
        StrSQL &= "   and NumeroChiamata = @NumeroChiamata"

        CMD = New SqlCommand(StrSQL, SQLconnection1)
        CMD.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        CMD.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
        CMD.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
        CMD.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
        Try
            ' The first reader opened here is the one that must be closed before any branch query
            ' runs.
            DR = CMD.ExecuteReader()
        Catch Err As System.Exception
            ErrCatturato = True
            Throw
        End Try

        If (ErrCatturato = False) Then
            With DR
                ' No row means the defaults remain, TipoOggetto matches no branch below, and the
                ' function returns GUID_NULLO.
                If (.HasRows = True) Then
                    .Read()
                    ' A NULL in TipoOggetto or SIDOggetto throws here, outside any Catch.
                    TipoOggetto = CType(.GetByte(0), TipoOggettoChiamata)
                    SIDOggetto = .GetGuid(1)
                End If
                .Close()
            End With
            ' Only the workstation and hardware branches query again. The enterprise-service
            ' branch and unmatched types return without a second round trip.
            If (TipoOggetto = TipoOggettoChiamata.SERVIZIO_ENTERPRISE) Then

                ' Restates the initial value; an enterprise service has no building.
                SIDPostazioneBuilding = GUID_NULLO

            ElseIf (TipoOggetto = TipoOggettoChiamata.POSTAZIONE) Then

                ' One join from the ticket's SIDOggetto to Postazioni.SIDPostazione. A ticket
                ' pointing at a deleted workstation gives no row and GUID_NULLO.
                StrSQL = "Select Postazioni.SIDBuilding"
                StrSQL &= " from StoricoChiamate"
                StrSQL &= " inner join Postazioni"
                StrSQL &= "   on StoricoChiamate.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                StrSQL &= "   and StoricoChiamate.SIDOggetto = Postazioni.SIDPostazione"
                StrSQL &= " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
                StrSQL &= "   and StoricoChiamate.SIDTipoChiamata = @SIDTipoChiamata"
                StrSQL &= "   and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
                StrSQL &= "   and StoricoChiamate.NumeroChiamata = @NumeroChiamata"

                CMD = New SqlCommand(StrSQL, SQLconnection1)
                CMD.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                CMD.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
                CMD.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
                CMD.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
                Try
                    DR = CMD.ExecuteReader()
                Catch Err As System.Exception
                    ErrCatturato = True
                    Throw
                End Try
                ' Leaves through SR_FINE so the Finally block, not the end of the If chain, does
                ' the cleanup.
                If (ErrCatturato = True) Then GoTo SR_FINE
                With DR
                    If (.HasRows = True) Then
                        .Read()
                        SIDPostazioneBuilding = .GetGuid(0)
                    End If
                    .Close()
                End With


            ElseIf (TipoOggetto = TipoOggettoChiamata.OGGETTO_HARDWARE) Then

                ' The building for hardware is that of the workstation named by
                ' Hardware.SIDPostazione. Hardware with no linked workstation is filtered out by
                ' the second inner join and yields GUID_NULLO.
                StrSQL = "Select Postazioni.SIDBuilding"
                StrSQL &= " from StoricoChiamate"
                StrSQL &= " inner join Hardware"
                StrSQL &= "   on StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                StrSQL &= "   and StoricoChiamate.SIDOggetto = Hardware.SIDHardware"
                StrSQL &= " inner join Postazioni"
                StrSQL &= "   on Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                StrSQL &= "   and Hardware.SIDPostazione = Postazioni.SIDPostazione"

                StrSQL &= " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
                StrSQL &= "   and StoricoChiamate.SIDTipoChiamata = @SIDTipoChiamata"
                StrSQL &= "   and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
                StrSQL &= "   and StoricoChiamate.NumeroChiamata = @NumeroChiamata"

                CMD = New SqlCommand(StrSQL, SQLconnection1)
                CMD.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                CMD.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
                CMD.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
                CMD.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
                Try
                    DR = CMD.ExecuteReader()
                Catch Err As System.Exception
                    ErrCatturato = True
                    Throw
                End Try
                If (ErrCatturato = False) Then
                    With DR
                        If (.HasRows = True) Then
                            .Read()
                            ' A NULL SIDBuilding on the linked workstation throws here instead of
                            ' returning GUID_NULLO.
                            SIDPostazioneBuilding = .GetGuid(0)
                        End If
                        .Close()
                    End With
                End If
            End If
        End If

        '======================================================
SR_ERRORE:
SR_FINE:

        Finally
            ' Same cleanup as in the other functions: close a reader still open, then always close
            ' the connection.
            If (DR IsNot Nothing) AndAlso (DR.IsClosed = False) Then DR.Close()
            SQLconnection1.Close()
        End Try

        ' The result travels back to T-SQL as a uniqueidentifier. Callers testing for "no
        ' building" must compare against GUID_NULLO, not test IS NULL.
        Return CType(SIDPostazioneBuilding, SqlGuid)

    End Function
    '=========================================================================

    '=========================================================================
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNTicketObjectPositionPiano(ByVal SIDOrganizzazione As SqlGuid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As SqlInt16, ByVal NumeroChiamata As SqlInt32) As SqlGuid
        '========================================
        Const PROCEDURE_NAME As String = "FNTicketObjectPositionPiano" '11/09/2019
        '========================================

        '=====================
        'DICHIARAZIONE VARIABILI
        '=====================
        'PARAMETRI
        '---------------------
        '---------------------
        'VARIABILI DI LAVORO                
        Dim SIDPostazionePiano As Guid = GUID_NULLO

        ' Returns the SIDPiano column of the workstation linked to the ticket. A workstation
        ' ticket gives it directly, hardware goes through its workstation, and enterprise services
        ' or other types give GUID_NULLO. The structure is the same as the area and building
        ' functions; only the selected column differs.
        Dim CMD As SqlClient.SqlCommand = Nothing
        Dim DR As SqlClient.SqlDataReader = Nothing
        Dim StrSQL As String = ""

        '---------------------
        Dim ErrCatturato As Boolean = False

        Dim TipoOggetto As TipoOggettoChiamata = TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
        Dim SIDOggetto As Guid = GUID_NULLO
        '---------------------
        Dim SQLConnection1 As SqlConnection = Nothing
        '---------------------

        '======================================================
        'INIZIALIZZAZIONE VARIABILI 

        '======================================================

        SQLConnection1 = New SqlConnection("context connection=true")
        ' Opened outside the Try, as in the other functions.
        SQLconnection1.Open()

        '======================================================
        'SELEZIONE TIPO OGGETTO E ID OGGETTO CESRCATO     
        Try
        StrSQL = "select TipoOggetto, SIDOggetto"
        StrSQL &= " from StoricoChiamate"
        StrSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
        StrSQL &= "   and SIDTipoChiamata = @SIDTipoChiamata"
        StrSQL &= "   and AnnoRiferimento = @AnnoRiferimento"
        StrSQL &= "   and NumeroChiamata = @NumeroChiamata"

        CMD = New SqlCommand(StrSQL, SQLconnection1)
        CMD.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        CMD.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
        CMD.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
        CMD.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
        Try
            ' The Catch rethrows, so a failed ticket lookup surfaces to the caller unchanged after
            ' the Finally runs.
            DR = CMD.ExecuteReader()
        Catch Err As System.Exception
            ErrCatturato = True
            Throw
        End Try

        If (ErrCatturato = False) Then
            With DR
                If (.HasRows = True) Then
                    .Read()
                    ' A NULL in TipoOggetto or SIDOggetto throws here, outside any Catch.
                    TipoOggetto = CType(.GetByte(0), TipoOggettoChiamata)
                    SIDOggetto = .GetGuid(1)
                End If
                ' Closed before the branch queries, because the same connection cannot hold two
                ' open readers.
                .Close()
            End With
            If (TipoOggetto = TipoOggettoChiamata.SERVIZIO_ENTERPRISE) Then

                ' No second query for enterprise services; the value equals the initial one.
                SIDPostazionePiano = GUID_NULLO

            ElseIf (TipoOggetto = TipoOggettoChiamata.POSTAZIONE) Then

                ' Single join to Postazioni on organization and workstation ID. Inner join
                ' semantics mean a missing workstation row yields no row and GUID_NULLO.
                StrSQL = "Select Postazioni.SIDPiano"
                StrSQL &= " from StoricoChiamate"
                StrSQL &= " inner join Postazioni"
                StrSQL &= "   on StoricoChiamate.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                StrSQL &= "   and StoricoChiamate.SIDOggetto = Postazioni.SIDPostazione"
                StrSQL &= " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
                StrSQL &= "   and StoricoChiamate.SIDTipoChiamata = @SIDTipoChiamata"
                StrSQL &= "   and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
                StrSQL &= "   and StoricoChiamate.NumeroChiamata = @NumeroChiamata"

                CMD = New SqlCommand(StrSQL, SQLconnection1)
                CMD.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                CMD.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
                CMD.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
                CMD.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
                Try
                    DR = CMD.ExecuteReader()
                Catch Err As System.Exception
                    ErrCatturato = True
                    Throw
                End Try
                ' Exits through SR_FINE so the cleanup in Finally still runs.
                If (ErrCatturato = True) Then GoTo SR_FINE
                With DR
                    If (.HasRows = True) Then
                        .Read()
                        ' A workstation whose SIDPiano is NULL makes GetGuid throw, which the
                        ' caller sees as an error.
                        SIDPostazionePiano = .GetGuid(0)
                    End If
                    .Close()
                End With

            ElseIf (TipoOggetto = TipoOggettoChiamata.OGGETTO_HARDWARE) Then

                ' Two chained inner joins: the ticket's hardware, then that hardware's
                ' workstation. Either link missing, or a NULL Hardware.SIDPostazione, drops the
                ' row and leaves GUID_NULLO.
                StrSQL = "Select Postazioni.SIDPiano"
                StrSQL &= " from StoricoChiamate"
                StrSQL &= " inner join Hardware"
                StrSQL &= "   on StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                StrSQL &= "   and StoricoChiamate.SIDOggetto = Hardware.SIDHardware"
                StrSQL &= " inner join Postazioni"
                StrSQL &= "   on Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                StrSQL &= "   and Hardware.SIDPostazione = Postazioni.SIDPostazione"

                StrSQL &= " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
                StrSQL &= "   and StoricoChiamate.SIDTipoChiamata = @SIDTipoChiamata"
                StrSQL &= "   and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
                StrSQL &= "   and StoricoChiamate.NumeroChiamata = @NumeroChiamata"

                CMD = New SqlCommand(StrSQL, SQLconnection1)
                CMD.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                CMD.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
                CMD.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
                CMD.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
                Try
                    DR = CMD.ExecuteReader()
                Catch Err As System.Exception
                    ErrCatturato = True
                    Throw
                End Try
                If (ErrCatturato = False) Then
                    With DR
                        If (.HasRows = True) Then
                            .Read()
                            SIDPostazionePiano = .GetGuid(0)
                        End If
                        .Close()
                    End With
                End If
            End If
        End If

        '======================================================
SR_ERRORE:
SR_FINE:

        Finally
            ' Closes only a reader that an exception left open, then the context connection.
            If (DR IsNot Nothing) AndAlso (DR.IsClosed = False) Then DR.Close()
            SQLconnection1.Close()
        End Try

        Return CType(SIDPostazionePiano, SqlGuid)

    End Function
    '=========================================================================

    '=========================================================================
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNTicketObjectPositionPostazione(ByVal SIDOrganizzazione As SqlGuid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As SqlInt16, ByVal NumeroChiamata As SqlInt32) As SqlGuid
        '========================================
        Const PROCEDURE_NAME As String = "FNTicketObjectPositionPostazione" '11/09/2019
        '========================================

        '=====================
        'DICHIARAZIONE VARIABILI
        '=====================
        'PARAMETRI
        '---------------------
        '---------------------
        'VARIABILI DI LAVORO                
        Dim SIDPosizionePostazione As Guid = GUID_NULLO

        ' Returns the workstation tied to the ticket's object. For a workstation ticket that is
        ' the object itself; for hardware it is Hardware.SIDPostazione; for enterprise services
        ' and other types it is GUID_NULLO. Only the hardware case runs a second query.
        Dim CMD As SqlClient.SqlCommand = Nothing
        Dim DR As SqlClient.SqlDataReader = Nothing
        Dim StrSQL As String = ""

        '---------------------
        Dim ErrCatturato As Boolean = False

        Dim TipoOggetto As TipoOggettoChiamata = TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
        ' In this function SIDOggetto is the actual result for workstation tickets, so it must be
        ' filled from the ticket row before the branches run.
        Dim SIDOggetto As Guid = GUID_NULLO
        '---------------------
        Dim SQLConnection1 As SqlConnection = Nothing
        '---------------------

        '======================================================
        'INIZIALIZZAZIONE VARIABILI 

        '======================================================

        SQLConnection1 = New SqlConnection("context connection=true")
        SQLconnection1.Open()

        '======================================================
        'SELEZIONE TIPO OGGETTO E ID OGGETTO CESRCATO     
        StrSQL = "select TipoOggetto, SIDOggetto"
        ' The Try begins after the first text assignment; that assignment cannot throw, and the
        ' connection is already open here, so every later failure still reaches the Finally.
        Try
        StrSQL &= " from StoricoChiamate"
        StrSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
        StrSQL &= "   and SIDTipoChiamata = @SIDTipoChiamata"
        StrSQL &= "   and AnnoRiferimento = @AnnoRiferimento"
        StrSQL &= "   and NumeroChiamata = @NumeroChiamata"

        CMD = New SqlCommand(StrSQL, SQLconnection1)
        CMD.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        CMD.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
        CMD.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
        CMD.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
        Try
            ' The first and, for workstation tickets, only query; its reader is closed below
            ' before any hardware query.
            DR = CMD.ExecuteReader()
        Catch Err As System.Exception
            ErrCatturato = True
            Throw
        End Try

        If (ErrCatturato = False) Then
            With DR
                If (.HasRows = True) Then
                    .Read()
                    ' A NULL in TipoOggetto or SIDOggetto throws here, outside any Catch.
                    TipoOggetto = CType(.GetByte(0), TipoOggettoChiamata)
                    SIDOggetto = .GetGuid(1)
                End If
                .Close()
            End With
            If (TipoOggetto = TipoOggettoChiamata.SERVIZIO_ENTERPRISE) Then

                ' Enterprise services are not tied to a workstation; no second query runs.
                SIDPosizionePostazione = GUID_NULLO

            ElseIf (TipoOggetto = TipoOggettoChiamata.POSTAZIONE) Then

                ' No lookup is needed, because the ticket's object is the workstation. Its ID is
                ' returned even if no matching Postazioni row exists.
                SIDPosizionePostazione = SIDOggetto

            ElseIf (TipoOggetto = TipoOggettoChiamata.OGGETTO_HARDWARE) Then

                ' A single join to Hardware only; Postazioni is not joined, so a stored
                ' Hardware.SIDPostazione is returned whether or not that workstation row exists.
                StrSQL = "Select Hardware.SIDPostazione"
                StrSQL &= " from StoricoChiamate"
                StrSQL &= " inner join Hardware"
                StrSQL &= "   on StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                StrSQL &= "   and StoricoChiamate.SIDOggetto = Hardware.SIDHardware"
                StrSQL &= " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
                StrSQL &= "   and StoricoChiamate.SIDTipoChiamata = @SIDTipoChiamata"
                StrSQL &= "   and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
                StrSQL &= "   and StoricoChiamate.NumeroChiamata = @NumeroChiamata"

                CMD = New SqlCommand(StrSQL, SQLconnection1)
                CMD.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                CMD.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
                CMD.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
                CMD.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
                Try
                    DR = CMD.ExecuteReader()
                Catch Err As System.Exception
                    ErrCatturato = True
                    Throw
                End Try
                If (ErrCatturato = False) Then
                    With DR
                        If (.HasRows = True) Then
                            .Read()
                            ' Unlike the area, building and floor functions, a hardware item with
                            ' NULL SIDPostazione still yields a row here, and GetGuid throws on it
                            ' instead of giving GUID_NULLO.
                            SIDPosizionePostazione = .GetGuid(0)
                        End If
                        .Close()
                    End With
                End If
            End If
        End If

        '======================================================
SR_ERRORE:
SR_FINE:

        Finally
            ' Shared cleanup for every exit path, including an exception from GetGuid with the
            ' reader still open.
            If (DR IsNot Nothing) AndAlso (DR.IsClosed = False) Then DR.Close()
            SQLconnection1.Close()
        End Try

        ' As in the other functions, every missing row comes back as GUID_NULLO, not SQL NULL,
        ' and a failed query raises an error.
        Return CType(SIDPosizionePostazione, SqlGuid)

    End Function
    '=========================================================================


End Class
