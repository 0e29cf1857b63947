' SQL Server CLR scalar functions that answer access and configuration questions about enterprise
' services and mail templates, plus fixed version values. Each data function opens its own context
' connection, builds one or more SELECT statements by concatenating the argument values as
' literals, reads at most the first returned row, closes the reader and then the connection, and
' turns a failed query into a default result instead of raising it. The ownership and connection
' checks match workstation rows against suser_sid(original_login()), so they follow the login that
' opened the session. The group-level connection check depends on the SQL function
' dbo.FNIsAnEnterpriseServiceImConnectedWith being deployed. FNMailTemplateOverridden walks
' configuration rows from general to specific in a fixed order, and its result comes only from its
' second pass.
Imports Microsoft.SqlServer.Server
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports LanleRix.Database.UserDefinedFunctions_LanleRixWizard

Partial Public Class UserDefinedFunctions
    ''' <summary>
    ''' Returns True when the given group holds at least one enterprise service whose owner
    ''' workstation is associated with the caller's original login. A single count query joins the
    ''' group's services to Postazioni on organization and owner workstation; any count above zero
    ''' yields True, while a failed query leaves the count at 0 and yields False.
    ''' </summary>
    <Microsoft.SqlServer.Server.SqlFunction( _
    DataAccess:=Microsoft.SqlServer.Server.DataAccessKind.Read)> _
    Public Shared Function FNIsAGroupOfServicesWithAtLeastAnEnterpriseServiceIOwn( _
    ByVal SIDOrganizzazione As SqlGuid, _
    ByVal SIDGruppoDiServizi As SqlGuid _
    ) As SqlBoolean
        Dim xRet As SqlBoolean = False

        Dim xCommand As SqlCommand = Nothing
        Dim xConnection As SqlConnection
        Dim xReader As SqlDataReader = Nothing

        Dim xStringaQuery As String
        Dim xErrorOccured As Boolean

        Dim xCount As Integer
        Dim xCount2 As Integer

        xStringaQuery = ""
        xErrorOccured = False
        xCount = 0
        xCount2 = 0

        ' The context connection runs inside the calling session, so the query sees the caller's
        ' open transaction and suser_sid(original_login()) resolves to the caller's login rather
        ' than to a separate connection's.
        xConnection = New SqlConnection("context connection=true")
        xConnection.Open()

        ' The join keeps only services whose SIDPostazioneProprietario exists in Postazioni for
        ' the same organization; a service whose owner workstation row is missing is never
        ' counted.
        xStringaQuery = "select count(*)"
        xStringaQuery &= " from SEGruppiDiServiziServiziEnterprise"
        xStringaQuery &= " inner join Postazioni"
        xStringaQuery &= "   on SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
        xStringaQuery &= "   and SEGruppiDiServiziServiziEnterprise.SIDPostazioneProprietario = Postazioni.SIDPostazione"
        xStringaQuery &= " where SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
        xStringaQuery &= "   and SEGruppiDiServiziServiziEnterprise.SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString() & "'"
        ' original_login() gives the login that opened the session even under EXECUTE AS, so
        ' impersonation does not change which workstations count as the caller's.
        xStringaQuery &= "   and Postazioni.SIDUtenteDominioAssociato = suser_sid(original_login())"
        xCommand = New SqlCommand(xStringaQuery, xConnection)
        ' Any exception from the query is swallowed here; xErrorOccured then skips the read,
        ' xCount stays 0 and the caller sees False rather than an error.
        Try
            xReader = xCommand.ExecuteReader()
        Catch ex As Exception
            xErrorOccured = True
        End Try

        If Not xErrorOccured Then
            With xReader
                ' count(*) without GROUP BY returns exactly one row, so HasRows only guards the
                ' read; the reader is closed before the connection is closed at the end.
                If .HasRows Then
                    .Read()
                    xCount = .GetInt32(0)
                End If
                .Close()
            End With
        End If

        If xCount > 0 Then
            xRet = True
        Else
            xRet = False
        End If

        xConnection.Close()

        Return xRet
    End Function

    ''' <summary>
    ''' Ritorna vero se il gruppo di servizi dato possiede almeno un servizio enterprise del quale sono connesso ad almeno una postazione
    ''' </summary>
    <Microsoft.SqlServer.Server.SqlFunction( _
    DataAccess:=Microsoft.SqlServer.Server.DataAccessKind.Read)> _
    Public Shared Function FNIsAGroupOfServicesWithAtLeastAnEnterpriseServiceImConnectedWith( _
    ByVal SIDOrganizzazione As SqlGuid, _
    ByVal SIDGruppoDiServizi As SqlGuid _
    ) As SqlBoolean
        ' Counts the group's enterprise services that pass the per-service connection test and
        ' returns True when at least one does; a group with no services, or a failed query,
        ' returns False.
        Dim xRet As SqlBoolean = False

        Dim xCommand As SqlCommand = Nothing
        Dim xConnection As SqlConnection
        Dim xReader As SqlDataReader = Nothing

        Dim xStringaQuery As String
        Dim xErrorOccured As Boolean
        Dim xCount As Integer
        Dim xCount2 As Integer

        xStringaQuery = ""
        xErrorOccured = False
        xCount = 0
        xCount2 = 0

        xConnection = New SqlConnection("context connection=true")
        xConnection.Open()

        xStringaQuery = "select count(*)"
        xStringaQuery &= " from SEGruppiDiServiziServiziEnterprise"

        xStringaQuery &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
        xStringaQuery &= "   and SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString() & "'"
        ' The per-row test calls the SQL function dbo.FNIsAnEnterpriseServiceImConnectedWith,
        ' named like the method further down, so that function must exist in the dbo schema.
        ' Example: a group of three services where only the second passes gives a count of 1 and a
        ' True result.
        xStringaQuery &= "   and dbo.FNIsAnEnterpriseServiceImConnectedWith(SIDOrganizzazione, SIDServizioEnterprise) = 1"
        xCommand = New SqlCommand(xStringaQuery, xConnection)
        ' If the query fails, for instance because the called SQL function is missing, the error
        ' is swallowed and the function returns False.
        Try
            xReader = xCommand.ExecuteReader()
        Catch ex As Exception
            xErrorOccured = True
        End Try

        If Not xErrorOccured Then
            With xReader
                If .HasRows Then
                    .Read()
                    xCount = .GetInt32(0)
                End If
                .Close()
            End With
        End If

        If xCount > 0 Then
            xRet = True
        Else
            xRet = False
        End If

        xConnection.Close()

        Return xRet
    End Function

    ''' <summary>
    ''' Returns True when at least one service row of the group in the organization has SwPublic =
    ''' 1; an empty group or a failed query returns False. No login check is made here.
    ''' </summary>
    <Microsoft.SqlServer.Server.SqlFunction( _
    DataAccess:=Microsoft.SqlServer.Server.DataAccessKind.Read)> _
    Public Shared Function FNIsAGroupOfServicesWithAtLeastAnEnterpriseServiceSharedToThePublic( _
    ByVal SIDOrganizzazione As SqlGuid, _
    ByVal SIDGruppoDiServizi As SqlGuid _
    ) As SqlBoolean
        Dim xRet As SqlBoolean = False

        Dim xCommand As SqlCommand = Nothing
        Dim xConnection As SqlConnection
        Dim xReader As SqlDataReader = Nothing

        Dim xStringaQuery As String
        Dim xErrorOccured As Boolean
        Dim xCount As Integer
        Dim xCount2 As Integer

        xStringaQuery = ""
        xErrorOccured = False
        xCount = 0
        xCount2 = 0

        xConnection = New SqlConnection("context connection=true")
        xConnection.Open()

        xStringaQuery = "select count(*)"
        xStringaQuery &= " from SEGruppiDiServiziServiziEnterprise"

        xStringaQuery &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
        xStringaQuery &= "   and SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString() & "'"
        xStringaQuery &= "   and SwPublic = 1"
        xCommand = New SqlCommand(xStringaQuery, xConnection)
        Try
            xReader = xCommand.ExecuteReader()
        Catch ex As Exception
            xErrorOccured = True
        End Try

        If Not xErrorOccured Then
            With xReader
                If .HasRows Then
                    .Read()
                    xCount = .GetInt32(0)
                End If
                .Close()
            End With
        End If

        If xCount > 0 Then
            xRet = True
        Else
            xRet = False
        End If

        xConnection.Close()

        Return xRet
    End Function


    ''' <summary>
    ''' Returns the SwPublic value stored for one enterprise service in the organization; a missing
    ''' row or a failed query returns False.
    ''' </summary>
    <Microsoft.SqlServer.Server.SqlFunction( _
    DataAccess:=Microsoft.SqlServer.Server.DataAccessKind.Read)> _
    Public Shared Function FNIsAPublicEnterpriseService( _
    ByVal SIDOrganizzazione As SqlGuid, _
    ByVal SIDServizioEnterprise As SqlGuid _
    ) As SqlBoolean
        ' A plain Boolean is kept and wrapped into a SqlBoolean only at the return, so this
        ' function never returns SQL NULL.
        Dim xRet As Boolean = False

        Dim xCommand As SqlCommand = Nothing
        Dim xConnection As SqlConnection
        Dim xReader As SqlDataReader = Nothing

        Dim xStringaQuery As String
        Dim xStringaErrore As String
        Dim xErrorOccured As Boolean

        xStringaQuery = ""
        xErrorOccured = False

        xConnection = New SqlConnection("context connection=true")
        xConnection.Open()

        ' Only the first returned row is read and the statement has no ORDER BY, so if the service
        ' appears in several rows of the table, which row's SwPublic decides is not fixed.
        xStringaQuery = "select SwPublic"
        xStringaQuery &= " from SEGruppiDiServiziServiziEnterprise"
        xStringaQuery &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
        xStringaQuery &= "   and SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString() & "'"
        xCommand = New SqlCommand(xStringaQuery, xConnection)
        Try
            xReader = xCommand.ExecuteReader()
        Catch ex As Exception
            xErrorOccured = True
            xStringaErrore = ex.Message
        End Try

        If Not xErrorOccured Then
            With xReader
                If .HasRows Then
                    .Read()
                    xRet = .GetBoolean(0)
                End If
                .Close()
            End With
        End If

        xConnection.Close()

        Return New SqlBoolean(xRet)
    End Function

    ''' <summary>
    ''' Ritorna vero se il servizio enterprise è mio e connesso almeno ad una postazione
    ''' </summary>
    <Microsoft.SqlServer.Server.SqlFunction( _
    DataAccess:=Microsoft.SqlServer.Server.DataAccessKind.Read)> _
    Public Shared Function FNIsAnEnterpriseServiceIOwn( _
    ByVal SIDOrganizzazione As SqlGuid, _
    ByVal SIDServizioEnterprise As SqlGuid _
    ) As SqlBoolean
        ' Works in two steps: it reads the owner workstation of the service, then counts
        ' Postazioni rows for that workstation associated with the caller's original login. It
        ' returns True only when both queries succeed, an owner is found and the count is
        ' positive; every other branch sets False explicitly.
        Dim xRet As Boolean = False

        Dim xCommand As SqlCommand = Nothing
        Dim xConnection As SqlConnection
        Dim xReader As SqlDataReader = Nothing

        Dim xStringaQuery As String
        Dim xStringaErrore As String
        Dim xErrorOccured As Boolean

        Dim xCount As Integer

        Dim xSIDPostazioneProprietario As Guid

        xStringaQuery = ""
        xErrorOccured = False
        ' GUID_NULLO doubles as the not-found marker: it stays set when the first query returns no
        ' row, and the second query is then skipped; an owner stored as GUID_NULLO is treated the
        ' same way.
        xSIDPostazioneProprietario = GUID_NULLO
        xCount = 0

        xConnection = New SqlConnection("context connection=true")
        xConnection.Open()

        'verifico se la postazione proprietaria è connessa all'utente come postazione a condivisione
        'piena
        xStringaQuery = "select SIDPostazioneProprietario"
        xStringaQuery &= " from SEGruppiDiServiziServiziEnterprise"
        xStringaQuery &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
        xStringaQuery &= "   and SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString() & "'"
        xCommand = New SqlCommand(xStringaQuery, xConnection)
        Try
            xReader = xCommand.ExecuteReader()
        Catch ex As Exception
            xErrorOccured = True
            xStringaErrore = ex.Message
        End Try

        If Not xErrorOccured Then
            With xReader
                If .HasRows Then
                    .Read()
                    ' Only the first matching row's owner is used; the statement has no ORDER BY.
                    xSIDPostazioneProprietario = .GetGuid(0)
                Else
                    xRet = False
                End If
                ' The first reader must be closed before the second command runs, because both
                ' commands share the context connection, which cannot serve a second reader while
                ' one is open.
                .Close()
            End With

            If xSIDPostazioneProprietario <> GUID_NULLO Then
                ' The count is restricted to the single owner workstation, so a workstation of the
                ' caller other than the owner does not make the service count as owned.
                xStringaQuery = "select count(*)"
                xStringaQuery &= " from Postazioni"
                xStringaQuery &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                xStringaQuery &= "   and SIDPostazione = '" & xSIDPostazioneProprietario.ToString() & "'"
                xStringaQuery &= "   and SIDUtenteDominioAssociato = suser_sid(original_login())"
                xCommand = New SqlCommand(xStringaQuery, xConnection)
                ' xErrorOccured is reused from the first query; reaching here means it was False,
                ' so only a failure of this second query sets it.
                Try
                    xReader = xCommand.ExecuteReader()
                Catch ex As Exception
                    xErrorOccured = True
                    xStringaErrore = ex.Message
                End Try

                If Not xErrorOccured Then
                    With xReader
                        If .HasRows Then
                            .Read()
                            xCount = .GetInt32(0)
                            If xCount > 0 Then
                                xRet = True
                            Else
                                xRet = False
                            End If
                        Else
                            xRet = False
                        End If
                        .Close()
                    End With
                Else
                    xRet = False
                End If
            Else
                xRet = False
            End If
        Else
            xRet = False
        End If

        xConnection.Close()

        Return New SqlBoolean(xRet)
    End Function

    ''' <summary>
    ''' Ritorna vero se il servizio enterprise dato è stato elaborato come connesso per almento una postazione consentita all'utente
    ''' </summary>
    <Microsoft.SqlServer.Server.SqlFunction( _
    DataAccess:=Microsoft.SqlServer.Server.DataAccessKind.Read)> _
    Public Shared Function FNIsAnEnterpriseServiceImConnectedWith( _
    ByVal SIDOrganizzazione As SqlGuid, _
    ByVal SIDServizioEnterprise As SqlGuid _
    ) As SqlBoolean
        ' Returns True when at least one row of
        ' SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni for this service points, by
        ' organization and workstation, to a workstation associated with the caller's original
        ' login. The group-level check above calls this through its dbo name once per service row.
        Dim xRet As Boolean = False

        Dim xCommand As SqlCommand = Nothing
        Dim xConnection As SqlConnection
        Dim xReader As SqlDataReader = Nothing

        Dim xStringaQuery As String
        Dim xStringaErrore As String
        Dim xErrorOccured As Boolean

        Dim xCount As Integer

        xStringaQuery = ""
        xErrorOccured = False
        xCount = 0

        xConnection = New SqlConnection("context connection=true")
        xConnection.Open()

        ' Unlike the ownership check, any workstation linked to the service in this table
        ' qualifies, not only the owner.
        xStringaQuery = "select count(*)"
        xStringaQuery &= " from SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni"
        xStringaQuery &= " inner join Postazioni"
        xStringaQuery &= "   on SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
        xStringaQuery &= "   and SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDPostazione = Postazioni.SIDPostazione"
        xStringaQuery &= " where SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
        xStringaQuery &= "   and SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString() & "'"
        xStringaQuery &= "   and Postazioni.SIDUtenteDominioAssociato = suser_sid(original_login())"
        xCommand = New SqlCommand(xStringaQuery, xConnection)
        Try
            ' A failed query is swallowed and leads to False through the Else branch below.
            xReader = xCommand.ExecuteReader()
        Catch ex As Exception
            xErrorOccured = True
            xStringaErrore = ex.Message
        End Try

        If Not xErrorOccured Then
            With xReader
                If .HasRows Then
                    .Read()
                    xCount = .GetInt32(0)
                    ' With a count of 0, xRet keeps its initial False.
                    If xCount > 0 Then
                        xRet = True
                    End If
                Else
                    xRet = False
                End If
                .Close()
            End With
        Else
            xRet = False
        End If

        xConnection.Close()

        Return New SqlBoolean(xRet)
    End Function

    ''' <summary>
    ''' Ritorna vero se il tipo di invio, il tipo evento e il tipo oggetto
    ''' devono essere gestiti sovrascrivendo la configurazione ereditata da un oggetto superiore
    ''' </summary>
    <Microsoft.SqlServer.Server.SqlFunction( _
    DataAccess:=Microsoft.SqlServer.Server.DataAccessKind.Read)> _
    Public Shared Function FNMailTemplateOverridden( _
    ByVal TipoEvento As SqlByte, _
    ByVal TipoInvio As SqlByte, _
    ByVal TipoOggetto As SqlByte, _
    ByVal SIDOrganizzazione As SqlGuid, _
    ByVal SIDFornitore As SqlGuid, _
    ByVal SIDContratto As SqlGuid _
    ) As SqlBoolean
        ' Decides whether the mail settings for this event, send type and object type override
        ' what lower levels inherit, by reading ConfigurazioneMailModelliMessaggio at up to three
        ' levels: general (all SIDs GUID_NULLO), organization, then organization plus supplier.
        ' The walk runs twice, first with OGGETTO_PREDEFINITO_O_NESSUNO and then with the given
        ' object type, and only the second pass sets the result. At each level SwDisattivato is
        ' read into xSwViewMessages and SwSovrascriviInferiori into the override flag; a disabled
        ' row never counts as an override.
        Dim xPipe As SqlPipe = Microsoft.SqlServer.Server.SqlContext.Pipe
        Dim xCommand As SqlCommand = Nothing
        Dim xConnection As SqlConnection

        Dim xReader As SqlDataReader = Nothing
        Dim xStringaQuery As String = ""

        Dim xDisattivato As Boolean = False
        Dim xSwViewMessages As Boolean = False
        Dim xOverride As Boolean = False
        Dim xSwSovrascriviInferiori As Boolean = False
        ' The SqlByte argument is converted once to the TipoOggettoChiamata enum and reused in
        ' every query of the second pass.
        Dim xTipoOggetto As TipoOggettoChiamata = TipoOggetto

        xConnection = New SqlConnection("context connection=true")
        xConnection.Open()

        ' Without an organization no configuration is read and the function returns False.
        If SIDOrganizzazione = GUID_NULLO Then

            xSwSovrascriviInferiori = False

        Else
            'verifico prima in generale, SIDFornitore = NULLO e SIDContratto = NULLO
            xStringaQuery = "select SwDisattivato, SwSovrascriviInferiori"
            xStringaQuery &= " from ConfigurazioneMailModelliMessaggio"
            xStringaQuery &= " where TipoEvento = " & TipoEvento.ToString()
            ' This pass always uses OGGETTO_PREDEFINITO_O_NESSUNO rather than the caller's object
            ' type.
            xStringaQuery &= "   and TipoOggetto = " & TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
            xStringaQuery &= "   and TipoInvio = " & TipoInvio.ToString()
            xStringaQuery &= "   and SIDOrganizzazione = '" & GUID_NULLO.ToString & "'"
            xStringaQuery &= "   and SIDFornitore = '" & GUID_NULLO.ToString & "'"
            xStringaQuery &= "   and SIDContratto = '" & GUID_NULLO.ToString & "'"
            xCommand = New SqlCommand(xStringaQuery, xConnection)
            Try
                xReader = xCommand.ExecuteReader()
            Catch ex As Exception
                ' A failed query sets xDisattivato and sends the message to the client pipe when
                ' one is available. The flag is never reset, so every later read is skipped; the
                ' override flag is then reset before the second pass and never set again, and the
                ' function returns False.
                xDisattivato = True
                If xPipe IsNot Nothing Then xPipe.Send(ex.Message)
            End Try

            If Not xDisattivato Then
                With xReader
                    If .HasRows Then
                        .Read()
                        ' Column 0 is SwDisattivato, held in xSwViewMessages; column 1 is
                        ' SwSovrascriviInferiori. With no matching row both keep their earlier
                        ' values.
                        xSwViewMessages = .GetBoolean(0)
                        xSwSovrascriviInferiori = .GetBoolean(1)
                    End If
                    .Close()
                End With

            End If

            'a questo punto sono sicuro di disattivare l'invio
            If xSwViewMessages Then
                ' Example: a row with SwDisattivato = 1 and SwSovrascriviInferiori = 1 ends with
                ' the override flag False, so the next level is still consulted.
                xSwSovrascriviInferiori = False
            End If

            'Se non sovrascrivo devo verificare se il SID del Fornitore è diverso da quello nullo e verificare 
            If (Not xSwSovrascriviInferiori) AndAlso (SIDFornitore <> GUID_NULLO) Then

                ' This level is entered only when the general row did not override and a supplier
                ' SID was given; the row it reads is the organization's own, with supplier and
                ' contract still GUID_NULLO. Clearing xSwViewMessages first stops a missing row
                ' here from inheriting the disabled state of the level above.
                xSwViewMessages = False

                'verifico prima in generale, SIDFornitore = NULLO e SIDContratto = NULLO
                xStringaQuery = "select SwDisattivato, SwSovrascriviInferiori"
                xStringaQuery &= " from ConfigurazioneMailModelliMessaggio"
                xStringaQuery &= " where TipoEvento = " & TipoEvento.ToString()
                xStringaQuery &= "   and TipoOggetto = " & TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
                xStringaQuery &= "   and TipoInvio = " & TipoInvio.ToString()
                xStringaQuery &= "   and SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                xStringaQuery &= "   and SIDFornitore = '" & GUID_NULLO.ToString & "'"
                xStringaQuery &= "   and SIDContratto = '" & GUID_NULLO.ToString & "'"
                xCommand = New SqlCommand(xStringaQuery, xConnection)
                Try
                    xReader = xCommand.ExecuteReader()
                Catch ex As Exception
                    xDisattivato = True
                    If xPipe IsNot Nothing Then xPipe.Send(ex.Message)
                End Try

                If Not xDisattivato Then
                    With xReader
                        If .HasRows Then
                            .Read()
                            xSwViewMessages = .GetBoolean(0)
                            xSwSovrascriviInferiori = .GetBoolean(1)
                        End If
                        .Close()
                    End With

                End If

                'a questo punto sono sicuro di disattivare l'invio
                If xSwViewMessages Then
                    xSwSovrascriviInferiori = False
                End If

                ' The row read at this level has the organization and supplier set and the
                ' contract GUID_NULLO; SIDContratto only gates whether this level is read, and no
                ' query in the function filters on its value.
                If (Not xSwSovrascriviInferiori) AndAlso (SIDContratto <> GUID_NULLO) Then

                    ' Cleared for the same reason as at the organization level: a missing supplier
                    ' row must not inherit the state above.
                    xSwViewMessages = False

                    xStringaQuery = "select SwDisattivato, SwSovrascriviInferiori"
                    xStringaQuery &= " from ConfigurazioneMailModelliMessaggio"
                    xStringaQuery &= " where TipoEvento = " & TipoEvento.ToString()
                    xStringaQuery &= "   and TipoOggetto = " & TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
                    xStringaQuery &= "   and TipoInvio = " & TipoInvio.ToString()
                    xStringaQuery &= "   and SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                    xStringaQuery &= "   and SIDFornitore = '" & SIDFornitore.ToString() & "'"
                    xStringaQuery &= "   and SIDContratto = '" & GUID_NULLO.ToString & "'"
                    xCommand = New SqlCommand(xStringaQuery, xConnection)
                    Try
                        xReader = xCommand.ExecuteReader()
                    Catch ex As Exception
                        xDisattivato = True
                        If xPipe IsNot Nothing Then xPipe.Send(ex.Message)
                    End Try

                    If Not xDisattivato Then
                        With xReader
                            If .HasRows Then
                                .Read()
                                xSwViewMessages = .GetBoolean(0)
                                xSwSovrascriviInferiori = .GetBoolean(1)
                            End If
                            .Close()
                        End With

                    End If

                    'a questo punto sono sicuro di disattivare l'invio
                    If xSwViewMessages Then
                        xSwSovrascriviInferiori = False
                    End If

                End If
            End If

            'a questo punto vado a vedere cosa accade con il tipo oggetto
            ' The object type pass starts afresh, as the mail's template choice does, so an
            ' override of the TUTTI pass does not skip the object type levels.
            xSwSovrascriviInferiori = False
            xStringaQuery = "select SwDisattivato, SwSovrascriviInferiori"
            xStringaQuery &= " from ConfigurazioneMailModelliMessaggio"
            xStringaQuery &= " where TipoEvento = " & TipoEvento.ToString()
            ' xTipoOggetto is the caller's object type; the three levels below mirror the first
            ' pass with it, and the override flag they leave is the return value.
            xStringaQuery &= "   and TipoOggetto = " & xTipoOggetto
            xStringaQuery &= "   and TipoInvio = " & TipoInvio.ToString()
            xStringaQuery &= "   and SIDOrganizzazione = '" & GUID_NULLO.ToString & "'"
            xStringaQuery &= "   and SIDFornitore = '" & GUID_NULLO.ToString & "'"
            xStringaQuery &= "   and SIDContratto = '" & GUID_NULLO.ToString & "'"
            xCommand = New SqlCommand(xStringaQuery, xConnection)
            Try
                ' A failure here, or one carried over from the first pass through xDisattivato,
                ' leaves every read of this pass skipped.
                xReader = xCommand.ExecuteReader()
            Catch ex As Exception
                xDisattivato = True
                If xPipe IsNot Nothing Then xPipe.Send(ex.Message)
            End Try

            ' Only the rows for this object type decide the result; the TUTTI pass does not carry
            ' over into it.
            If Not xDisattivato Then
                With xReader
                    If .HasRows Then
                        .Read()
                        xSwViewMessages = .GetBoolean(0)
                        ' Example: if the general row for this object type has SwDisattivato = 0
                        ' and SwSovrascriviInferiori = 1, the flag stays True, both deeper levels
                        ' are skipped and the function returns True whatever the organization rows
                        ' say.
                        xSwSovrascriviInferiori = .GetBoolean(1)
                    End If
                    .Close()
                End With

            End If

            'a questo punto sono sicuro di disattivare l'invio
            If xSwViewMessages Then
                xSwSovrascriviInferiori = False
            End If

            'Se non sovrascrivo devo verificare se il SID del Fornitore è diverso da quello nullo e verificare 
            If (Not xSwSovrascriviInferiori) AndAlso (SIDFornitore <> GUID_NULLO) Then

                ' Entered only when this object type's general row did not override and a supplier
                ' SID was given; it then reads the organization row for the same object type.
                xSwViewMessages = False

                'verifico prima in generale, SIDFornitore = NULLO e SIDContratto = NULLO
                xStringaQuery = "select SwDisattivato, SwSovrascriviInferiori"
                xStringaQuery &= " from ConfigurazioneMailModelliMessaggio"
                xStringaQuery &= " where TipoEvento = " & TipoEvento.ToString()
                xStringaQuery &= "   and TipoOggetto = " & xTipoOggetto
                xStringaQuery &= "   and TipoInvio = " & TipoInvio.ToString()
                xStringaQuery &= "   and SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                xStringaQuery &= "   and SIDFornitore = '" & GUID_NULLO.ToString & "'"
                xStringaQuery &= "   and SIDContratto = '" & GUID_NULLO.ToString & "'"
                xCommand = New SqlCommand(xStringaQuery, xConnection)
                Try
                    xReader = xCommand.ExecuteReader()
                Catch ex As Exception
                    xDisattivato = True
                    If xPipe IsNot Nothing Then xPipe.Send(ex.Message)
                End Try

                If Not xDisattivato Then
                    With xReader
                        If .HasRows Then
                            .Read()
                            ' Example: with the general row absent and this organization row
                            ' holding SwDisattivato = 0 and SwSovrascriviInferiori = 1, the flag
                            ' becomes True, the supplier level is skipped and True is returned.
                            xSwViewMessages = .GetBoolean(0)
                            xSwSovrascriviInferiori = .GetBoolean(1)
                        End If
                        .Close()
                    End With

                End If

                'a questo punto sono sicuro di disattivare l'invio
                If xSwViewMessages Then
                    xSwSovrascriviInferiori = False
                End If

                If (Not xSwSovrascriviInferiori) AndAlso (SIDContratto <> GUID_NULLO) Then

                    ' Reached only when neither the general nor the organization row for this
                    ' object type overrode and a contract SID was given.
                    xSwViewMessages = False

                    xStringaQuery = "select SwDisattivato, SwSovrascriviInferiori"
                    xStringaQuery &= " from ConfigurazioneMailModelliMessaggio"
                    xStringaQuery &= " where TipoEvento = " & TipoEvento.ToString()
                    xStringaQuery &= "   and TipoOggetto = " & xTipoOggetto
                    xStringaQuery &= "   and TipoInvio = " & TipoInvio.ToString()
                    xStringaQuery &= "   and SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                    xStringaQuery &= "   and SIDFornitore = '" & SIDFornitore.ToString() & "'"
                    xStringaQuery &= "   and SIDContratto = '" & GUID_NULLO.ToString & "'"
                    xCommand = New SqlCommand(xStringaQuery, xConnection)
                    Try
                        xReader = xCommand.ExecuteReader()
                    Catch ex As Exception
                        xDisattivato = True
                        If xPipe IsNot Nothing Then xPipe.Send(ex.Message)
                    End Try

                    If Not xDisattivato Then
                        With xReader
                            If .HasRows Then
                                .Read()
                                xSwViewMessages = .GetBoolean(0)
                                ' When this supplier row exists, its SwSovrascriviInferiori,
                                ' unless the row is disabled, becomes the final result.
                                xSwSovrascriviInferiori = .GetBoolean(1)
                            End If
                            .Close()
                        End With

                    End If

                    'a questo punto sono sicuro di disattivare l'invio
                    If xSwViewMessages Then
                        xSwSovrascriviInferiori = False
                    End If

                End If
            End If
        End If

        xConnection.Close()

        ' The flag left by the most specific level read in the object type pass is returned; any
        ' level that was not read or had no row leaves it False.
        Return xSwSovrascriviInferiori
    End Function
    ''' <summary>
    '''     Ritorna l'attuale major version
    ''' </summary>
    ''' <returns>Ritorna il major version</returns>
    <Microsoft.SqlServer.Server.SqlFunction( _
    DataAccess:=Microsoft.SqlServer.Server.DataAccessKind.Read)> _
    Public Shared Function FNMajorVersion() As SqlInt16
        ' Each version part is a literal kept in its own function, so a caller building the full
        ' version must call FNMajorVersion, FNMinorVersion, FNServicePackVersion and
        ' FNServicePackBuildVersion; no table is read despite the Read data access setting.
        Return CShort(3)
    End Function
    ''' <summary>
    '''     Ritorna l'attuale minor version
    ''' </summary>
    ''' <returns>Ritorna il minor version</returns>
    <Microsoft.SqlServer.Server.SqlFunction( _
    DataAccess:=Microsoft.SqlServer.Server.DataAccessKind.Read)> _
    Public Shared Function FNMinorVersion() As SqlInt16
        Return CShort(5)
    End Function

    ''' <summary>
    '''     Ritorna l'attuale service pack build version
    ''' </summary>
    ''' <returns>Ritorna il service pack build version</returns>
    <Microsoft.SqlServer.Server.SqlFunction( _
    DataAccess:=Microsoft.SqlServer.Server.DataAccessKind.Read)> _
    Public Shared Function FNServicePackBuildVersion() As SqlInt16
        ' The build value is a separate function from FNServicePackVersion, which returns 0.
        Return CShort(181)
    End Function
    ''' <summary>
    '''     Ritorna l'attuale service pack version
    ''' </summary>
    ''' <returns>Ritorna il service pack version</returns>
    <Microsoft.SqlServer.Server.SqlFunction( _
    DataAccess:=Microsoft.SqlServer.Server.DataAccessKind.Read)> _
    Public Shared Function FNServicePackVersion() As SqlInt16
        Return CShort(0)
    End Function
    ''' <summary>
    '''     Ritorna la versione minima richiesta della console
    ''' </summary>
    ''' <returns>Ritorna la versione minima della console</returns>
    <Microsoft.SqlServer.Server.SqlFunction()> _
    Public Shared Function FNVersioneMinimaConsole() As SqlString
        ' The minimum versions are literal strings, converted implicitly to SqlString on return;
        ' these functions declare no data access and read nothing.
        Dim xVersione As String = "3.5.1"
        Return xVersione
    End Function


    ''' <summary>
    '''     Ritorna la versione minima richiesta di LanleRixCon
    ''' </summary>
    ''' <returns>Ritorna la versione minima di LanleRixCon</returns>
    <Microsoft.SqlServer.Server.SqlFunction()> _
    Public Shared Function FNVersioneMinimaLanleRixCon() As SqlString
        ' Returned as dotted text rather than numeric parts, so comparing it with a client's
        ' version is left to the caller.
        Dim xVersione As String = "3.0.6"
        Return xVersione
    End Function

    ''' <summary>
    '''     Ritorna la versione minima richiesta di BrariDex
    ''' </summary>
    ''' <returns>Ritorna la versione minima di BrariDex</returns>
    <Microsoft.SqlServer.Server.SqlFunction()> _
    Public Shared Function FNVersioneMinimaBrariDex() As SqlString
        ' Holds the same literal as FNVersioneMinimaLanleRixCon and FNVersioneMinimaLanleRixWeb,
        ' but each is a separate function, so changing one leaves the others as they are.
        Dim xVersione As String = "3.0.6"
        Return xVersione
    End Function


    ''' <summary>
    '''     Ritorna la versione minima richiesta di LanleRixWeb
    ''' </summary>
    ''' <returns>Ritorna la versione minima di LanleRixWeb</returns>
    <Microsoft.SqlServer.Server.SqlFunction()> _
    Public Shared Function FNVersioneMinimaLanleRixWeb() As SqlString
        Dim xVersione As String = "3.0.6"
        Return xVersione
    End Function

    ''' <summary>
    ''' Ritorna la descrizione del servizio enterprise fornito
    ''' </summary>
    <Microsoft.SqlServer.Server.SqlFunction( _
    DataAccess:=Microsoft.SqlServer.Server.DataAccessKind.Read)> _
    Public Shared Function FNEnterpriseServiceDescription( _
    ByVal SIDOrganizzazione As SqlGuid, _
    ByVal SIDServizioEnterprise As SqlGuid _
    ) As SqlString
        ' Returns the description of the service, falling back to the service GUID text when no
        ' row matches and to the exception message when the query fails, so a missing row or a
        ' failing query still yields display text instead of an error.
        Dim xRet As SqlString = ""

        Dim xCommand As SqlCommand = Nothing
        Dim xConnection As SqlConnection
        Dim xReader As SqlDataReader = Nothing

        Dim xStringaQuery As String
        Dim xErrorOccured As Boolean

        xStringaQuery = ""
        xErrorOccured = False

        xConnection = New SqlConnection("context connection=true")
        xConnection.Open()

        xStringaQuery = "select DescrizioneServizioEnterprise"
        xStringaQuery &= " from SEGruppiDiServiziServiziEnterprise"
        xStringaQuery &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
        xStringaQuery &= "   and SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString() & "'"
        xCommand = New SqlCommand(xStringaQuery, xConnection)
        Try
            xReader = xCommand.ExecuteReader()
        Catch ex As Exception
            xErrorOccured = True
            ' The error text becomes the return value, so a caller cannot tell it from a real
            ' description by type alone.
            xRet = ex.Message
        End Try

        If Not xErrorOccured Then
            With xReader
                If .HasRows Then
                    .Read()
                    ' Trim strips leading and trailing spaces from the stored text; with several
                    ' matching rows only the first returned one is used, as the statement has no
                    ' ORDER BY.
                    xRet = .GetString(0).Trim
                Else
                    ' With no matching row the GUID's text stands in, so the result is not empty
                    ' for an unknown service.
                    xRet = SIDServizioEnterprise.ToString()
                End If
                .Close()
            End With
        End If

        xConnection.Close()

        Return xRet
    End Function

End Class
