' Decides, inside SQL Server as a CLR scalar function, whether a support group may approve for a
' given organization and up to three levels of problem type, and returns a SqlBoolean. It first
' asks dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura through the caller's context
' connection. If that answer is yes, it checks the approval tables for problem levels one, two and
' three in turn, each step running only while the result is still true. At each level the column
' queried depends on how deep the supplied group hierarchy goes: SIDTipoGruppoSupporto1,
' SIDTipoGruppoSupporto2 or SIDGruppoSupporto. Every exit, including query failures, passes
' through the FineFN label, which closes the connection and returns the current result.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports Microsoft.SqlServer.Server
Imports System.Security
Imports System.Security.Cryptography
Imports System.Math

Partial Public Class UserDefinedFunctions

    ''' <summary>
    ''' DataAccessKind.Read is what lets the function open the context connection and run SELECT
    ''' statements; without it, reading data from inside the function fails at run time.
    ''' </summary>
    <Microsoft.SqlServer.Server.SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNTipoProblemaGruppoSupportoAutorizzatoApprovazione(ByVal SIDOrganizzazione As SqlGuid, _
                                                                              ByVal SIDTipoProblema1 As SqlGuid, _
                                                                              ByVal SIDTipoProblema2 As SqlGuid, _
                                                                              ByVal SIDTipoProblema3 As SqlGuid, _
                                                                              ByVal SIDTipoGruppoSupporto1 As SqlGuid, _
                                                                              ByVal SIDTipoGruppoSupporto2 As SqlGuid, _
                                                                              ByVal SIDGruppoSupporto As SqlGuid) As SqlBoolean
        ' Starts False, so any path that exits before a check succeeds returns False, such as a
        ' failed first query or a missing first-level problem type.
        Dim Risultato As SqlBoolean = False
        Dim OBJCommand As SqlCommand = Nothing
        Dim objReader As SqlDataReader = Nothing
        Dim SQLQuery = ""
        Dim ErroreDB As Boolean = False
        ' Column ordinal for the single-column readers below; each query selects exactly one
        ' column, so it is always 0.
        Dim idx As Integer
        ' Holds the bit read from the closing-authorization function and stays False when that
        ' query returns no rows.
        Dim Approvazione As Boolean = False
        ' Guid read from the first row of each level query and compared against the input at the
        ' level the query selected.
        Dim id As Guid = GUID_NULLO

        idx = 0

        ' With no first-level group type there is no restriction to check, so the function returns
        ' True at once without opening a connection.
        If SIDTipoGruppoSupporto1 = GUID_NULLO Then
            Risultato = True
            GoTo FineFN
        End If

        ' INIZIO :: ApriConnessione
        Dim cn As New SqlConnection("context connection=true")
        ' The context connection runs in the calling session, so these queries see the same data
        ' and transaction as the statement that invoked the function.
        cn.Open()
        ' FINE :: ApriConnessione

        SQLQuery = "select dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & SIDOrganizzazione.ToString _
                    & "'," _
                    & "'" & SIDTipoProblema1.ToString _
                    & "'," _
                    & "'" & SIDTipoProblema2.ToString _
                    & "'," _
                    & "'" & SIDTipoProblema3.ToString _
                    & "'," _
                    & "'" & SIDTipoGruppoSupporto1.ToString _
                    & "'," _
                    & "'" & SIDTipoGruppoSupporto2.ToString _
                    & "'," _
                    & "'" & SIDGruppoSupporto.ToString _
                    & "')"
        ' The first query passes all seven arguments as quoted strings to the closing function and
        ' expects one boolean column back.
        OBJCommand = New SqlCommand(SQLQuery, cn)
        Try
            ' An execution error is caught and only flagged, so the function returns False instead
            ' of raising the error to the caller.
            objReader = OBJCommand.ExecuteReader()
        Catch exc As Exception
            ErroreDB = True
        End Try
        If ErroreDB = True Then
            GoTo FineFN
        End If

        ' With no rows, Approvazione keeps its False default and none of the approval tables are
        ' read. The reader is closed here before any new command, because the connection cannot
        ' hold two open readers at once.
        With objReader
            If .HasRows Then
                .Read()

                idx = 0

                Approvazione = .GetBoolean(idx)
            End If

            .Close()
        End With

        ' Going further needs both the closing authorization and a first-level problem type. If
        ' SIDTipoProblema1 is GUID_NULLO, the result stays False even when Approvazione is True.
        If Approvazione = True _
        AndAlso SIDTipoProblema1 <> GUID_NULLO Then

            ' The deepest non-null level of the group hierarchy picks the column. For example,
            ' SIDTipoGruppoSupporto1 set and SIDTipoGruppoSupporto2 = GUID_NULLO selects
            ' SIDTipoGruppoSupporto1, filtered only on the first group level.
            If SIDTipoGruppoSupporto2 = GUID_NULLO Then
                SQLQuery = "select SIDTipoGruppoSupporto1"
                SQLQuery = SQLQuery & " from TipiProblema1GruppiSupportoAutorizzatiApprovazione"
                SQLQuery = SQLQuery & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                SQLQuery = SQLQuery & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                ' Each group filter admits rows whose column is either GUID_NULLO, acting as a
                ' wildcard, or exactly the supplied value.
                SQLQuery = SQLQuery & "   and (SIDTipoGruppoSupporto1 = '" & GUID_NULLO.ToString & "'" _
                                            & " or SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "')"
            Else
                ' When the second group type is given but no specific group, the query filters on
                ' both group-type levels and returns SIDTipoGruppoSupporto2.
                If SIDGruppoSupporto = GUID_NULLO Then
                    SQLQuery = "select SIDTipoGruppoSupporto2"
                    SQLQuery = SQLQuery & " from TipiProblema1GruppiSupportoAutorizzatiApprovazione"
                    SQLQuery = SQLQuery & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    SQLQuery = SQLQuery & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                    SQLQuery = SQLQuery & "   and (SIDTipoGruppoSupporto1 = '" & GUID_NULLO.ToString & "'" _
                                                & " or SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "')"
                    SQLQuery = SQLQuery & "   and (SIDTipoGruppoSupporto2 = '" & GUID_NULLO.ToString & "'" _
                                                & " or SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "')"
                Else
                    ' When all three group levels are supplied, each level is filtered with the
                    ' same wildcard-or-equal rule and the specific SIDGruppoSupporto column is
                    ' returned.
                    SQLQuery = "select SIDGruppoSupporto"
                    SQLQuery = SQLQuery & " from TipiProblema1GruppiSupportoAutorizzatiApprovazione"
                    SQLQuery = SQLQuery & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    SQLQuery = SQLQuery & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                    SQLQuery = SQLQuery & "   and (SIDTipoGruppoSupporto1 = '" & GUID_NULLO.ToString & "'" _
                                                & " or SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "')"
                    SQLQuery = SQLQuery & "   and (SIDTipoGruppoSupporto2 = '" & GUID_NULLO.ToString & "'" _
                                                & " or SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "')"
                    SQLQuery = SQLQuery & "   and (SIDGruppoSupporto = '" & GUID_NULLO.ToString & "'" _
                                                & " or SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "')"
                End If
            End If
            ' Runs on the same connection after the previous reader was closed. A failure jumps to
            ' the exit with Risultato still False.
            OBJCommand = New SqlCommand(SQLQuery, cn)
            Try
                objReader = OBJCommand.ExecuteReader()
            Catch exc As Exception
                ErroreDB = True
            End Try
            If ErroreDB = True Then
                GoTo FineFN
            End If

            With objReader
                ' se il risultato della query è vuoto valore di default
                If .HasRows Then
                    .Read()

                    idx = 0

                    ' Only the first row is read and later matching rows are ignored; with no
                    ' ORDER BY, the server decides which row comes first.
                    id = .GetGuid(idx)

                    ' A GUID_NULLO in the column is a wildcard rule and authorizes any value.
                    ' Otherwise the id is compared with the input at the same level the query
                    ' selected, so this branch order mirrors the one that built the query. Because
                    ' the where clause admits only GUID_NULLO or that input, any returned row ends
                    ' up True.
                    If id = GUID_NULLO Then
                        Risultato = True
                    ElseIf SIDTipoGruppoSupporto2 = GUID_NULLO Then
                        If id = SIDTipoGruppoSupporto1 Then
                            Risultato = True
                        Else
                            Risultato = False
                        End If
                    ElseIf SIDGruppoSupporto = GUID_NULLO Then
                        If id = SIDTipoGruppoSupporto2 Then
                            Risultato = True
                        Else
                            Risultato = False
                        End If
                    Else
                        If id = SIDGruppoSupporto Then
                            Risultato = True
                        Else
                            Risultato = False
                        End If
                    End If
                Else
                    ' No matching rule row for this problem type means the group is not
                    ' authorized.
                    Risultato = False
                End If

                .Close()
            End With

            ' Deeper problem levels are checked only after the first level passed, and each one
            ' can turn the result back to False.
            If Risultato = True Then

                If SIDTipoProblema2 <> GUID_NULLO Then

                    id = GUID_NULLO

                    ' Uses the same column selection as the first level, but against the
                    ' second-level table, which is also keyed by SIDTipoProblema2.
                    If SIDTipoGruppoSupporto2 = GUID_NULLO Then
                        SQLQuery = "select SIDTipoGruppoSupporto1"
                        SQLQuery = SQLQuery & " from TipiProblema2GruppiSupportoAutorizzatiApprovazione"
                        SQLQuery = SQLQuery & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        SQLQuery = SQLQuery & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                        SQLQuery = SQLQuery & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                        SQLQuery = SQLQuery & "   and (SIDTipoGruppoSupporto1 = '" & GUID_NULLO.ToString & "'" _
                                                    & " or SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "')"
                    Else
                        If SIDGruppoSupporto = GUID_NULLO Then
                            SQLQuery = "select SIDTipoGruppoSupporto2"
                            SQLQuery = SQLQuery & " from TipiProblema2GruppiSupportoAutorizzatiApprovazione"
                            SQLQuery = SQLQuery & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            SQLQuery = SQLQuery & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                            SQLQuery = SQLQuery & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                            SQLQuery = SQLQuery & "   and (SIDTipoGruppoSupporto1 = '" & GUID_NULLO.ToString & "'" _
                                                        & " or SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "')"
                            SQLQuery = SQLQuery & "   and (SIDTipoGruppoSupporto2 = '" & GUID_NULLO.ToString & "'" _
                                                        & " or SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "')"
                        Else
                            SQLQuery = "select SIDGruppoSupporto"
                            SQLQuery = SQLQuery & " from TipiProblema2GruppiSupportoAutorizzatiApprovazione"
                            SQLQuery = SQLQuery & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            SQLQuery = SQLQuery & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                            SQLQuery = SQLQuery & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                            SQLQuery = SQLQuery & "   and (SIDTipoGruppoSupporto1 = '" & GUID_NULLO.ToString & "'" _
                                                        & " or SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "')"
                            SQLQuery = SQLQuery & "   and (SIDTipoGruppoSupporto2 = '" & GUID_NULLO.ToString & "'" _
                                                        & " or SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "')"
                            SQLQuery = SQLQuery & "   and (SIDGruppoSupporto = '" & GUID_NULLO.ToString & "'" _
                                                        & " or SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "')"
                        End If
                    End If
                    ' Unlike the other two levels, a failure here does not jump to the exit.
                    ' Risultato is set False and reading is skipped.
                    OBJCommand = New SqlCommand(SQLQuery, cn)
                    Try
                        objReader = OBJCommand.ExecuteReader()
                    Catch exc As Exception
                        ErroreDB = True
                        Risultato = False
                    End Try
                    ' Once an error has set Risultato to False, the third-level check below is
                    ' also skipped, because it needs Risultato to be True.
                    If ErroreDB = False Then
                        With objReader
                            ' se il risultato della query è vuoto valore di default
                            If .HasRows Then
                                .Read()

                                idx = 0

                                id = .GetGuid(idx)

                                ' Same decision as at the first level: a wildcard row or a
                                ' matching id gives True, and any other row or no row gives False.
                                If id = GUID_NULLO Then
                                    Risultato = True
                                ElseIf SIDTipoGruppoSupporto2 = GUID_NULLO Then
                                    If id = SIDTipoGruppoSupporto1 Then
                                        Risultato = True
                                    Else
                                        Risultato = False
                                    End If
                                ElseIf SIDGruppoSupporto = GUID_NULLO Then
                                    If id = SIDTipoGruppoSupporto2 Then
                                        Risultato = True
                                    Else
                                        Risultato = False
                                    End If
                                Else
                                    If id = SIDGruppoSupporto Then
                                        Risultato = True
                                    Else
                                        Risultato = False
                                    End If
                                End If
                            Else
                                Risultato = False
                            End If

                            .Close()
                        End With
                    End If

                End If

                ' The third level runs only when a third-level problem type is given and the
                ' second level did not reject. That includes the case where the second level was
                ' skipped because SIDTipoProblema2 is GUID_NULLO.
                If Risultato = True _
                AndAlso SIDTipoProblema3 <> GUID_NULLO Then

                    id = GUID_NULLO

                    If SIDTipoGruppoSupporto2 = GUID_NULLO Then
                        SQLQuery = "select SIDTipoGruppoSupporto1"
                        SQLQuery = SQLQuery & " from TipiProblema3GruppiSupportoAutorizzatiApprovazione"
                        SQLQuery = SQLQuery & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        SQLQuery = SQLQuery & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                        SQLQuery = SQLQuery & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                        ' The third-level table is also filtered on SIDTipoProblema2 with whatever
                        ' value was passed, even GUID_NULLO when the second level was skipped.
                        SQLQuery = SQLQuery & "   and SIDTipoProblema3 = '" & SIDTipoProblema3.ToString & "'"
                        SQLQuery = SQLQuery & "   and (SIDTipoGruppoSupporto1 = '" & GUID_NULLO.ToString & "'" _
                                                    & " or SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "')"
                    Else
                        If SIDGruppoSupporto = GUID_NULLO Then
                            SQLQuery = "select SIDTipoGruppoSupporto2"
                            SQLQuery = SQLQuery & " from TipiProblema3GruppiSupportoAutorizzatiApprovazione"
                            SQLQuery = SQLQuery & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            SQLQuery = SQLQuery & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                            SQLQuery = SQLQuery & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                            SQLQuery = SQLQuery & "   and SIDTipoProblema3 = '" & SIDTipoProblema3.ToString & "'"
                            SQLQuery = SQLQuery & "   and (SIDTipoGruppoSupporto1 = '" & GUID_NULLO.ToString & "'" _
                                                        & " or SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "')"
                            SQLQuery = SQLQuery & "   and (SIDTipoGruppoSupporto2 = '" & GUID_NULLO.ToString & "'" _
                                                        & " or SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "')"
                        Else
                            SQLQuery = "select SIDGruppoSupporto"
                            SQLQuery = SQLQuery & " from TipiProblema3GruppiSupportoAutorizzatiApprovazione"
                            SQLQuery = SQLQuery & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                            SQLQuery = SQLQuery & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                            SQLQuery = SQLQuery & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                            SQLQuery = SQLQuery & "   and SIDTipoProblema3 = '" & SIDTipoProblema3.ToString & "'"
                            SQLQuery = SQLQuery & "   and (SIDTipoGruppoSupporto1 = '" & GUID_NULLO.ToString & "'" _
                                                        & " or SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "')"
                            SQLQuery = SQLQuery & "   and (SIDTipoGruppoSupporto2 = '" & GUID_NULLO.ToString & "'" _
                                                        & " or SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "')"
                            SQLQuery = SQLQuery & "   and (SIDGruppoSupporto = '" & GUID_NULLO.ToString & "'" _
                                                        & " or SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString & "')"
                        End If
                    End If
                    ' A failure here sets Risultato False and jumps straight to the exit.
                    OBJCommand = New SqlCommand(SQLQuery, cn)
                    Try
                        objReader = OBJCommand.ExecuteReader()
                    Catch exc As Exception
                        ErroreDB = True
                        Risultato = False
                    End Try
                    If ErroreDB = True Then
                        GoTo FineFN
                    End If

                    With objReader
                        ' se il risultato della query è vuoto valore di default
                        If .HasRows Then
                            .Read()

                            idx = 0

                            id = .GetGuid(idx)

                            ' The outcome of this check is the final answer, since nothing else
                            ' runs after it.
                            If id = GUID_NULLO Then
                                Risultato = True
                            ElseIf SIDTipoGruppoSupporto2 = GUID_NULLO Then
                                If id = SIDTipoGruppoSupporto1 Then
                                    Risultato = True
                                Else
                                    Risultato = False
                                End If
                            ElseIf SIDGruppoSupporto = GUID_NULLO Then
                                If id = SIDTipoGruppoSupporto2 Then
                                    Risultato = True
                                Else
                                    Risultato = False
                                End If
                            Else
                                If id = SIDGruppoSupporto Then
                                    Risultato = True
                                Else
                                    Risultato = False
                                End If
                            End If
                        Else
                            Risultato = False
                        End If

                        .Close()
                    End With

                End If

            End If

        End If

' Single exit point for the normal end, the early True return and every query failure that jumps.
FineFN:

        ' When the early exit jumps here, the Dim with New has not run, so cn is still Nothing;
        ' this check avoids closing a connection that was never opened.
        If cn IsNot Nothing Then
            cn.Close()
        End If

        ' True only when no first-level group type was given, or when the closing check and every
        ' applicable level check succeeded.
        Return Risultato

    End Function

End Class
