' Six scalar SQL CLR functions look up one identifier linked to a support ticket. Each runs inside
' SQL Server on the calling session's context connection, and each follows the same two steps.
' First it reads the ticket's object type and object ID from StoricoChiamate, using the four-part
' key of organization, call type, reference year and call number. Then a Select Case on that type
' picks a second query, which finds the ticket again by the same key, joins it to Postazioni,
' SEGruppiDiServiziServiziEnterprise or Hardware, and reads a single column. The three Flag
' functions on enterprise services and the workstation Flag function answer for one object kind
' only; FNTicketObjectContratto and FNTicketObjectFornitoreSupporto answer for all three. The
' functions share no state: each opens and closes its own connection, and inside each one a reader
' must be closed before the next command runs.
Imports System
Imports System.Data
Imports System.Math
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports Microsoft.SqlServer.Server
Imports LanleRix.Database.AAA_Funzioni_Visual_Basic
Imports LanleRix.Database.DatabaseEnumerations


Partial Public Class UserDefinedFunctions
    Inherits System.Object

    ' *********************************************************************************
    <Microsoft.SqlServer.Server.SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNTicketObjectFlag3Postazione(ByVal SIDOrganizzazione As System.Data.SqlTypes.SqlGuid _
                                                       , ByVal SIDTipoChiamata As System.Guid _
                                                       , ByVal AnnoRiferimento As System.Data.SqlTypes.SqlInt16 _
                                                       , ByVal NumeroChiamata As System.Data.SqlTypes.SqlInt32 _
                                                       ) As System.Data.SqlTypes.SqlGuid
        '
        Dim SIDRitorno As System.Guid = GUID_NULLO
        '
        '
        Dim Comando As SqlClient.SqlCommand = Nothing
        ' Returns Postazioni.SIDFlag3Postazione for the workstation a ticket refers to. The ticket
        ' is identified by organization, call type, reference year and call number. Tickets about
        ' an enterprise service or hardware item, tickets with no object and a missing ticket all
        ' give GUID_NULLO. That value is returned as an ordinary non-null GUID, never SQL NULL.
        ' A failed query raises an error.
        Dim Connessione As SqlClient.SqlConnection
        ' Reader holds the first query's reader and then the second's. It is set back to Nothing
        ' after each Close, so a closed reader is never read again.
        Dim Reader As SqlClient.SqlDataReader = Nothing
        Dim StringaComando As String = ""
        ' Errore is set only in the Catch blocks, just before the exception is rethrown. Code that
        ' tests it therefore always finds it False.
        Dim Errore As Boolean = False
        '
        Dim TipoOggetto As TipoOggettoChiamata = TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
        ' These defaults stay in place when the ticket key matches no row. That is the path by
        ' which a missing ticket reaches the no-object result without any extra test.
        Dim SIDOggetto As System.Guid = GUID_NULLO
        '
        Connessione = New SqlClient.SqlConnection("context connection=true")
        ' The context connection reuses the session and transaction of the T-SQL statement that
        ' calls the function, so the queries see that caller's uncommitted changes. Open runs
        ' before the Try, so the Finally runs only once Open has succeeded and there is a
        ' connection to close.
        Connessione.Open()
        ' Try/Finally with no Catch: every error below, including the rethrown query errors, still
        ' reaches the caller, and the Finally closes the connection on the way out.
        Try
        '


        '
        ' se esite, determino l'oggetto proprietario del ticket
        '
        StringaComando = "select TipoOggetto, SIDOggetto"
        ' The four WHERE terms are the ticket key. Values go in as named parameters, so the
        ' argument values never change the SQL text.
        StringaComando &= " from StoricoChiamate"
        StringaComando &= " where SIDOrganizzazione = @SIDOrganizzazione"
        StringaComando &= "   and SIDTipoChiamata = @SIDTipoChiamata"
        StringaComando &= "   and AnnoRiferimento = @AnnoRiferimento"
        StringaComando &= "   and NumeroChiamata = @NumeroChiamata"
        Comando = New SqlClient.SqlCommand(StringaComando, Connessione)
        ' AddWithValue infers the parameter type from the value: uniqueidentifier for SqlGuid and
        ' Guid, smallint for SqlInt16, int for SqlInt32. A SqlTypes argument that holds SQL NULL
        ' becomes a NULL parameter, and compared with "=" it matches no row, so the result is
        ' GUID_NULLO. SIDTipoChiamata is a plain System.Guid here and cannot be NULL.
        Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        Comando.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
        Comando.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
        Comando.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
        '

        '
        Try
            ' First lookup: it reads only the ticket's object type and object ID, which decide
            ' whether a second query is needed.
            Reader = Comando.ExecuteReader()
        Catch E1 As Exception
            ' Errore records the failure and the exception is rethrown. Reader stays Nothing, so every
            ' later step must test Errore before touching Reader. A query error therefore reaches
            ' the caller as an error, not as the GUID_NULLO of "no owner".
            Errore = True
            Throw
        End Try
        '
        If Not Errore Then
            With Reader
                If .HasRows Then
                    ' HasRows followed by a single Read uses only the first matching row. With no
                    ' ORDER BY, which row comes first is not fixed if the key ever matched more
                    ' than one. GetByte requires TipoOggetto to be a tinyint column, and CType
                    ' turns any byte into the enum, including values that have no member; those
                    ' values end up in Case Else.
                    .Read()
                    '
                    TipoOggetto = CType(.GetByte(0), TipoOggettoChiamata)
                    ' GetByte and GetGuid throw on a NULL column. A ticket row with a NULL type or
                    ' a NULL object therefore raises an error instead of returning GUID_NULLO.
                    SIDOggetto = .GetGuid(1)
                    '
                End If
                ' The reader must be closed before the next command runs. The context connection
                ' allows only one open reader at a time. If this reader stayed open, the second
                ' ExecuteReader would throw, the Catch would set Errore and rethrow, and the
                ' function would fail.
                .Close()
                '
            End With

            ' Only the POSTAZIONE branch below queries further. Enterprise service, hardware and
            ' every other type value leave SIDRitorno at its starting GUID_NULLO.
            Reader = Nothing
            '
            Select Case TipoOggetto
                '
                Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                    ' allora proprietario del ticket un servizio enterprise: 
                    ' non esiste padrone utente.
                    ' scrivo che non è stato possibile determinare il proprietario del ticket 
                    SIDRitorno = GUID_NULLO

                    '
                Case TipoOggettoChiamata.POSTAZIONE
                    ' The second query does not look up the workstation by the ID already read. It
                    ' selects the ticket again by its key and joins Postazioni on the object ID.
                    StringaComando = "Select Postazioni.SIDFlag3Postazione"
                    StringaComando &= " from StoricoChiamate"
                    '
                    StringaComando &= " inner join Postazioni"
                    StringaComando &= "   on StoricoChiamate.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    ' The join also requires equal SIDOrganizzazione, so a workstation belonging
                    ' to another organization is never matched. If no Postazioni row matches, the
                    ' inner join returns no rows and SIDRitorno stays GUID_NULLO.
                    StringaComando &= "   and StoricoChiamate.SIDOggetto = Postazioni.SIDPostazione"
                    '
                    StringaComando &= " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
                    StringaComando &= "   and StoricoChiamate.SIDTipoChiamata = @SIDTipoChiamata"
                    StringaComando &= "   and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
                    StringaComando &= "   and StoricoChiamate.NumeroChiamata = @NumeroChiamata"
                    '
                    Comando = New SqlClient.SqlCommand(StringaComando, Connessione)
                    Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    Comando.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
                    Comando.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
                    Comando.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
                    '

                    '
                    Try
                        ' This second ExecuteReader succeeds only because the first reader was
                        ' closed above.
                        Reader = Comando.ExecuteReader()
                    Catch E1 As Exception
                        Errore = True
                        Throw
                    End Try
                    '
                    If Not Errore Then
                        With Reader
                            If .HasRows Then
                                ' As in the first read, only the first row is used. A NULL
                                ' SIDFlag3Postazione makes GetGuid throw rather than return
                                ' GUID_NULLO.
                                .Read()
                                '
                                SIDRitorno = .GetGuid(0)
                                '
                            End If
                            ' Closed before the Finally closes the connection, so no reader is
                            ' open when the connection closes on a normal return.
                            .Close()
                            '
                        End With
                        '
                        Reader = Nothing
                        '
                    Else
                        ' Not reached: a failed workstation query raises an error.
                        Exit Select
                    End If
                    '
                Case TipoOggettoChiamata.OGGETTO_HARDWARE
                    ' allora proprietario del ticket è un HW
                    ' non esiste padrone utente.
                    ' scrivo che non è stato possibile determinare il proprietario del ticket
                    SIDRitorno = GUID_NULLO
                    '
                Case Else
                    ' in questo caso 
                    ' non esiste padrone utente 
                    '
            End Select
            '

            '
        End If
        '
        '
        Finally
            ' Runs on every exit, including a rethrown query error. On a normal exit SIDRitorno is
            ' then returned, and the Guid is converted implicitly to SqlGuid.
            Connessione.Close()
        End Try
        '
        Return SIDRitorno
        '

    End Function
    ' *********************************************************************************
    <Microsoft.SqlServer.Server.SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNTicketObjectFlag1ServizioEnterprise(ByVal SIDOrganizzazione As System.Data.SqlTypes.SqlGuid _
                                                       , ByVal SIDTipoChiamata As System.Guid _
                                                       , ByVal AnnoRiferimento As System.Data.SqlTypes.SqlInt16 _
                                                       , ByVal NumeroChiamata As System.Data.SqlTypes.SqlInt32 _
                                                       ) As System.Data.SqlTypes.SqlGuid
        '
        Dim SIDRitorno As System.Guid = GUID_NULLO
        '
        '
        Dim Comando As SqlClient.SqlCommand = Nothing
        ' Returns SIDFlag1ServizioEnterprise from SEGruppiDiServiziServiziEnterprise for the
        ' enterprise service a ticket refers to. Workstation and hardware tickets, tickets with no
        ' object and a missing ticket give GUID_NULLO; a failed query raises an error. Ticket
        ' lookup follows FNTicketObjectFlag3Postazione.
        Dim Connessione As SqlClient.SqlConnection
        Dim Reader As SqlClient.SqlDataReader = Nothing
        Dim StringaComando As String = ""
        Dim Errore As Boolean = False
        '
        Dim TipoOggetto As TipoOggettoChiamata = TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
        ' Starts at the no-object default, as in FNTicketObjectFlag3Postazione. A ticket that is
        ' not found keeps it and ends in Case Else.
        Dim SIDOggetto As System.Guid = GUID_NULLO
        '
        Connessione = New SqlClient.SqlConnection("context connection=true")
        ' Same connection handling as FNTicketObjectFlag3Postazione: the caller's context, opened
        ' before the Try and closed in the Finally.
        Connessione.Open()
        Try
        '


        '
        ' se esite, determino l'oggetto proprietario del ticket
        '
        StringaComando = "select TipoOggetto, SIDOggetto"
        StringaComando &= " from StoricoChiamate"
        StringaComando &= " where SIDOrganizzazione = @SIDOrganizzazione"
        StringaComando &= "   and SIDTipoChiamata = @SIDTipoChiamata"
        StringaComando &= "   and AnnoRiferimento = @AnnoRiferimento"
        StringaComando &= "   and NumeroChiamata = @NumeroChiamata"
        Comando = New SqlClient.SqlCommand(StringaComando, Connessione)
        ' SIDTipoChiamata is a System.Guid in this function as well. Only the other three
        ' arguments can carry SQL NULL, and a NULL in any of them matches no ticket.
        Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        Comando.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
        Comando.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
        Comando.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
        '

        '
        Try
            ' The first lookup fetches the object type that selects the branch below. A failure
            ' leaves through the Catch as an error.
            Reader = Comando.ExecuteReader()
        Catch E1 As Exception
            Errore = True
            Throw
        End Try
        '
        If Not Errore Then
            With Reader
                If .HasRows Then
                    ' Only the first row is read. A NULL type or object column makes GetByte or
                    ' GetGuid throw.
                    .Read()
                    '
                    TipoOggetto = CType(.GetByte(0), TipoOggettoChiamata)
                    SIDOggetto = .GetGuid(1)
                    '
                End If
                ' Closed before the second command, for the same reason given in
                ' FNTicketObjectFlag3Postazione: an open reader would make the next ExecuteReader
                ' fail.
                .Close()
                '
            End With

            ' Here the roles are reversed from FNTicketObjectFlag3Postazione: only
            ' SERVIZIO_ENTERPRISE runs a second query, and workstation, hardware and unknown types
            ' all give GUID_NULLO.
            Reader = Nothing
            '
            Select Case TipoOggetto
                '
                Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                    ' allora proprietario del ticket un servizio enterprise: 
                    StringaComando = "Select SEGruppiDiServiziServiziEnterprise.SIDFlag1ServizioEnterprise"
                    ' The ticket is found again by its key and joined to
                    ' SEGruppiDiServiziServiziEnterprise, and the query reads only
                    ' SIDFlag1ServizioEnterprise.
                    StringaComando &= " from StoricoChiamate"
                    '
                    StringaComando &= " inner join SEGruppiDiServiziServiziEnterprise"
                    StringaComando &= "   on StoricoChiamate.SIDOrganizzazione = SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione"
                    ' The join matches the ticket's object ID to SIDServizioEnterprise within the
                    ' same organization. If more than one row of that table carries this service
                    ' ID for the organization, the join returns several rows, and only the first
                    ' is read, in no fixed order.
                    StringaComando &= "   and StoricoChiamate.SIDOggetto = SEGruppiDiServiziServiziEnterprise.SIDServizioEnterprise"
                    '
                    StringaComando &= " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
                    StringaComando &= "   and StoricoChiamate.SIDTipoChiamata = @SIDTipoChiamata"
                    StringaComando &= "   and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
                    StringaComando &= "   and StoricoChiamate.NumeroChiamata = @NumeroChiamata"
                    '
                    Comando = New SqlClient.SqlCommand(StringaComando, Connessione)
                    Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    Comando.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
                    Comando.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
                    Comando.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
                    '

                    '
                    Try
                        ' The second ExecuteReader can run because the first reader is already
                        ' closed. An error here is rethrown like the first.
                        Reader = Comando.ExecuteReader()
                    Catch E1 As Exception
                        Errore = True
                        Throw
                    End Try
                    '
                    If Not Errore Then
                        With Reader
                            If .HasRows Then
                                ' A missing service row leaves SIDRitorno at GUID_NULLO. A NULL
                                ' SIDFlag1ServizioEnterprise makes GetGuid throw instead.
                                .Read()
                                '
                                SIDRitorno = .GetGuid(0)
                                '
                            End If
                            ' Closed so that no reader stays open when the Finally closes the
                            ' connection.
                            .Close()
                            '
                        End With
                        '
                        Reader = Nothing
                        '
                    Else
                        ' Not reached: a failed second query raises an error.
                        Exit Select
                    End If

                    '
                Case TipoOggettoChiamata.POSTAZIONE
                    ' allora proprietario del ticket una postazione: 
                    ' non esiste padrone utente.
                    ' scrivo che non è stato possibile determinare il proprietario del ticket 
                    SIDRitorno = GUID_NULLO
                    '
                Case TipoOggettoChiamata.OGGETTO_HARDWARE
                    ' allora proprietario del ticket è un HW
                    ' non esiste padrone utente.
                    ' scrivo che non è stato possibile determinare il proprietario del ticket
                    SIDRitorno = GUID_NULLO
                    '
                Case Else
                    ' in questo caso 
                    ' non esiste padrone utente 
                    '
            End Select
            '

            '
        End If
        '
        '
        Finally
            ' Closes the context connection on every exit path, including errors rethrown from
            ' either query.
            Connessione.Close()
        End Try
        '
        Return SIDRitorno
        '

    End Function
    ' *********************************************************************************
    <Microsoft.SqlServer.Server.SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNTicketObjectFlag2ServizioEnterprise(ByVal SIDOrganizzazione As System.Data.SqlTypes.SqlGuid _
                                                       , ByVal SIDTipoChiamata As System.Guid _
                                                       , ByVal AnnoRiferimento As System.Data.SqlTypes.SqlInt16 _
                                                       , ByVal NumeroChiamata As System.Data.SqlTypes.SqlInt32 _
                                                       ) As System.Data.SqlTypes.SqlGuid
        '
        Dim SIDRitorno As System.Guid = GUID_NULLO
        '
        '
        Dim Comando As SqlClient.SqlCommand = Nothing
        ' Returns SIDFlag2ServizioEnterprise from SEGruppiDiServiziServiziEnterprise for the
        ' enterprise service a ticket refers to. It is step for step the same as
        ' FNTicketObjectFlag1ServizioEnterprise; only the selected column differs. Workstation and
        ' hardware tickets, tickets with no object and a missing ticket give GUID_NULLO, and a
        ' failed query raises an error.
        Dim Connessione As SqlClient.SqlConnection
        Dim Reader As SqlClient.SqlDataReader = Nothing
        Dim StringaComando As String = ""
        Dim Errore As Boolean = False
        '
        Dim TipoOggetto As TipoOggettoChiamata = TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
        ' Left at the default when no ticket row is found, which sends the Select Case to Case
        ' Else.
        Dim SIDOggetto As System.Guid = GUID_NULLO
        '
        Connessione = New SqlClient.SqlConnection("context connection=true")
        ' The caller's context connection. It is opened outside the Try, so a failed Open has
        ' nothing for the Finally to close.
        Connessione.Open()
        Try
        '


        '
        ' se esite, determino l'oggetto proprietario del ticket
        '
        StringaComando = "select TipoOggetto, SIDOggetto"
        StringaComando &= " from StoricoChiamate"
        StringaComando &= " where SIDOrganizzazione = @SIDOrganizzazione"
        StringaComando &= "   and SIDTipoChiamata = @SIDTipoChiamata"
        StringaComando &= "   and AnnoRiferimento = @AnnoRiferimento"
        StringaComando &= "   and NumeroChiamata = @NumeroChiamata"
        Comando = New SqlClient.SqlCommand(StringaComando, Connessione)
        ' Same ticket key as the other functions. SIDTipoChiamata is a plain Guid here; the
        ' SqlTypes arguments may be NULL and then match no row.
        Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        Comando.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
        Comando.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
        Comando.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
        '

        '
        Try
            ' The first query decides the branch. On failure, Errore is set and the exception
            ' propagates.
            Reader = Comando.ExecuteReader()
        Catch E1 As Exception
            Errore = True
            Throw
        End Try
        '
        If Not Errore Then
            With Reader
                If .HasRows Then
                    ' One Read at most: only the first matching ticket row is used. A NULL in
                    ' TipoOggetto or SIDOggetto makes the Get calls throw.
                    .Read()
                    '
                    TipoOggetto = CType(.GetByte(0), TipoOggettoChiamata)
                    SIDOggetto = .GetGuid(1)
                    '
                End If
                ' Must close before the next command on the context connection, or the second
                ' query fails and raises an error.
                .Close()
                '
            End With

            ' Of the cases below, only SERVIZIO_ENTERPRISE reaches a second query. Every other
            ' type value returns GUID_NULLO.
            Reader = Nothing
            '
            Select Case TipoOggetto
                '
                Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                    ' allora proprietario del ticket un servizio enterprise: 
                    StringaComando = "Select SEGruppiDiServiziServiziEnterprise.SIDFlag2ServizioEnterprise"
                    ' The query selects the ticket again by its key and joins the enterprise
                    ' service table, reading SIDFlag2ServizioEnterprise.
                    StringaComando &= " from StoricoChiamate"
                    '
                    StringaComando &= " inner join SEGruppiDiServiziServiziEnterprise"
                    StringaComando &= "   on StoricoChiamate.SIDOrganizzazione = SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione"
                    ' Matching needs both the same organization and SIDOggetto equal to
                    ' SIDServizioEnterprise. No match gives GUID_NULLO; several matches give the
                    ' first row, in no fixed order.
                    StringaComando &= "   and StoricoChiamate.SIDOggetto = SEGruppiDiServiziServiziEnterprise.SIDServizioEnterprise"
                    '
                    StringaComando &= " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
                    StringaComando &= "   and StoricoChiamate.SIDTipoChiamata = @SIDTipoChiamata"
                    StringaComando &= "   and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
                    StringaComando &= "   and StoricoChiamate.NumeroChiamata = @NumeroChiamata"
                    '
                    Comando = New SqlClient.SqlCommand(StringaComando, Connessione)
                    Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    Comando.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
                    Comando.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
                    Comando.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
                    '

                    '
                    Try
                        ' A fresh command with its own parameters. It runs only after the first
                        ' reader has been closed.
                        Reader = Comando.ExecuteReader()
                    Catch E1 As Exception
                        Errore = True
                        Throw
                    End Try
                    '
                    If Not Errore Then
                        With Reader
                            If .HasRows Then
                                ' GetGuid throws if SIDFlag2ServizioEnterprise is NULL in the
                                ' matched row; an empty result leaves GUID_NULLO.
                                .Read()
                                '
                                SIDRitorno = .GetGuid(0)
                                '
                            End If
                            ' The reader is closed before the connection closes in the Finally.
                            .Close()
                            '
                        End With
                        '
                        Reader = Nothing
                        '
                    Else
                        ' Errore is set only just before a Throw, so execution never arrives here
                        ' with it True.
                        Exit Select
                    End If
                    '
                Case TipoOggettoChiamata.POSTAZIONE
                    ' allora proprietario del ticket una postazione: 
                    ' non esiste padrone utente.
                    ' scrivo che non è stato possibile determinare il proprietario del ticket 
                    SIDRitorno = GUID_NULLO
                    '
                Case TipoOggettoChiamata.OGGETTO_HARDWARE
                    ' allora proprietario del ticket è un HW
                    ' non esiste padrone utente.
                    ' scrivo che non è stato possibile determinare il proprietario del ticket
                    SIDRitorno = GUID_NULLO
                    '
                Case Else
                    ' in questo caso 
                    ' non esiste padrone utente 
                    '
            End Select
            '

            '
        End If
        '
        '
        Finally
            ' Runs whether the function returns or an error propagates, so the context connection
            ' is always closed.
            Connessione.Close()
        End Try
        '
        Return SIDRitorno
        '

    End Function
    ' *********************************************************************************
    <Microsoft.SqlServer.Server.SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNTicketObjectFlag3ServizioEnterprise(ByVal SIDOrganizzazione As System.Data.SqlTypes.SqlGuid _
                                                       , ByVal SIDTipoChiamata As System.Guid _
                                                       , ByVal AnnoRiferimento As System.Data.SqlTypes.SqlInt16 _
                                                       , ByVal NumeroChiamata As System.Data.SqlTypes.SqlInt32 _
                                                       ) As System.Data.SqlTypes.SqlGuid
        '
        Dim SIDRitorno As System.Guid = GUID_NULLO
        '
        '
        Dim Comando As SqlClient.SqlCommand = Nothing
        ' Returns SIDFlag3ServizioEnterprise from SEGruppiDiServiziServiziEnterprise for the
        ' enterprise service a ticket refers to, using the same two queries as
        ' FNTicketObjectFlag1ServizioEnterprise with only the selected column changed. Workstation
        ' and hardware tickets, unknown types and a missing ticket give GUID_NULLO; any query
        ' failure reaches the caller as an error.
        Dim Connessione As SqlClient.SqlConnection
        Dim Reader As SqlClient.SqlDataReader = Nothing
        Dim StringaComando As String = ""
        Dim Errore As Boolean = False
        '
        Dim TipoOggetto As TipoOggettoChiamata = TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
        ' Kept at the default if the ticket is missing, so the Select Case falls to Case Else.
        Dim SIDOggetto As System.Guid = GUID_NULLO
        '
        Connessione = New SqlClient.SqlConnection("context connection=true")
        ' Opened on the caller's context before the Try; the Finally closes it.
        Connessione.Open()
        Try
        '


        '
        ' se esite, determino l'oggetto proprietario del ticket
        '
        StringaComando = "select TipoOggetto, SIDOggetto"
        StringaComando &= " from StoricoChiamate"
        StringaComando &= " where SIDOrganizzazione = @SIDOrganizzazione"
        StringaComando &= "   and SIDTipoChiamata = @SIDTipoChiamata"
        StringaComando &= "   and AnnoRiferimento = @AnnoRiferimento"
        StringaComando &= "   and NumeroChiamata = @NumeroChiamata"
        Comando = New SqlClient.SqlCommand(StringaComando, Connessione)
        Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        ' SIDTipoChiamata is a System.Guid here, as in the other Flag functions, while the last
        ' two functions take it as SqlGuid.
        Comando.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
        Comando.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
        Comando.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
        '

        '
        Try
            ' The first query yields the type that selects the branch. An error here is rethrown
            ' to the caller.
            Reader = Comando.ExecuteReader()
        Catch E1 As Exception
            Errore = True
            Throw
        End Try
        '
        If Not Errore Then
            With Reader
                If .HasRows Then
                    .Read()
                    '
                    TipoOggetto = CType(.GetByte(0), TipoOggettoChiamata)
                    ' Only the first ticket row is used. A NULL object ID or type makes the Get
                    ' calls throw.
                    SIDOggetto = .GetGuid(1)
                    '
                End If
                ' Must close before the next command on the context connection, or the second
                ' query fails and raises an error.
                .Close()
                '
            End With

            ' Only SERVIZIO_ENTERPRISE leads to a second lookup below.
            Reader = Nothing
            '
            Select Case TipoOggetto
                '
                Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                    ' allora proprietario del ticket un servizio enterprise: 
                    StringaComando = "Select SEGruppiDiServiziServiziEnterprise.SIDFlag3ServizioEnterprise"
                    StringaComando &= " from StoricoChiamate"
                    '
                    StringaComando &= " inner join SEGruppiDiServiziServiziEnterprise"
                    StringaComando &= "   on StoricoChiamate.SIDOrganizzazione = SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione"
                    ' The join on organization and SIDServizioEnterprise restricts the service row
                    ' to the ticket's own organization. An absent row leaves GUID_NULLO, and
                    ' duplicate rows give the first in no fixed order.
                    StringaComando &= "   and StoricoChiamate.SIDOggetto = SEGruppiDiServiziServiziEnterprise.SIDServizioEnterprise"
                    '
                    StringaComando &= " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
                    StringaComando &= "   and StoricoChiamate.SIDTipoChiamata = @SIDTipoChiamata"
                    StringaComando &= "   and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
                    StringaComando &= "   and StoricoChiamate.NumeroChiamata = @NumeroChiamata"
                    '
                    Comando = New SqlClient.SqlCommand(StringaComando, Connessione)
                    Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    Comando.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
                    Comando.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
                    Comando.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
                    '

                    '
                    Try
                        ' This works because the first reader was closed. A failure propagates as
                        ' an error, not as GUID_NULLO.
                        Reader = Comando.ExecuteReader()
                    Catch E1 As Exception
                        Errore = True
                        Throw
                    End Try
                    '
                    If Not Errore Then
                        With Reader
                            If .HasRows Then
                                ' A NULL SIDFlag3ServizioEnterprise makes GetGuid throw; no row
                                ' keeps GUID_NULLO.
                                .Read()
                                '
                                SIDRitorno = .GetGuid(0)
                                '
                            End If
                            ' Closed before the Finally so no reader is open on the connection
                            ' being closed.
                            .Close()
                            '
                        End With
                        '
                        Reader = Nothing
                        '
                    Else
                        ' Errore is never True at this point, because every assignment to it is
                        ' followed by Throw.
                        Exit Select
                    End If

                    '
                Case TipoOggettoChiamata.POSTAZIONE
                    ' allora proprietario del ticket una postazione: 
                    ' non esiste padrone utente.
                    ' scrivo che non è stato possibile determinare il proprietario del ticket 
                    SIDRitorno = GUID_NULLO
                    '
                Case TipoOggettoChiamata.OGGETTO_HARDWARE
                    ' allora proprietario del ticket è un HW
                    ' non esiste padrone utente.
                    ' scrivo che non è stato possibile determinare il proprietario del ticket
                    SIDRitorno = GUID_NULLO
                    '
                Case Else
                    ' in questo caso 
                    ' non esiste padrone utente 
                    '
            End Select
            '

            '
        End If
        '
        '
        Finally
            ' Always executes, so the connection opened above is closed on both success and error.
            Connessione.Close()
        End Try
        '
        Return SIDRitorno
        '

    End Function
    ' *********************************************************************************
    <Microsoft.SqlServer.Server.SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNTicketObjectContratto(ByVal SIDOrganizzazione As System.Data.SqlTypes.SqlGuid _
                                                       , ByVal SIDTipoChiamata As System.Data.SqlTypes.SqlGuid _
                                                       , ByVal AnnoRiferimento As System.Data.SqlTypes.SqlInt16 _
                                                       , ByVal NumeroChiamata As System.Data.SqlTypes.SqlInt32 _
                                                       ) As System.Data.SqlTypes.SqlGuid
        '
        Dim SIDRitorno As System.Guid = GUID_NULLO
        '
        '
        Dim Comando As SqlClient.SqlCommand = Nothing
        ' Returns the SIDContratto of whatever the ticket refers to: the enterprise service, the
        ' workstation or the hardware item, each read from its own table. Tickets with no object,
        ' a missing ticket and a missing linked row give GUID_NULLO; a failed query raises an
        ' error.
        Dim Connessione As SqlClient.SqlConnection
        Dim Reader As SqlClient.SqlDataReader = Nothing
        Dim StringaComando As String = ""
        Dim Errore As Boolean = False
        '
        Dim TipoOggetto As TipoOggettoChiamata = TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
        ' Left at its default when the ticket is missing, so no second query runs and GUID_NULLO
        ' is returned.
        Dim SIDOggetto As System.Guid = GUID_NULLO
        '
        Connessione = New SqlClient.SqlConnection("context connection=true")
        ' The caller's context connection, opened outside the Try and closed in the Finally.
        Connessione.Open()
        Try
        '


        '
        ' se esite, determino l'oggetto proprietario del ticket
        '
        StringaComando = "select TipoOggetto, SIDOggetto"
        StringaComando &= " from StoricoChiamate"
        StringaComando &= " where SIDOrganizzazione = @SIDOrganizzazione"
        StringaComando &= "   and SIDTipoChiamata = @SIDTipoChiamata"
        StringaComando &= "   and AnnoRiferimento = @AnnoRiferimento"
        StringaComando &= "   and NumeroChiamata = @NumeroChiamata"
        Comando = New SqlClient.SqlCommand(StringaComando, Connessione)
        Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        ' SIDTipoChiamata is a SqlGuid in this function, so it too may be SQL NULL. A NULL never
        ' equals the stored value, so no ticket is found and the result is GUID_NULLO.
        Comando.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
        Comando.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
        Comando.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
        '

        '
        Try
            ' The first lookup decides which of the three tables the contract is read from.
            Reader = Comando.ExecuteReader()
        Catch E1 As Exception
            Errore = True
            Throw
        End Try
        '
        If Not Errore Then
            With Reader
                If .HasRows Then
                    .Read()
                    '
                    TipoOggetto = CType(.GetByte(0), TipoOggettoChiamata)
                    ' Only the first ticket row is used. GetByte and GetGuid throw if either
                    ' column is NULL.
                    SIDOggetto = .GetGuid(1)
                    '
                End If
                ' Must close before any branch below issues its second command on the same context
                ' connection.
                .Close()
                '
            End With

            ' Unlike the Flag functions, every object kind has its own query here. Enterprise
            ' services read SEGruppiDiServiziServiziEnterprise, workstations read Postazioni and
            ' hardware reads Hardware. Only Case Else skips the second query.
            Reader = Nothing
            '
            Select Case TipoOggetto
                '
                Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                    ' allora proprietario del ticket un servizio enterprise: 
                    StringaComando = "Select SEGruppiDiServiziServiziEnterprise.SIDContratto"
                    StringaComando &= " from StoricoChiamate"
                    '
                    StringaComando &= " inner join SEGruppiDiServiziServiziEnterprise"
                    StringaComando &= "   on StoricoChiamate.SIDOrganizzazione = SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione"
                    ' The service row is matched by organization and SIDServizioEnterprise. If
                    ' several rows match, only the first, in no fixed order, supplies
                    ' SIDContratto.
                    StringaComando &= "   and StoricoChiamate.SIDOggetto = SEGruppiDiServiziServiziEnterprise.SIDServizioEnterprise"
                    '
                    StringaComando &= " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
                    StringaComando &= "   and StoricoChiamate.SIDTipoChiamata = @SIDTipoChiamata"
                    StringaComando &= "   and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
                    StringaComando &= "   and StoricoChiamate.NumeroChiamata = @NumeroChiamata"
                    '
                    Comando = New SqlClient.SqlCommand(StringaComando, Connessione)
                    Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    Comando.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
                    Comando.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
                    Comando.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
                    '

                    '
                    Try
                        ' The second command runs after the first reader has closed. Its errors
                        ' are rethrown.
                        Reader = Comando.ExecuteReader()
                    Catch E1 As Exception
                        Errore = True
                        Throw
                    End Try
                    '
                    If Not Errore Then
                        With Reader
                            If .HasRows Then
                                ' No matching service row keeps GUID_NULLO. A NULL SIDContratto
                                ' makes GetGuid throw.
                                .Read()
                                '
                                SIDRitorno = .GetGuid(0)
                                '
                            End If
                            ' Closed so no reader remains open when the Finally closes the
                            ' connection.
                            .Close()
                            '
                        End With
                        '
                        Reader = Nothing
                        '
                    Else
                        Exit Select
                    End If

                    '
                Case TipoOggettoChiamata.POSTAZIONE
                    ' allora proprietario del ticket una postazione: 
                    StringaComando = "Select Postazioni.SIDContratto"
                    StringaComando &= " from StoricoChiamate"
                    '
                    StringaComando &= " inner join Postazioni"
                    StringaComando &= "   on StoricoChiamate.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    ' Same join as in FNTicketObjectFlag3Postazione, but reading SIDContratto: the
                    ' workstation must belong to the ticket's organization, and a missing one
                    ' gives GUID_NULLO.
                    StringaComando &= "   and StoricoChiamate.SIDOggetto = Postazioni.SIDPostazione"
                    '
                    StringaComando &= " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
                    StringaComando &= "   and StoricoChiamate.SIDTipoChiamata = @SIDTipoChiamata"
                    StringaComando &= "   and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
                    StringaComando &= "   and StoricoChiamate.NumeroChiamata = @NumeroChiamata"
                    '
                    Comando = New SqlClient.SqlCommand(StringaComando, Connessione)
                    Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    Comando.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
                    Comando.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
                    Comando.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
                    '

                    '
                    Try
                        ' The workstation query. Any failure reaches the caller as an error.
                        Reader = Comando.ExecuteReader()
                    Catch E1 As Exception
                        Errore = True
                        Throw
                    End Try
                    '
                    If Not Errore Then
                        With Reader
                            If .HasRows Then
                                ' The first row supplies the contract. A NULL SIDContratto makes
                                ' GetGuid throw.
                                .Read()
                                '
                                SIDRitorno = .GetGuid(0)
                                '
                            End If
                            ' The reader is closed before leaving the branch.
                            .Close()
                            '
                        End With
                        '
                        Reader = Nothing
                        '
                    Else
                        Exit Select
                    End If
                    '
                Case TipoOggettoChiamata.OGGETTO_HARDWARE
                    ' allora proprietario del ticket è un HW
                    StringaComando = "Select Hardware.SIDContratto"
                    StringaComando &= " from StoricoChiamate"
                    '
                    StringaComando &= " inner join Hardware"
                    StringaComando &= "   on StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                    ' The hardware row is matched by organization and SIDOggetto equal to
                    ' SIDHardware. With no match the inner join is empty and SIDRitorno stays
                    ' GUID_NULLO.
                    StringaComando &= "   and StoricoChiamate.SIDOggetto = Hardware.SIDHardware"
                    '
                    StringaComando &= " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
                    StringaComando &= "   and StoricoChiamate.SIDTipoChiamata = @SIDTipoChiamata"
                    StringaComando &= "   and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
                    StringaComando &= "   and StoricoChiamate.NumeroChiamata = @NumeroChiamata"
                    '
                    Comando = New SqlClient.SqlCommand(StringaComando, Connessione)
                    Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    Comando.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
                    Comando.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
                    Comando.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
                    '

                    '
                    Try
                        ' The hardware query runs after the first reader has been closed. Errors
                        ' are rethrown.
                        Reader = Comando.ExecuteReader()
                    Catch E1 As Exception
                        Errore = True
                        Throw
                    End Try
                    '
                    If Not Errore Then
                        With Reader
                            If .HasRows Then
                                ' Reads the first row's SIDContratto. A NULL value makes GetGuid
                                ' throw.
                                .Read()
                                '
                                SIDRitorno = .GetGuid(0)
                                '
                            End If
                            ' This branch has no Else like the others, but since Errore is never
                            ' True here, the flow is the same.
                            .Close()
                            '
                        End With
                        '
                        Reader = Nothing
                        '
                    End If

                ' Reached by the no-object default, including a missing ticket, and by any byte
                ' value not listed above. SIDRitorno stays GUID_NULLO.
                Case Else
                    ' in questo caso 
                    ' non esiste padrone utente 
                    '
            End Select
            '

            '
        End If
        '
        '
        Finally
            ' Closes the context connection on every exit, including errors from any of the
            ' queries.
            Connessione.Close()
        End Try
        '
        Return SIDRitorno
        '
        '
    End Function
    ' *********************************************************************************
    <Microsoft.SqlServer.Server.SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNTicketObjectFornitoreSupporto(ByVal SIDOrganizzazione As System.Data.SqlTypes.SqlGuid _
                                                         , ByVal SIDTipoChiamata As System.Data.SqlTypes.SqlGuid _
                                                         , ByVal AnnoRiferimento As System.Data.SqlTypes.SqlInt16 _
                                                         , ByVal NumeroChiamata As System.Data.SqlTypes.SqlInt32 _
                                                         ) As System.Data.SqlTypes.SqlGuid
        '
        Dim SIDRitorno As System.Guid = GUID_NULLO
        '
        '
        Dim Comando As SqlClient.SqlCommand = Nothing
        ' Returns the SIDFornitoreSupporto of whatever the ticket refers to: the enterprise
        ' service, the workstation or the hardware item. Tickets with no object, a missing ticket,
        ' and a missing linked row give GUID_NULLO; a failed query raises an error.
        Dim Connessione As SqlClient.SqlConnection
        Dim Reader As SqlClient.SqlDataReader = Nothing
        Dim StringaComando As String = ""
        Dim Errore As Boolean = False
        '
        Dim TipoOggetto As TipoOggettoChiamata = TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
        ' Unchanged when the ticket key matches nothing, which leads to Case Else and GUID_NULLO.
        Dim SIDOggetto As System.Guid = GUID_NULLO
        '
        Connessione = New SqlClient.SqlConnection("context connection=true")
        ' Opened on the caller's context before the Try; the Finally below closes it.
        Connessione.Open()
        Try
        '


        '
        ' se esite, determino l'oggetto proprietario del ticket
        '
        StringaComando = "select TipoOggetto, SIDOggetto"
        StringaComando &= " from StoricoChiamate"
        StringaComando &= " where SIDOrganizzazione = @SIDOrganizzazione"
        StringaComando &= "   and SIDTipoChiamata = @SIDTipoChiamata"
        StringaComando &= "   and AnnoRiferimento = @AnnoRiferimento"
        StringaComando &= "   and NumeroChiamata = @NumeroChiamata"
        Comando = New SqlClient.SqlCommand(StringaComando, Connessione)
        Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        ' SIDTipoChiamata is a SqlGuid here, as in FNTicketObjectContratto. A NULL in any argument
        ' matches no ticket and yields GUID_NULLO.
        Comando.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
        Comando.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
        Comando.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
        '

        '
        Try
            ' The first query chooses which of three tables supplies SIDFornitoreSupporto.
            Reader = Comando.ExecuteReader()
        Catch E1 As Exception
            Errore = True
            Throw
        End Try
        '
        If Not Errore Then
            With Reader
                If .HasRows Then
                    .Read()
                    '
                    TipoOggetto = CType(.GetByte(0), TipoOggettoChiamata)
                    ' The first ticket row only. A NULL type or object makes the Get calls throw.
                    SIDOggetto = .GetGuid(1)
                    '
                End If
                ' Must close before the branch's second command on the same connection.
                .Close()
                '
            End With

            ' Same three-way dispatch as FNTicketObjectContratto, reading SIDFornitoreSupporto
            ' instead of SIDContratto.
            Reader = Nothing
            '
            Select Case TipoOggetto
                '
                Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                    ' allora proprietario del ticket un servizio enterprise: 
                    StringaComando = "Select SEGruppiDiServiziServiziEnterprise.SIDFornitoreSupporto"
                    StringaComando &= " from StoricoChiamate"
                    '
                    StringaComando &= " inner join SEGruppiDiServiziServiziEnterprise"
                    StringaComando &= "   on StoricoChiamate.SIDOrganizzazione = SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione"
                    ' The service row must share the ticket's organization. Duplicate service rows
                    ' give the first in no fixed order, and none gives GUID_NULLO.
                    StringaComando &= "   and StoricoChiamate.SIDOggetto = SEGruppiDiServiziServiziEnterprise.SIDServizioEnterprise"
                    '
                    StringaComando &= " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
                    StringaComando &= "   and StoricoChiamate.SIDTipoChiamata = @SIDTipoChiamata"
                    StringaComando &= "   and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
                    StringaComando &= "   and StoricoChiamate.NumeroChiamata = @NumeroChiamata"
                    '
                    Comando = New SqlClient.SqlCommand(StringaComando, Connessione)
                    Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    Comando.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
                    Comando.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
                    Comando.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
                    '

                    '
                    Try
                        ' A fresh command runs the service query. A failure is rethrown to the
                        ' caller.
                        Reader = Comando.ExecuteReader()
                    Catch E1 As Exception
                        Errore = True
                        Throw
                    End Try
                    '
                    If Not Errore Then
                        With Reader
                            If .HasRows Then
                                ' A NULL SIDFornitoreSupporto makes GetGuid throw; an empty result
                                ' keeps GUID_NULLO.
                                .Read()
                                '
                                SIDRitorno = .GetGuid(0)
                                '
                            End If
                            ' Closed before the connection is closed in the Finally.
                            .Close()
                            '
                        End With
                        '
                        Reader = Nothing
                        '
                    Else
                        Exit Select
                    End If

                    '
                Case TipoOggettoChiamata.POSTAZIONE
                    ' allora proprietario del ticket una postazione: 
                    StringaComando = "Select Postazioni.SIDFornitoreSupporto"
                    StringaComando &= " from StoricoChiamate"
                    '
                    StringaComando &= " inner join Postazioni"
                    StringaComando &= "   on StoricoChiamate.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    ' The workstation is matched by organization and SIDPostazione. A missing one
                    ' leaves GUID_NULLO.
                    StringaComando &= "   and StoricoChiamate.SIDOggetto = Postazioni.SIDPostazione"
                    '
                    StringaComando &= " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
                    StringaComando &= "   and StoricoChiamate.SIDTipoChiamata = @SIDTipoChiamata"
                    StringaComando &= "   and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
                    StringaComando &= "   and StoricoChiamate.NumeroChiamata = @NumeroChiamata"
                    '
                    Comando = New SqlClient.SqlCommand(StringaComando, Connessione)
                    Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    Comando.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
                    Comando.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
                    Comando.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
                    '

                    '
                    Try
                        ' Runs only after the first reader was closed. Errors propagate.
                        Reader = Comando.ExecuteReader()
                    Catch E1 As Exception
                        Errore = True
                        Throw
                    End Try
                    '
                    If Not Errore Then
                        With Reader
                            If .HasRows Then
                                ' Only the first row supplies the support supplier. A NULL value
                                ' makes GetGuid throw.
                                .Read()
                                '
                                SIDRitorno = .GetGuid(0)
                                '
                            End If
                            ' Closed before leaving the branch.
                            .Close()
                            '
                        End With
                        '
                        Reader = Nothing
                        '
                    Else
                        Exit Select
                    End If
                    '
                Case TipoOggettoChiamata.OGGETTO_HARDWARE
                    ' allora proprietario del ticket è un HW
                    StringaComando = "Select Hardware.SIDFornitoreSupporto"
                    StringaComando &= " from StoricoChiamate"
                    '
                    StringaComando &= " inner join Hardware"
                    StringaComando &= "   on StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                    ' Hardware is matched by organization and SIDHardware. No match leaves
                    ' GUID_NULLO.
                    StringaComando &= "   and StoricoChiamate.SIDOggetto = Hardware.SIDHardware"
                    '
                    StringaComando &= " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
                    StringaComando &= "   and StoricoChiamate.SIDTipoChiamata = @SIDTipoChiamata"
                    StringaComando &= "   and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
                    StringaComando &= "   and StoricoChiamate.NumeroChiamata = @NumeroChiamata"
                    '
                    Comando = New SqlClient.SqlCommand(StringaComando, Connessione)
                    Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    Comando.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
                    Comando.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
                    Comando.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
                    '

                    '
                    Try
                        ' The hardware query. Its errors are rethrown like the others.
                        Reader = Comando.ExecuteReader()
                    Catch E1 As Exception
                        Errore = True
                        Throw
                    End Try
                    '
                    If Not Errore Then
                        With Reader
                            If .HasRows Then
                                ' The first row's SIDFornitoreSupporto is returned. A NULL makes
                                ' GetGuid throw.
                                .Read()
                                '
                                SIDRitorno = .GetGuid(0)
                                '
                            End If
                            ' As in FNTicketObjectContratto's hardware branch there is no Else,
                            ' with no change in behaviour, since Errore is False here.
                            .Close()
                            '
                        End With
                        '
                        Reader = Nothing
                        '
                    End If
                    '

                Case Else
                    ' in questo caso 
                    ' non esiste padrone utente 
                    '
            End Select
            '

            '
        End If
        '
        '
        Finally
            ' Closes the context connection on every path, so an error in any of the four queries
            ' leaves no connection open.
            Connessione.Close()
        End Try
        '
        Return SIDRitorno
        '
        '
    End Function

End Class
