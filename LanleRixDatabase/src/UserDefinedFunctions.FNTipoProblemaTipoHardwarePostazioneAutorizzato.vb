' Implements two SQL Server CLR scalar functions that decide whether a problem classification,
' given as up to three nested levels (SIDTipoProblema1, 2 and 3), is allowed for a piece of
' hardware or for a workstation type within one organisation. Both functions run inside the server
' over the caller's context connection and query the authorisation tables of each level in turn:
' level 1 first, then level 2, then level 3. Each deeper level is queried only while every earlier
' check has produced True. A GUID_NULLO value stored in an authorisation column acts as a wildcard
' row matching any value. A SIDTipoProblema1 equal to GUID_NULLO short-circuits to True without
' touching the database.
Imports Microsoft.SqlServer.Server
Imports System.Data.Sql
Imports System.Data.SqlTypes
Imports System.Data.SqlClient

Partial Public Class UserDefinedFunctions


    ''' <summary>
    ''' Conferma che il Tipo Problema indicato in presenza di uno specifico hardware
    ''' possa essere aperto presso la Postazione scelta
    ''' in base alle Regole di Apertura definite.
    ''' </summary>
    ''' <param name="SIDOrganizzazione">il SID dell'Organizzazione da prendere in considerazione</param>
    ''' <param name="SIDTipoProblema1">il SID del Tipo Problema1</param>
    ''' <param name="SIDTipoProblema2">il SID del Tipo Problema2</param>
    ''' <param name="SIDTipoProblema3">il SID del Tipo Problema3</param>
    ''' <param name="SIDTipoHardware">il SID del Tipo Hardware</param>
    ''' <param name="SIDProduttoreHardware">il SID del Produttore Hardware</param>
    ''' <param name="SIDModelloHardware">il SID del Modello Hardware</param>
    ''' <returns>TRUE se il Tipo Problema è associato al Tipo Hardware; FALSE altrimenti</returns>
    <Microsoft.SqlServer.Server.SqlFunction(DataAccess:=DataAccessKind.Read)> _
     Public Shared Function FNTipoProblemaTipoHardwareAutorizzato(ByVal SIDOrganizzazione As SqlGuid _
                                                                  , ByVal SIDTipoProblema1 As SqlGuid _
                                                                  , ByVal SIDTipoProblema2 As SqlGuid _
                                                                  , ByVal SIDTipoProblema3 As SqlGuid _
                                                                  , ByVal SIDTipoHardware As SqlGuid _
                                                                  , ByVal SIDProduttoreHardware As SqlGuid _
                                                                  , ByVal SIDModelloHardware As SqlGuid _
                                                                  ) As SqlBoolean

        ' Result starts as False, so a failed level-1 query (fExceptionRaised set) or an
        ' unexpected path leaves the function returning False; only the reads below can turn it to
        ' True.
        Dim retValue As SqlBoolean = False

        ' A single command and a single reader variable are reused by the three level queries;
        ' each reader is closed before the next command is executed on the same connection.
        Dim cmd As SqlCommand = Nothing
        Dim connection As SqlConnection
        Dim reader As SqlDataReader = Nothing

        Dim RETSelect As String = ""
        Dim fExceptionRaised As Boolean = False
        Dim ex As Exception

        Dim SIDAppoggio As System.Guid = GUID_NULLO
        Dim ColIndex As Integer = 0

        ' 1) Guid del tipo problema1
        If SIDTipoProblema1 = GUID_NULLO Then
            ' With no first-level problem type there is nothing to restrict, so the hardware check
            ' passes without opening a connection.
            retValue = True
        Else
            ' The context connection reuses the session of the T-SQL statement that invoked the
            ' function; reading through it needs the DataAccessKind.Read attribute on the
            ' function.
            connection = New SqlConnection("context connection=true")
            connection.Open()
            ' The Try/Finally guarantees the context connection is closed however the checks below
            ' end, including when GetGuid or a Close call throws.
            Try

            ' 2) Guid del tipo problema1 seguito da guid di productor
            If SIDTipoProblema1 <> GUID_NULLO Then
                ' sid tipo di problema valorizzato ma altri elementi non presenti
                If SIDProduttoreHardware = GUID_NULLO Then
                    ' restituisci dati su produttore hardware
                    RETSelect = "select SIDTipoHardware"
                    ' Case chosen when no manufacturer is given: only the hardware type is
                    ' matched, so a SIDModelloHardware passed without a manufacturer is ignored.
                    ' The column selected is the one the read below compares against
                    ' SIDTipoHardware.
                    RETSelect = RETSelect & " from TipiProblema1TipiHardwareAutorizzati"
                    RETSelect = RETSelect & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    RETSelect = RETSelect & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                    ' Accepts both the wildcard row (SIDTipoHardware = GUID_NULLO) and the row for
                    ' the exact hardware type; the same pattern is repeated for manufacturer and
                    ' model in the deeper cases.
                    RETSelect = RETSelect & "   and (SIDTipoHardware = '" & GUID_NULLO.ToString & "'" & " or SIDTipoHardware = '" & SIDTipoHardware.ToString & "')"
                ElseIf SIDModelloHardware = GUID_NULLO Then   ' sid tipo problema e produttore hardware valorizzati ma modello no
                    ' restituisci dati su modello hardware
                    RETSelect = "select SIDProduttoreHardware"
                    ' Manufacturer given but no model: a row must match the hardware type (or
                    ' wildcard) and the manufacturer (or wildcard). Example: type T, manufacturer
                    ' P, model GUID_NULLO picks this case, and a row (T, GUID_NULLO) or
                    ' (GUID_NULLO, P) passes.
                    RETSelect = RETSelect & " from TipiProblema1TipiHardwareAutorizzati"
                    RETSelect = RETSelect & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    RETSelect = RETSelect & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                    RETSelect = RETSelect & "   and (SIDTipoHardware = '" & GUID_NULLO.ToString & "'" & " or SIDTipoHardware = '" & SIDTipoHardware.ToString & "')"
                    RETSelect = RETSelect & "   and (SIDProduttoreHardware = '" & GUID_NULLO.ToString & "'" & " or SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "')"
                Else    ' tutto è valorizzato
                    RETSelect = "select SIDModelloHardware"
                    ' All three hardware values are given, so type, manufacturer and model must
                    ' each match exactly or be a wildcard in the same row.
                    RETSelect = RETSelect & " from TipiProblema1TipiHardwareAutorizzati"
                    RETSelect = RETSelect & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    RETSelect = RETSelect & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                    RETSelect = RETSelect & "   and (SIDTipoHardware = '" & GUID_NULLO.ToString & "'" & " or SIDTipoHardware = '" & SIDTipoHardware.ToString & "')"
                    RETSelect = RETSelect & "   and (SIDProduttoreHardware = '" & GUID_NULLO.ToString & "'" & " or SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "')"
                    RETSelect = RETSelect & "   and (SIDModelloHardware = '" & GUID_NULLO.ToString & "'" & " or SIDModelloHardware = '" & SIDModelloHardware.ToString & "')"
                End If

                ' The command text is built by concatenating the GUIDs' string form into quoted
                ' literals; the three cases differ only in the selected column and in how many
                ' hardware filters are appended.
                cmd = New SqlCommand(RETSelect, connection)
                Try
                    ' A failure while executing the query is caught here and only recorded in
                    ' fExceptionRaised, so retValue keeps its initial False and no deeper level is
                    ' checked.
                    reader = cmd.ExecuteReader()
                Catch eX1 As Exception
                    ex = eX1
                    fExceptionRaised = True
                End Try
                ' reader is used only when ExecuteReader succeeded; otherwise it may still be
                ' Nothing.
                If Not fExceptionRaised Then
                    With reader

                        ' Rows come back in no specified order because the query has no ORDER BY;
                        ' only the first row is read, and HasRows alone decides between the empty
                        ' case and the checks below.
                        If .HasRows Then

                            ' reader.Read ( torna True se c'è almeno una riga letta )
                            .Read()
                            ColIndex = 0
                            Dim myTestGuid As System.Guid = GUID_NULLO

                            ' Column 0 is whichever column the chosen case selected: type,
                            ' manufacturer or model.
                            myTestGuid = .GetGuid(ColIndex)

                            ' A GUID_NULLO in the selected column is the wildcard row, accepted
                            ' whatever value was passed.
                            If myTestGuid = GUID_NULLO Then
                                retValue = True
                            Else
                                ' These branches repeat the case selection used to build the
                                ' query, so the value read is compared against the same parameter
                                ' it was filtered on. Because the WHERE clause already limits that
                                ' column to GUID_NULLO or that parameter, any row read reaches
                                ' True here.
                                If SIDProduttoreHardware = GUID_NULLO Then
                                    ' controllo produttore Hardware
                                    If myTestGuid = SIDTipoHardware Then
                                        retValue = True
                                    Else
                                        retValue = False
                                    End If

                                ElseIf SIDModelloHardware = GUID_NULLO Then
                                    ' controllo modello produttore Hardware
                                    If myTestGuid = SIDProduttoreHardware Then
                                        retValue = True
                                    Else
                                        retValue = False
                                    End If

                                Else
                                    ' controllo modello produttore Hardware
                                    If myTestGuid = SIDModelloHardware Then
                                        retValue = True
                                    Else
                                        retValue = False
                                    End If

                                End If
                            End If



                        Else
                            ' No authorisation row for this problem type at this level means the
                            ' hardware is not allowed.
                            retValue = False

                        End If
                        ' The reader must be closed before the next ExecuteReader on the same
                        ' context connection, because only one reader can be open on it at a time.
                        .Close()
                    End With

                End If

                ' Deeper levels are checked only after level 1 passed; a False here is final.
                If retValue = True Then

                    ' A GUID_NULLO second-level type skips this check and leaves retValue True
                    ' from level 1.
                    If SIDTipoProblema2 <> GUID_NULLO Then
                        ' controllo secondo livello
                        ' 3) Guid del tipo problema2
                        SIDAppoggio = GUID_NULLO

                        ' sid tipo di problema valorizzato ma altri elementi non presenti
                        If SIDProduttoreHardware = GUID_NULLO Then
                            ' restituisci dati su produttore hardware
                            RETSelect = "select SIDTipoHardware"
                            ' Level 2 rules are keyed by both level-1 and level-2 types, so a rule
                            ' for a level-2 type applies only under its own parent level-1 type.
                            RETSelect = RETSelect & " from TipiProblema2TipiHardwareAutorizzati"
                            RETSelect = RETSelect & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            RETSelect = RETSelect & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                            RETSelect = RETSelect & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                            RETSelect = RETSelect & "   and (SIDTipoHardware = '" & GUID_NULLO.ToString & "'" & " or SIDTipoHardware = '" & SIDTipoHardware.ToString & "')"
                        ElseIf SIDModelloHardware = GUID_NULLO Then
                            ' restituisci dati su modello hardware
                            RETSelect = "select SIDProduttoreHardware"
                            RETSelect = RETSelect & " from TipiProblema2TipiHardwareAutorizzati"
                            RETSelect = RETSelect & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            RETSelect = RETSelect & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                            RETSelect = RETSelect & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                            RETSelect = RETSelect & "   and (SIDTipoHardware = '" & GUID_NULLO.ToString & "'" & " or SIDTipoHardware = '" & SIDTipoHardware.ToString & "')"
                            RETSelect = RETSelect & "   and (SIDProduttoreHardware = '" & GUID_NULLO.ToString & "'" & " or SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "')"
                        Else
                            ' tutto è valorizzato
                            RETSelect = "select SIDModelloHardware"
                            RETSelect = RETSelect & " from TipiProblema2TipiHardwareAutorizzati"
                            RETSelect = RETSelect & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            RETSelect = RETSelect & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                            RETSelect = RETSelect & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                            RETSelect = RETSelect & "   and (SIDTipoHardware = '" & GUID_NULLO.ToString & "'" & " or SIDTipoHardware = '" & SIDTipoHardware.ToString & "')"
                            RETSelect = RETSelect & "   and (SIDProduttoreHardware = '" & GUID_NULLO.ToString & "'" & " or SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "')"
                            RETSelect = RETSelect & "   and (SIDModelloHardware = '" & GUID_NULLO.ToString & "'" & " or SIDModelloHardware = '" & SIDModelloHardware.ToString & "')"
                        End If

                        ' The hardware case selection is the same as at level 1, so the columns
                        ' compared stay consistent across levels.
                        cmd = New SqlCommand(RETSelect, connection)
                        ' Reset so a failure recorded at level 1 does not block using this reader.
                        fExceptionRaised = False

                        Try
                            reader = cmd.ExecuteReader()
                        Catch eX1 As Exception
                            ex = eX1
                            ' Unlike level 1, a failure here explicitly forces False, which also
                            ' stops the level-3 check because it requires retValue True.
                            retValue = False
                            fExceptionRaised = True
                        End Try
                        If Not fExceptionRaised Then
                            With reader

                                ' Same first-row evaluation as level 1: an empty result denies,
                                ' and any returned row is either a wildcard or the exact requested
                                ' value.
                                If .HasRows Then

                                    ' reader.Read ( torna True se c'è almeno una riga letta )
                                    .Read()
                                    ColIndex = 0
                                    Dim myTestGuid As System.Guid = GUID_NULLO

                                    myTestGuid = .GetGuid(ColIndex)

                                    ' A wildcard value at level 2 allows the problem type for any
                                    ' hardware in the selected column.
                                    If myTestGuid = GUID_NULLO Then
                                        retValue = True
                                    Else
                                        If SIDProduttoreHardware = GUID_NULLO Then
                                            ' controllo produttore Hardware
                                            If myTestGuid = SIDTipoHardware Then
                                                retValue = True
                                            Else
                                                retValue = False
                                            End If

                                        ElseIf SIDModelloHardware = GUID_NULLO Then
                                            ' controllo modello produttore Hardware
                                            If myTestGuid = SIDProduttoreHardware Then
                                                retValue = True
                                            Else
                                                retValue = False
                                            End If

                                        Else
                                            ' controllo modello produttore Hardware
                                            If myTestGuid = SIDModelloHardware Then
                                                retValue = True
                                            Else
                                                retValue = False
                                            End If

                                        End If
                                    End If

                                Else
                                    retValue = False

                                End If
                                ' Closed before a possible level-3 query on the same context
                                ' connection.
                                .Close()
                            End With
                        End If
                    End If

                    ' controllo terzo livello
                    ' 3) Guid del tipo problema3
                    If retValue = True Then
                        ' This check runs whenever levels 1 and 2 left retValue True, including
                        ' when level 2 was skipped because SIDTipoProblema2 is GUID_NULLO; in that
                        ' case the query below filters SIDTipoProblema2 on GUID_NULLO.
                        If SIDTipoProblema3 <> GUID_NULLO Then
                            SIDAppoggio = GUID_NULLO

                            ' sid tipo di problema valorizzato ma altri elementi non presenti
                            If SIDProduttoreHardware = GUID_NULLO Then
                                ' restituisci dati su produttore hardware
                                RETSelect = "select SIDTipoHardware"
                                ' Level 3 rules are keyed by all three problem types, adding the
                                ' SIDTipoProblema3 filter to the level-2 pattern.
                                RETSelect = RETSelect & " from TipiProblema3TipiHardwareAutorizzati"
                                RETSelect = RETSelect & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                RETSelect = RETSelect & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                                RETSelect = RETSelect & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                                RETSelect = RETSelect & "   and SIDTipoProblema3 = '" & SIDTipoProblema3.ToString & "'"
                                RETSelect = RETSelect & "   and (SIDTipoHardware = '" & GUID_NULLO.ToString & "'" & " or SIDTipoHardware = '" & SIDTipoHardware.ToString & "')"
                            ElseIf SIDModelloHardware = GUID_NULLO Then
                                ' restituisci dati su modello hardware
                                RETSelect = "select SIDProduttoreHardware"
                                RETSelect = RETSelect & " from TipiProblema3TipiHardwareAutorizzati"
                                RETSelect = RETSelect & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                RETSelect = RETSelect & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                                RETSelect = RETSelect & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                                RETSelect = RETSelect & "   and SIDTipoProblema3 = '" & SIDTipoProblema3.ToString & "'"
                                RETSelect = RETSelect & "   and (SIDTipoHardware = '" & GUID_NULLO.ToString & "'" & " or SIDTipoHardware = '" & SIDTipoHardware.ToString & "')"
                                RETSelect = RETSelect & "   and (SIDProduttoreHardware = '" & GUID_NULLO.ToString & "'" & " or SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "')"
                            Else
                                ' tutti elementi valorizzati
                                RETSelect = "select SIDModelloHardware"
                                RETSelect = RETSelect & " from TipiProblema3TipiHardwareAutorizzati"
                                RETSelect = RETSelect & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                RETSelect = RETSelect & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                                RETSelect = RETSelect & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                                RETSelect = RETSelect & "   and SIDTipoProblema3 = '" & SIDTipoProblema3.ToString & "'"
                                RETSelect = RETSelect & "   and (SIDTipoHardware = '" & GUID_NULLO.ToString & "'" & " or SIDTipoHardware = '" & SIDTipoHardware.ToString & "')"
                                RETSelect = RETSelect & "   and (SIDProduttoreHardware = '" & GUID_NULLO.ToString & "'" & " or SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "')"
                                RETSelect = RETSelect & "   and (SIDModelloHardware = '" & GUID_NULLO.ToString & "'" & " or SIDModelloHardware = '" & SIDModelloHardware.ToString & "')"
                            End If

                            ' Same case selection as the two earlier levels: type only, type plus
                            ' manufacturer, or all three hardware values.
                            cmd = New SqlCommand(RETSelect, connection)
                            fExceptionRaised = False

                            Try
                                reader = cmd.ExecuteReader()
                            Catch eX2 As Exception
                                ex = eX2
                                ' A query failure at level 3 turns an earlier True into False, so
                                ' the whole check denies.
                                retValue = False
                                fExceptionRaised = True
                            End Try
                            If Not fExceptionRaised Then
                                With reader
                                    ' Only the first row matters; absence of rows denies, as at
                                    ' the other levels.
                                    If .HasRows Then

                                        ' reader.Read ( torna True se c'è almeno una riga letta )
                                        .Read()
                                        ColIndex = 0
                                        Dim myTestGuid As System.Guid = GUID_NULLO
                                        myTestGuid = .GetGuid(ColIndex)

                                        ' The wildcard row accepts any value in the selected
                                        ' column at this level too.
                                        If myTestGuid = GUID_NULLO Then
                                            retValue = True
                                        Else
                                            ' The comparisons mirror the branch used to build this
                                            ' level's query.
                                            If SIDProduttoreHardware = GUID_NULLO Then
                                                ' controllo produttore Hardware
                                                If myTestGuid = SIDTipoHardware Then
                                                    retValue = True
                                                Else
                                                    retValue = False
                                                End If

                                            ElseIf SIDModelloHardware = GUID_NULLO Then
                                                ' controllo modello produttore Hardware
                                                If myTestGuid = SIDProduttoreHardware Then
                                                    retValue = True
                                                Else
                                                    retValue = False
                                                End If

                                            Else
                                                ' controllo modello produttore Hardware
                                                If myTestGuid = SIDModelloHardware Then
                                                    retValue = True
                                                Else
                                                    retValue = False
                                                End If

                                            End If
                                        End If

                                    Else
                                        ' The level-3 table has no row for this combination, so
                                        ' the final answer is False even though levels 1 and 2
                                        ' passed.
                                        retValue = False

                                    End If
                                    .Close()
                                End With
                            End If
                        End If
                    End If
                End If
            End If
            Finally
                ' Runs on every path after the connection was opened, including exceptions that
                ' are not caught by the inner Try blocks.
                connection.Close()
            End Try
        End If

        ' True only when level 1 was skipped or every level that was queried found a matching or
        ' wildcard row; False on any empty result or query failure.
        Return retValue

    End Function

    ''' <summary>
    ''' Conferma che il Tipo Problema indicato
    ''' possa essere aperto presso la Postazione scelta
    ''' in base alle Regole di Apertura definite.
    ''' </summary>
    ''' <param name="SIDOrganizzazione">il SID dell'Organizzazione da prendere in considerazione</param>
    ''' <param name="SIDTipoProblema1">il SID del Tipo Problema1</param>
    ''' <param name="SIDTipoProblema2">il SID del Tipo Problema2</param>
    ''' <param name="SIDTipoProblema3">il SID del Tipo Problema3</param>
    ''' <param name="SIDTipoPostazione">il SID della Tipo Postazione associata agli Indirizzi da controllare</param>
    ''' <returns>TRUE se il Tipo Problema è associato alla Tipo Postazione; FALSE altrimenti</returns>
    <Microsoft.SqlServer.Server.SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNTipoProblemaTipoPostazioneAutorizzato(ByVal SIDOrganizzazione As SqlGuid _
                                                            , ByVal SIDTipoProblema1 As SqlGuid _
                                                            , ByVal SIDTipoProblema2 As SqlGuid _
                                                            , ByVal SIDTipoProblema3 As SqlGuid _
                                                            , ByVal SIDTipoPostazione As SqlGuid _
                                                            ) As SqlBoolean
        ' Starts as False so a failed or empty level-1 query denies; each deeper level sets it
        ' back to False before querying, so only a successful read can grant.
        Dim retValue As SqlBoolean = False

        Dim cmd As SqlCommand = Nothing
        Dim connection As SqlConnection
        Dim reader As SqlDataReader = Nothing

        Dim RETSelect As String = ""
        Dim fExceptionRaised As Boolean = False
        Dim ex As Exception

        Dim SIDAppoggio As System.Guid = GUID_NULLO
        Dim ColIndex As Integer = 0

        ' 1) Guid del tipo problema1
        If SIDTipoProblema1 = GUID_NULLO Then
            ' No first-level problem type means no restriction applies to the workstation type, so
            ' no query is run.
            retValue = True
        Else
            ' The context connection reuses the calling session; DataAccessKind.Read on the
            ' attribute is what allows this function to read through it.
            connection = New SqlConnection("context connection=true")
            connection.Open()

            ' 2) Guid del tipo problema1 seguito da guid di TipoPostazione
            RETSelect = "select SIDTipoPostazione"
            ' Unlike the hardware check, only existence of a row matters here; the selected column
            ' is never read.
            RETSelect = RETSelect & " from TipiProblema1TipiPostazioneAutorizzati"
            RETSelect = RETSelect & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            RETSelect = RETSelect & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
            ' A row whose SIDTipoPostazione is GUID_NULLO acts as a wildcard allowing this level-1
            ' type on every workstation type.
            RETSelect = RETSelect & "   and (SIDTipoPostazione = '" & GUID_NULLO.ToString & "'"
            RETSelect = RETSelect & "    or SIDTipoPostazione = '" & SIDTipoPostazione.ToString & "')"

            cmd = New SqlCommand(RETSelect, connection)
            Try
                ' A failing query is swallowed and recorded; retValue stays False and the deeper
                ' levels are skipped.
                reader = cmd.ExecuteReader()
            Catch eX1 As Exception
                ex = eX1
                fExceptionRaised = True
            End Try
            ' The reader is touched only when ExecuteReader succeeded.
            If Not fExceptionRaised Then
                With reader
                    ' Any matching row, specific or wildcard, is enough to allow this level.
                    If .HasRows Then
                        retValue = True
                    Else
                        retValue = False

                    End If
                    ' Closing before the next command is needed because the context connection
                    ' allows one open reader at a time.
                    .Close()
                End With

            End If

            ' Deeper levels run only after level 1 allowed the problem type; otherwise False is
            ' returned.
            If retValue = True Then
                If SIDTipoProblema2 <> GUID_NULLO Then
                    ' controllo secondo livello
                    retValue = False
                    ' 3) Guid del tipo problema2
                    RETSelect = "select SIDTipoPostazione"
                    ' Level 2 rules are keyed by the pair of level-1 and level-2 types, with the
                    ' same wildcard handling for the workstation type.
                    RETSelect = RETSelect & " from TipiProblema2TipiPostazioneAutorizzati"
                    RETSelect = RETSelect & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    RETSelect = RETSelect & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                    RETSelect = RETSelect & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                    RETSelect = RETSelect & "   and (SIDTipoPostazione = '" & GUID_NULLO.ToString & "'"
                    RETSelect = RETSelect & "    or SIDTipoPostazione = '" & SIDTipoPostazione.ToString & "')"

                    cmd = New SqlCommand(RETSelect, connection)

                    ' Cleared so that this level's own failure, not an earlier one, decides
                    ' whether the reader is used.
                    fExceptionRaised = False

                    Try
                        reader = cmd.ExecuteReader()
                    Catch eX1 As Exception
                        ex = eX1
                        ' On failure retValue keeps the False set just before this query, which
                        ' also prevents the level-3 check.
                        fExceptionRaised = True
                    End Try
                    If Not fExceptionRaised Then
                        With reader

                            ' A row for this pair, specific or wildcard, allows level 2.
                            If .HasRows Then
                                retValue = True
                            Else
                                retValue = False


                            End If
                            .Close()
                        End With
                    End If
                End If

                ' qui nuovo controllo per il terzo livello
                ' 4) Guid del tipo problema3
                If retValue = True Then
                    ' Runs whenever retValue is still True, also when level 2 was skipped; then
                    ' SIDTipoProblema2 is filtered on GUID_NULLO below.
                    If SIDTipoProblema3 <> GUID_NULLO Then
                        ' Cleared first so that a failed level-3 query leaves the function
                        ' returning False.
                        retValue = False
                        RETSelect = "select SIDTipoPostazione"
                        RETSelect = RETSelect & " from TipiProblema3TipiPostazioneAutorizzati"
                        RETSelect = RETSelect & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        RETSelect = RETSelect & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                        ' Level 3 rules are keyed by all three problem types together.
                        RETSelect = RETSelect & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                        RETSelect = RETSelect & "   and SIDTipoProblema3 = '" & SIDTipoProblema3.ToString & "'"
                        RETSelect = RETSelect & "   and (SIDTipoPostazione = '" & GUID_NULLO.ToString & "'"
                        RETSelect = RETSelect & "    or SIDTipoPostazione = '" & SIDTipoPostazione.ToString & "')"

                        cmd = New SqlCommand(RETSelect, connection)

                        fExceptionRaised = False

                        Try
                            reader = cmd.ExecuteReader()
                        Catch eX1 As Exception
                            ex = eX1
                            fExceptionRaised = True
                        End Try
                        If Not fExceptionRaised Then
                            With reader

                                ' An empty level-3 result denies even though both earlier levels
                                ' allowed.
                                If .HasRows Then
                                    retValue = True
                                Else
                                    retValue = False

                                End If
                                .Close()
                            End With
                        End If
                    End If
                End If
            End If
            ' Closed after all levels have been checked; there is no Finally around this
            ' function's queries.
            connection.Close()
        End If

        ' True when level 1 was skipped or every queried level found a row for the workstation
        ' type or a wildcard; otherwise False.
        Return retValue

    End Function

End Class
