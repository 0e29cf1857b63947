' Six SQL CLR scalar functions each return one identifier tied to the object a ticket refers to,
' reading tables through the caller's context connection. Every function runs the same two steps:
' it reads TipoOggetto and SIDOggetto from the StoricoChiamate row keyed by organization, ticket
' type, year and number, then uses that object type to pick a join query, or none, and reads a
' single Guid from its first row. Each join query selects the ticket row again by the same four
' keys, so AggiungiParametriChiamata binds identical parameters to both commands. The connection
' is opened just before each Try and closed in its Finally, and each reader is closed before the
' next command runs on the shared connection.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports Microsoft.SqlServer.Server

Partial Public Class UserDefinedFunctions


    ''' <summary>
    ''' Returns the room of the ticket's object. For a workstation this is its own SIDRoom. For
    ''' a hardware item it is the SIDRoom of the workstation the item is assigned to. A ticket
    ''' is identified by organization, ticket type, year and number. Enterprise services and
    ''' unknown tickets return the empty identifier; a failed query raises an error.
    ''' DataAccessKind.Read is what lets the function read tables through the context connection.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNTicketObjectPositionRoom(ByVal SIDOrganizzazione As SqlTypes.SqlGuid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As SqlTypes.SqlInt16, ByVal NumeroChiamata As SqlTypes.SqlInt32) As SqlTypes.SqlGuid

        ' Risultato changes only when a join query returns a row, so every path that finds nothing
        ' returns GUID_NULLO.
        Dim Risultato As Guid = GUID_NULLO
        Dim Comando As SqlCommand = Nothing
        Dim Connessione As SqlConnection
        Dim Reader As SqlDataReader = Nothing
        Dim CommandText As String = ""
        Dim AnErrorOccurred As Boolean = False

        Dim errore As Exception

        ' If the ticket row is missing, TipoOggetto keeps this starting value, which no Case below
        ' handles, so no second query runs.
        Dim TipoOggetto As TipoOggettoChiamata = TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
        Dim SIDOggetto As Guid = GUID_NULLO

        'crea e apre una connessione 
        Connessione = New SqlConnection("context connection=true")
        ' Open sits outside the Try, so if it throws there is nothing to close and the Finally is
        ' not entered; once it succeeds, every exit, including a rethrown query error, passes
        ' through Close.
        Connessione.Open()
        Try
        '------------------------------------------------------------------------------


        CommandText = "select TipoOggetto, SIDOggetto"
        CommandText &= " from StoricoChiamate"
        CommandText &= " where SIDOrganizzazione = @SIDOrganizzazione"
        CommandText &= "   and SIDTipoChiamata = @SIDTipoChiamata"
        CommandText &= "   and AnnoRiferimento = @AnnoRiferimento"
        CommandText &= "   and NumeroChiamata = @NumeroChiamata"
        ' Parameters belong to the command, not the connection, so each new SqlCommand built in
        ' this function gets its own call to AggiungiParametriChiamata.
        Comando = New SqlCommand(CommandText, Connessione)
        ' The four keys are bound as parameters, not joined into the text; a Null SqlGuid,
        ' SqlInt16 or SqlInt32 argument is sent as SQL NULL, and under ANSI null comparison "=
        ' NULL" matches no row, so the result stays GUID_NULLO.
        AggiungiParametriChiamata(Comando, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)
        ' A failed query sets the flag and is rethrown, so the caller never takes it for the
        ' empty identifier of "nothing applies".
        Try
            Reader = Comando.ExecuteReader
        Catch ex As Exception
            errore = ex
            AnErrorOccurred = True
            Throw
        End Try
        If Not AnErrorOccurred Then
            With Reader
                ' HasRows guards Read, so a missing ticket leaves TipoOggetto and SIDOggetto at
                ' their defaults; only the first row is read, with no ORDER BY to fix which row
                ' that is if the keys match several.
                If .HasRows Then
                    .Read()
                    ' GetByte needs a tinyint column and GetGuid a uniqueidentifier; a NULL in
                    ' either raises SqlNullValueException, which reaches the caller after the
                    ' Finally closes the connection. The byte becomes a TipoOggettoChiamata value,
                    ' and a value naming none of the three handled members matches no Case.
                    TipoOggetto = .GetByte(0)
                    SIDOggetto = .GetGuid(1)
                End If
                ' The context connection allows one open reader at a time, so this reader must be
                ' closed here, before any join query below calls ExecuteReader on the same
                ' connection.
                .Close()
            End With

            ' Example: TipoOggetto = POSTAZIONE with SIDOggetto = P takes the workstation branch
            ' and returns P's SIDRoom; OGGETTO_HARDWARE goes one hop further, through the
            ' hardware's workstation.
            Select Case TipoOggetto

                Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE

                    ' Enterprise services have no room in this lookup, so the result keeps its
                    ' starting value and no second query runs.
                    Risultato = GUID_NULLO



                Case TipoOggettoChiamata.POSTAZIONE
                    ' The query reaches the workstation through StoricoChiamate.SIDOggetto after
                    ' selecting the ticket again by its four keys. If no Postazioni row matches,
                    ' the inner join returns nothing and the result stays GUID_NULLO.
                    CommandText = "Select Postazioni.SIDRoom"
                    CommandText &= " from StoricoChiamate"
                    CommandText &= " inner join Postazioni"
                    ' Both join conditions include SIDOrganizzazione, so the workstation is
                    ' matched only inside the ticket's own organization.
                    CommandText &= "   on StoricoChiamate.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    CommandText &= "   and StoricoChiamate.SIDOggetto = Postazioni.SIDPostazione"
                    CommandText &= " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
                    CommandText &= "   and StoricoChiamate.SIDTipoChiamata = @SIDTipoChiamata"
                    CommandText &= "   and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
                    CommandText &= "   and StoricoChiamate.NumeroChiamata = @NumeroChiamata"
                    Comando = New SqlCommand(CommandText, Connessione)
                    AggiungiParametriChiamata(Comando, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)
                    Try
                        Reader = Comando.ExecuteReader
                    Catch ex As Exception
                        errore = ex
                        AnErrorOccurred = True
                        Throw
                    End Try
                    If AnErrorOccurred Then GoTo EndFunction
                    With Reader
                        If .HasRows Then
                            .Read()
                            ' GetGuid throws SqlNullValueException when the workstation's SIDRoom
                            ' is NULL, so a workstation with no room raises an error instead of
                            ' returning GUID_NULLO.
                            Risultato = .GetGuid(0)
                        End If
                        .Close()
                    End With


                Case TipoOggettoChiamata.OGGETTO_HARDWARE
                    ' Hardware reaches a room in two hops: StoricoChiamate.SIDOggetto matches
                    ' Hardware.SIDHardware, then Hardware.SIDPostazione matches a workstation. For
                    ' example, hardware H on workstation P, whose SIDRoom is R, returns R;
                    ' hardware whose SIDPostazione matches no workstation, including a NULL one,
                    ' yields no row and GUID_NULLO.
                    CommandText = "Select Postazioni.SIDRoom"
                    CommandText &= " from StoricoChiamate"
                    CommandText &= " inner join Hardware"
                    CommandText &= "   on StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                    CommandText &= "   and StoricoChiamate.SIDOggetto = Hardware.SIDHardware"
                    CommandText &= " inner join Postazioni"
                    ' Each hop also matches SIDOrganizzazione, so the hardware and its workstation
                    ' must both belong to the ticket's organization.
                    CommandText &= "   on Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    CommandText &= "   and Hardware.SIDPostazione = Postazioni.SIDPostazione"
                    CommandText &= " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
                    CommandText &= "   and StoricoChiamate.SIDTipoChiamata = @SIDTipoChiamata"
                    CommandText &= "   and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
                    CommandText &= "   and StoricoChiamate.NumeroChiamata = @NumeroChiamata"
                    Comando = New SqlCommand(CommandText, Connessione)
                    AggiungiParametriChiamata(Comando, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)
                    Try
                        Reader = Comando.ExecuteReader
                    Catch ex As Exception
                        errore = ex
                        AnErrorOccurred = True
                        Throw
                    End Try
                    If Not AnErrorOccurred Then
                        With Reader
                            If .HasRows Then
                                .Read()
                                ' As in the workstation branch, a NULL SIDRoom makes GetGuid throw
                                ' rather than return GUID_NULLO.
                                Risultato = .GetGuid(0)
                            End If
                            .Close()
                        End With

                    End If

            End Select

        End If
' The label sits inside the Try, so a jump to it still runs the Finally that closes the
' connection.
EndFunction:
        '------------------------------------------------------------------------------
        'chiude la connessione
        Finally
            ' Runs after a normal finish and after any rethrown query error alike.
            Connessione.Close()
        End Try

        ' The Guid widens to SqlGuid here, so this function never returns SQL NULL. A missing
        ' ticket and an object type with no room return the empty identifier.
        Return Risultato


    End Function

    ''' <summary>
    ''' Returns the site of the ticket's object, following the same paths as
    ''' FNTicketObjectPositionRoom but reading SIDSito. For example, a ticket about hardware
    ''' assigned to workstation P returns P's SIDSito. Enterprise services and unknown tickets
    ''' return the empty identifier; a failed query raises an error.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNTicketObjectPositionSito(ByVal SIDOrganizzazione As SqlTypes.SqlGuid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As SqlTypes.SqlInt16, ByVal NumeroChiamata As SqlTypes.SqlInt32) As SqlTypes.SqlGuid

        ' Starts at GUID_NULLO and changes only when a join returns a row, as in
        ' FNTicketObjectPositionRoom.
        Dim Risultato As Guid = GUID_NULLO
        Dim Comando As SqlCommand = Nothing
        Dim Connessione As SqlConnection
        Dim Reader As SqlDataReader = Nothing
        Dim CommandText As String = ""
        Dim AnErrorOccurred As Boolean = False

        Dim errore As Exception

        ' Stays at OGGETTO_PREDEFINITO_O_NESSUNO when no ticket row exists, which makes the Select
        ' Case below skip every branch.
        Dim TipoOggetto As TipoOggettoChiamata = TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
        Dim SIDOggetto As Guid = GUID_NULLO

        'crea e apre una connessione 
        Connessione = New SqlConnection("context connection=true")
        ' Opened before the Try, so a failed Open is not followed by a Close.
        Connessione.Open()
        Try
        '------------------------------------------------------------------------------


        CommandText = "select TipoOggetto, SIDOggetto"
        CommandText &= " from StoricoChiamate"
        CommandText &= " where SIDOrganizzazione = @SIDOrganizzazione"
        CommandText &= "   and SIDTipoChiamata = @SIDTipoChiamata"
        CommandText &= "   and AnnoRiferimento = @AnnoRiferimento"
        CommandText &= "   and NumeroChiamata = @NumeroChiamata"
        ' This first query only classifies the ticket; the site itself comes from a second,
        ' type-specific query.
        Comando = New SqlCommand(CommandText, Connessione)
        ' The same four parameters are bound again on each later command, because each SqlCommand
        ' has its own parameter collection.
        AggiungiParametriChiamata(Comando, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)
        Try
            Reader = Comando.ExecuteReader
        Catch ex As Exception
            errore = ex
            AnErrorOccurred = True
            Throw
        End Try
        If Not AnErrorOccurred Then
            With Reader
                ' Only the first row is read; a missing ticket leaves both variables at their
                ' defaults.
                If .HasRows Then
                    .Read()
                    ' A NULL TipoOggetto or SIDOggetto throws SqlNullValueException, and a
                    ' TipoOggetto that is not tinyint throws InvalidCastException; either
                    ' propagates after the Finally.
                    TipoOggetto = .GetByte(0)
                    SIDOggetto = .GetGuid(1)
                End If
                ' Closing this reader frees the context connection for the join query, which could
                ' not open a second reader while this one is open.
                .Close()
            End With

            ' Same three-way branch as FNTicketObjectPositionRoom; only the selected column
            ' differs, SIDSito in place of SIDRoom.
            Select Case TipoOggetto

                Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE

                    ' No site is looked up for an enterprise service, so the result keeps its
                    ' starting value.
                    Risultato = GUID_NULLO


                Case TipoOggettoChiamata.POSTAZIONE
                    ' The ticket's SIDOggetto is matched to Postazioni.SIDPostazione within the
                    ' same organization; a ticket whose workstation row is gone yields no row and
                    ' GUID_NULLO.
                    CommandText = "Select Postazioni.SIDSito"
                    CommandText &= " from StoricoChiamate"
                    CommandText &= " inner join Postazioni"
                    CommandText &= "   on StoricoChiamate.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    CommandText &= "   and StoricoChiamate.SIDOggetto = Postazioni.SIDPostazione"
                    CommandText &= " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
                    CommandText &= "   and StoricoChiamate.SIDTipoChiamata = @SIDTipoChiamata"
                    CommandText &= "   and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
                    CommandText &= "   and StoricoChiamate.NumeroChiamata = @NumeroChiamata"
                    Comando = New SqlCommand(CommandText, Connessione)
                    AggiungiParametriChiamata(Comando, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)
                    Try
                        Reader = Comando.ExecuteReader
                    Catch ex As Exception
                        errore = ex
                        AnErrorOccurred = True
                        Throw
                    End Try
                    If AnErrorOccurred Then GoTo EndFunction
                    With Reader
                        If .HasRows Then
                            .Read()
                            ' A NULL SIDSito on the workstation makes GetGuid throw
                            ' SqlNullValueException.
                            Risultato = .GetGuid(0)
                        End If
                        .Close()
                    End With


                Case TipoOggettoChiamata.OGGETTO_HARDWARE
                    ' Two hops, ticket to Hardware and Hardware to Postazioni, each within the
                    ' ticket's organization; hardware whose SIDPostazione matches no workstation
                    ' yields no row, so the site stays GUID_NULLO.
                    CommandText = "Select Postazioni.SIDSito"
                    CommandText &= " from StoricoChiamate"
                    CommandText &= " inner join Hardware"
                    CommandText &= "   on StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                    CommandText &= "   and StoricoChiamate.SIDOggetto = Hardware.SIDHardware"
                    CommandText &= " inner join Postazioni"
                    CommandText &= "   on Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    CommandText &= "   and Hardware.SIDPostazione = Postazioni.SIDPostazione"
                    CommandText &= " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
                    CommandText &= "   and StoricoChiamate.SIDTipoChiamata = @SIDTipoChiamata"
                    CommandText &= "   and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
                    CommandText &= "   and StoricoChiamate.NumeroChiamata = @NumeroChiamata"
                    Comando = New SqlCommand(CommandText, Connessione)
                    AggiungiParametriChiamata(Comando, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)
                    Try
                        Reader = Comando.ExecuteReader
                    Catch ex As Exception
                        errore = ex
                        AnErrorOccurred = True
                        Throw
                    End Try
                    If Not AnErrorOccurred Then
                        With Reader
                            If .HasRows Then
                                .Read()
                                ' The site is taken from the workstation, not the hardware row; a
                                ' NULL SIDSito there throws.
                                Risultato = .GetGuid(0)
                            End If
                            .Close()
                        End With

                    End If

            End Select

        End If
' Inside the Try, so reaching it still leads through the Finally below.
EndFunction:
        '------------------------------------------------------------------------------
        'chiude la connessione
        Finally
            Connessione.Close()
        End Try

        ' As in FNTicketObjectPositionRoom, a plain Guid is returned, so SQL NULL never comes back
        ' from this function.
        Return Risultato


    End Function

    ''' <summary>
    ''' Returns the service group linked to the ticket's enterprise service. Workstations and
    ''' hardware have no service group here, so they return the empty identifier, as do unknown
    ''' tickets; a failed query raises an error.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNTicketObjectGruppoDiServizi(ByVal SIDOrganizzazione As SqlTypes.SqlGuid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As SqlTypes.SqlInt16, ByVal NumeroChiamata As SqlTypes.SqlInt32) As SqlTypes.SqlGuid

        ' Stays GUID_NULLO for workstations, hardware and unknown tickets, since only the
        ' enterprise-service branch assigns from a query.
        Dim Risultato As Guid = GUID_NULLO
        Dim Comando As SqlCommand = Nothing
        Dim Connessione As SqlConnection
        Dim Reader As SqlDataReader = Nothing
        Dim CommandText As String = ""
        Dim AnErrorOccurred As Boolean = False

        Dim errore As Exception

        Dim TipoOggetto As TipoOggettoChiamata = TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
        Dim SIDOggetto As Guid = GUID_NULLO

        'crea e apre una connessione 
        Connessione = New SqlConnection("context connection=true")
        ' Opened before the Try, so only an opened connection reaches the Finally's Close.
        Connessione.Open()
        Try
        '------------------------------------------------------------------------------


        CommandText = "select TipoOggetto, SIDOggetto"
        CommandText &= " from StoricoChiamate"
        CommandText &= " where SIDOrganizzazione = @SIDOrganizzazione"
        CommandText &= "   and SIDTipoChiamata = @SIDTipoChiamata"
        CommandText &= "   and AnnoRiferimento = @AnnoRiferimento"
        CommandText &= "   and NumeroChiamata = @NumeroChiamata"
        Comando = New SqlCommand(CommandText, Connessione)
        ' The four keys identify one StoricoChiamate row; the same values are bound again for the
        ' service-group query.
        AggiungiParametriChiamata(Comando, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)
        Try
            Reader = Comando.ExecuteReader
        Catch ex As Exception
            errore = ex
            AnErrorOccurred = True
            Throw
        End Try
        If Not AnErrorOccurred Then
            With Reader
                ' Only the first row is read; with no row the type stays
                ' OGGETTO_PREDEFINITO_O_NESSUNO and no Case below matches.
                If .HasRows Then
                    .Read()
                    ' A NULL TipoOggetto or SIDOggetto makes these getters throw, and the error
                    ' reaches the caller after the connection closes.
                    TipoOggetto = .GetByte(0)
                    SIDOggetto = .GetGuid(1)
                End If
                ' Must close before the service-group query, since the context connection holds
                ' one open reader at a time.
                .Close()
            End With

            ' Here only SERVIZIO_ENTERPRISE runs a second query, the reverse of the position
            ' functions, where workstations and hardware do.
            Select Case TipoOggetto

                Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                    ' SEGruppiDiServiziServiziEnterprise links enterprise services to service
                    ' groups. A service linked to several groups gives several rows, and with no
                    ' ORDER BY this query does not fix which one is read first; a service in no
                    ' group gives no row and GUID_NULLO.
                    CommandText = "Select SEGruppiDiServiziServiziEnterprise.SIDGruppoDiServizi"
                    CommandText &= " from StoricoChiamate"
                    CommandText &= " inner join SEGruppiDiServiziServiziEnterprise"
                    CommandText &= "   on StoricoChiamate.SIDOrganizzazione = SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione"
                    CommandText &= "   and StoricoChiamate.SIDOggetto = SEGruppiDiServiziServiziEnterprise.SIDServizioEnterprise"
                    CommandText &= " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
                    CommandText &= "   and StoricoChiamate.SIDTipoChiamata = @SIDTipoChiamata"
                    CommandText &= "   and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
                    CommandText &= "   and StoricoChiamate.NumeroChiamata = @NumeroChiamata"
                    Comando = New SqlCommand(CommandText, Connessione)
                    AggiungiParametriChiamata(Comando, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)
                    Try
                        Reader = Comando.ExecuteReader
                    Catch ex As Exception
                        errore = ex
                        AnErrorOccurred = True
                        Throw
                    End Try
                    If AnErrorOccurred Then GoTo EndFunction
                    With Reader
                        If .HasRows Then
                            .Read()
                            ' A NULL SIDGruppoDiServizi in the link row makes GetGuid throw
                            ' SqlNullValueException.
                            Risultato = .GetGuid(0)
                        End If
                        .Close()
                    End With
                ' Workstations carry no service group in this lookup, so the result is left at its
                ' starting value.
                Case TipoOggettoChiamata.POSTAZIONE

                    Risultato = GUID_NULLO

                ' Hardware likewise gets no service group, and no second query runs.
                Case TipoOggettoChiamata.OGGETTO_HARDWARE

                    Risultato = GUID_NULLO

            End Select

        End If
EndFunction:
        '------------------------------------------------------------------------------
        'chiude la connessione
        Finally
            ' Closes the connection whether the function returns a group, returns GUID_NULLO or
            ' rethrows.
            Connessione.Close()
        End Try

        Return Risultato


    End Function

    ''' <summary>
    ''' Returns the hardware model of the ticket's hardware item, read straight from the
    ''' Hardware row with no workstation involved. Every other object type and an unknown ticket
    ''' return the empty identifier; a failed query raises an error.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNTicketObjectModelloHardware(ByVal SIDOrganizzazione As SqlTypes.SqlGuid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As SqlTypes.SqlInt16, ByVal NumeroChiamata As SqlTypes.SqlInt32) As SqlTypes.SqlGuid

        ' Changes only in the hardware branch, so enterprise services, workstations and unknown
        ' tickets all return GUID_NULLO.
        Dim Risultato As Guid = GUID_NULLO
        Dim Comando As SqlCommand = Nothing
        Dim Connessione As SqlConnection
        Dim Reader As SqlDataReader = Nothing
        Dim CommandText As String = ""
        Dim AnErrorOccurred As Boolean = False

        Dim errore As Exception

        Dim TipoOggetto As TipoOggettoChiamata = TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
        Dim SIDOggetto As Guid = GUID_NULLO

        'crea e apre una connessione 
        Connessione = New SqlConnection("context connection=true")
        ' Opened outside the Try; every exit after this point closes it in the Finally.
        Connessione.Open()
        Try
        '------------------------------------------------------------------------------


        CommandText = "select TipoOggetto, SIDOggetto"
        CommandText &= " from StoricoChiamate"
        CommandText &= " where SIDOrganizzazione = @SIDOrganizzazione"
        CommandText &= "   and SIDTipoChiamata = @SIDTipoChiamata"
        CommandText &= "   and AnnoRiferimento = @AnnoRiferimento"
        CommandText &= "   and NumeroChiamata = @NumeroChiamata"
        Comando = New SqlCommand(CommandText, Connessione)
        AggiungiParametriChiamata(Comando, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)
        Try
            ' Classifies the ticket first; only hardware tickets go on to read the model.
            Reader = Comando.ExecuteReader
        Catch ex As Exception
            errore = ex
            AnErrorOccurred = True
            Throw
        End Try
        If Not AnErrorOccurred Then
            With Reader
                ' A missing ticket skips Read, leaving a type no Case handles.
                If .HasRows Then
                    .Read()
                    ' NULL values in the ticket row make these getters throw rather than fall back
                    ' to defaults.
                    TipoOggetto = .GetByte(0)
                    SIDOggetto = .GetGuid(1)
                End If
                ' Closed before the Select Case so the hardware query can open its own reader on
                ' the context connection.
                .Close()
            End With

            ' Only OGGETTO_HARDWARE runs a query; the other handled types just keep the starting
            ' value.
            Select Case TipoOggetto

                Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE

                    Risultato = GUID_NULLO

                Case TipoOggettoChiamata.POSTAZIONE

                    Risultato = GUID_NULLO

                Case TipoOggettoChiamata.OGGETTO_HARDWARE
                    ' One join only, with no workstation: hardware not assigned to any workstation
                    ' still returns its model, as long as its Hardware row exists in the ticket's
                    ' organization.
                    CommandText = "Select Hardware.SIDModelloHardware"
                    CommandText &= " from StoricoChiamate"
                    CommandText &= " inner join Hardware"
                    CommandText &= "   on StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                    CommandText &= "   and StoricoChiamate.SIDOggetto = Hardware.SIDHardware"
                    CommandText &= " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
                    CommandText &= "   and StoricoChiamate.SIDTipoChiamata = @SIDTipoChiamata"
                    CommandText &= "   and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
                    CommandText &= "   and StoricoChiamate.NumeroChiamata = @NumeroChiamata"
                    Comando = New SqlCommand(CommandText, Connessione)
                    AggiungiParametriChiamata(Comando, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)
                    Try
                        Reader = Comando.ExecuteReader
                    Catch ex As Exception
                        errore = ex
                        AnErrorOccurred = True
                        Throw
                    End Try
                    If Not AnErrorOccurred Then
                        With Reader
                            If .HasRows Then
                                .Read()
                                ' A NULL SIDModelloHardware on the Hardware row makes GetGuid
                                ' throw instead of returning GUID_NULLO.
                                Risultato = .GetGuid(0)
                            End If
                            .Close()
                        End With

                    End If

            End Select

        End If
' Jumping here or falling through both run the Finally, since the label is inside the Try.
EndFunction:
        '------------------------------------------------------------------------------
        'chiude la connessione
        Finally
            Connessione.Close()
        End Try

        Return Risultato


    End Function

    ''' <summary>
    ''' Returns the manufacturer of the ticket's hardware item, from the Hardware row. Other
    ''' object types and unknown tickets return the empty identifier; a failed query raises an
    ''' error.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNTicketObjectProduttoreHardware(ByVal SIDOrganizzazione As SqlTypes.SqlGuid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As SqlTypes.SqlInt16, ByVal NumeroChiamata As SqlTypes.SqlInt32) As SqlTypes.SqlGuid

        ' Assigned from a query only in the hardware branch; every other path returns GUID_NULLO.
        Dim Risultato As Guid = GUID_NULLO
        Dim Comando As SqlCommand = Nothing
        Dim Connessione As SqlConnection
        Dim Reader As SqlDataReader = Nothing
        Dim CommandText As String = ""
        Dim AnErrorOccurred As Boolean = False

        Dim errore As Exception

        Dim TipoOggetto As TipoOggettoChiamata = TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
        Dim SIDOggetto As Guid = GUID_NULLO

        'crea e apre una connessione 
        Connessione = New SqlConnection("context connection=true")
        ' Opened before the Try, so only an opened connection is closed in the Finally.
        Connessione.Open()
        Try
        '------------------------------------------------------------------------------


        CommandText = "select TipoOggetto, SIDOggetto"
        CommandText &= " from StoricoChiamate"
        CommandText &= " where SIDOrganizzazione = @SIDOrganizzazione"
        CommandText &= "   and SIDTipoChiamata = @SIDTipoChiamata"
        CommandText &= "   and AnnoRiferimento = @AnnoRiferimento"
        CommandText &= "   and NumeroChiamata = @NumeroChiamata"
        Comando = New SqlCommand(CommandText, Connessione)
        AggiungiParametriChiamata(Comando, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)
        Try
            ' This first query supplies the object type; the manufacturer comes from the second
            ' query.
            Reader = Comando.ExecuteReader
        Catch ex As Exception
            errore = ex
            AnErrorOccurred = True
            Throw
        End Try
        If Not AnErrorOccurred Then
            With Reader
                If .HasRows Then
                    .Read()
                    ' A NULL in either column throws, and the exception propagates after the
                    ' Finally closes the connection.
                    TipoOggetto = .GetByte(0)
                    SIDOggetto = .GetGuid(1)
                End If
                ' Must be closed before the hardware query, since one reader at a time may be open
                ' on the context connection.
                .Close()
            End With

            ' Enterprise services and workstations keep the starting value; only hardware reads a
            ' manufacturer.
            Select Case TipoOggetto

                Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE

                    Risultato = GUID_NULLO

                Case TipoOggettoChiamata.POSTAZIONE

                    Risultato = GUID_NULLO

                Case TipoOggettoChiamata.OGGETTO_HARDWARE


                    ' Reads SIDProduttoreHardware directly from the hardware row matched within
                    ' the ticket's organization; no workstation is needed, so unassigned hardware
                    ' still returns its manufacturer.
                    CommandText = "Select Hardware.SIDProduttoreHardware"
                    CommandText &= " from StoricoChiamate"
                    CommandText &= " inner join Hardware"
                    CommandText &= "   on StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                    CommandText &= "   and StoricoChiamate.SIDOggetto = Hardware.SIDHardware"
                    CommandText &= " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
                    CommandText &= "   and StoricoChiamate.SIDTipoChiamata = @SIDTipoChiamata"
                    CommandText &= "   and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
                    CommandText &= "   and StoricoChiamate.NumeroChiamata = @NumeroChiamata"
                    Comando = New SqlCommand(CommandText, Connessione)
                    AggiungiParametriChiamata(Comando, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)
                    Try
                        Reader = Comando.ExecuteReader
                    Catch ex As Exception
                        errore = ex
                        AnErrorOccurred = True
                        Throw
                    End Try
                    If Not AnErrorOccurred Then
                        With Reader
                            If .HasRows Then
                                .Read()
                                ' A NULL SIDProduttoreHardware makes GetGuid throw
                                ' SqlNullValueException.
                                Risultato = .GetGuid(0)
                            End If
                            .Close()
                        End With

                    End If

            End Select

        End If
EndFunction:
        '------------------------------------------------------------------------------
        'chiude la connessione
        Finally
            ' Runs on both the normal path and any rethrown error.
            Connessione.Close()
        End Try

        Return Risultato


    End Function

    ''' <summary>
    ''' Returns the hardware type of the ticket's hardware item, from the Hardware row. Other
    ''' object types and unknown tickets return the empty identifier; a failed query raises an
    ''' error.
    ''' </summary>
    <SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNTicketObjectTipoHardware(ByVal SIDOrganizzazione As SqlTypes.SqlGuid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As SqlTypes.SqlInt16, ByVal NumeroChiamata As SqlTypes.SqlInt32) As SqlTypes.SqlGuid

        ' Set from a query only when the ticket is about hardware; otherwise GUID_NULLO is
        ' returned.
        Dim Risultato As Guid = GUID_NULLO
        Dim Comando As SqlCommand = Nothing
        Dim Connessione As SqlConnection
        Dim Reader As SqlDataReader = Nothing
        Dim CommandText As String = ""
        Dim AnErrorOccurred As Boolean = False

        Dim errore As Exception

        Dim TipoOggetto As TipoOggettoChiamata = TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
        Dim SIDOggetto As Guid = GUID_NULLO

        'crea e apre una connessione 
        Connessione = New SqlConnection("context connection=true")
        ' Open is outside the Try, matching the other functions, so a failed Open is not followed
        ' by a Close.
        Connessione.Open()
        Try
        '------------------------------------------------------------------------------


        CommandText = "select TipoOggetto, SIDOggetto"
        CommandText &= " from StoricoChiamate"
        CommandText &= " where SIDOrganizzazione = @SIDOrganizzazione"
        CommandText &= "   and SIDTipoChiamata = @SIDTipoChiamata"
        CommandText &= "   and AnnoRiferimento = @AnnoRiferimento"
        CommandText &= "   and NumeroChiamata = @NumeroChiamata"
        Comando = New SqlCommand(CommandText, Connessione)
        AggiungiParametriChiamata(Comando, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)
        Try
            ' The first query yields the object type used by the Select Case below.
            Reader = Comando.ExecuteReader
        Catch ex As Exception
            errore = ex
            AnErrorOccurred = True
            Throw
        End Try
        If Not AnErrorOccurred Then
            With Reader
                If .HasRows Then
                    .Read()
                    ' NULL values here throw rather than leave the defaults in place.
                    TipoOggetto = .GetByte(0)
                    SIDOggetto = .GetGuid(1)
                End If
                ' Closed so the hardware-type query can run on the same context connection.
                .Close()
            End With

            ' Same branching as FNTicketObjectModelloHardware; only the selected Hardware column
            ' differs.
            Select Case TipoOggetto

                Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE

                    Risultato = GUID_NULLO

                Case TipoOggettoChiamata.POSTAZIONE

                    Risultato = GUID_NULLO

                Case TipoOggettoChiamata.OGGETTO_HARDWARE
                    ' Single join from the ticket to its Hardware row within the same
                    ' organization; a missing Hardware row yields no row and GUID_NULLO.
                    CommandText = "Select Hardware.SIDTipoHardware"
                    CommandText &= " from StoricoChiamate"
                    CommandText &= " inner join Hardware"
                    CommandText &= "   on StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                    CommandText &= "   and StoricoChiamate.SIDOggetto = Hardware.SIDHardware"
                    CommandText &= " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
                    CommandText &= "   and StoricoChiamate.SIDTipoChiamata = @SIDTipoChiamata"
                    CommandText &= "   and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
                    CommandText &= "   and StoricoChiamate.NumeroChiamata = @NumeroChiamata"
                    Comando = New SqlCommand(CommandText, Connessione)
                    AggiungiParametriChiamata(Comando, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)
                    Try
                        Reader = Comando.ExecuteReader
                    Catch ex As Exception
                        errore = ex
                        AnErrorOccurred = True
                        Throw
                    End Try
                    If Not AnErrorOccurred Then
                        With Reader
                            If .HasRows Then
                                .Read()
                                ' A NULL SIDTipoHardware makes GetGuid throw
                                ' SqlNullValueException.
                                Risultato = .GetGuid(0)
                            End If
                            .Close()
                        End With

                    End If

            End Select

        End If
EndFunction:
        '------------------------------------------------------------------------------
        'chiude la connessione
        Finally
            Connessione.Close()
        End Try

        ' A missing ticket, a non-hardware object and a hardware row with no match all reach this
        ' line with GUID_NULLO.
        Return Risultato


    End Function

    ''' <summary>
    ''' Binds the four ticket keys used by every query in this class; the names must match the @
    ''' placeholders in each command text. AddWithValue infers each SQL type from the value: SqlGuid
    ''' and Guid as uniqueidentifier, SqlInt16 as smallint, SqlInt32 as int.
    ''' </summary>
    Private Shared Sub AggiungiParametriChiamata(ByVal Comando As SqlCommand, ByVal SIDOrganizzazione As SqlTypes.SqlGuid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As SqlTypes.SqlInt16, ByVal NumeroChiamata As SqlTypes.SqlInt32)
        Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        ' SIDTipoChiamata is a System.Guid, not a SqlGuid, so it cannot carry SQL NULL; the other
        ' three can, and a Null one matches no row.
        Comando.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
        Comando.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
        Comando.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
    End Sub

End Class
