' Decides, as a SQL Server scalar function, whether a support group may be assigned problems of a
' given level-1, level-2 and level-3 problem type within an organization. A level-1 type equal to
' GUID_NULLO returns True at once. Otherwise the function queries
' TipiProblema1GruppiSupportoAutorizzatiAssegnazione. If a level-2 type is given it then queries
' the level-2 table, and if a level-3 type is given the level-3 table, and it stops as soon as one
' level yields False. The group arguments decide how deep each query filters, and a GUID_NULLO
' value stored in any filtered column acts as a wildcard. All queries share one context connection
' and one reader variable, so each reader is closed before the next level runs.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports Microsoft.SqlServer.Server

Partial Public Class UserDefinedFunctions

  ''' <summary>
  ''' DataAccessKind.Read is required because the body reads tables through the context connection,
  ''' which SQL Server refuses to scalar functions that do not declare data access. The result is
  ''' True only when every level that is checked finds an authorizing row.
  ''' </summary>
  <SqlFunction(DataAccess:=DataAccessKind.Read)> _
  Public Shared Function FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione(ByVal SIDOrganizzazione As SqlTypes.SqlGuid, ByVal SIDTipoProblema1 As SqlTypes.SqlGuid, ByVal SIDTipoProblema2 As SqlTypes.SqlGuid, ByVal SIDTipoProblema3 As SqlTypes.SqlGuid, ByVal SIDTipoGruppoSupporto1 As SqlTypes.SqlGuid, ByVal SIDTipoGruppoSupporto2 As SqlTypes.SqlGuid, ByVal SIDGruppoSupporto As SqlTypes.SqlGuid) As SqlTypes.SqlBoolean

    Dim SQL As String
    ' A single reader variable is reused for all three levels. It is only touched when the
    ' matching ExecuteReader did not throw.
    Dim SDRLeggi As SqlClient.SqlDataReader

    Dim SqlCnt As SqlClient.SqlConnection
    Dim SQLRiga As SqlClient.SqlCommand

    ' Despite its name, this flag becomes True only when ExecuteReader throws, and it tells the
    ' code not to touch the reader. It is never reset. Once it is set, Ris is False, so no later
    ' level runs.
    Dim TipoGruppoSupportoFound As Boolean
    ' The result starts at False. A failed level-1 query, whose Catch leaves Ris alone, therefore
    ' returns False.
    Dim Ris As SqlTypes.SqlBoolean
    ' Holds a plain Guid read from the first column. It is cast to SqlGuid before being compared
    ' with the arguments.
    Dim SIDTipoGruppoSupportoFound As Guid
    Dim IndiceCampo As Integer

    Ris = False
    SQLRiga = Nothing
    SDRLeggi = Nothing
    SQL = ""
    TipoGruppoSupportoFound = False
    SIDTipoGruppoSupportoFound = GUID_NULLO
    IndiceCampo = 0

    '***************** Verifica se il tipo problema passato richiede il gruppo di supporto
    If SIDTipoProblema1 = GUID_NULLO Then
      'Non serve alcun gruppo di supporto
      Ris = True
    Else
      'Si connette al database corrente
      SqlCnt = New SqlConnection("context connection=true")
      ' The Try begins after the connection object exists, so the Finally disposes it even when
      ' Open or any later read throws.
      Try

      '*************** Apre la connessione al database
      SqlCnt.Open()

      'Verifica se il tipo problema livello 1 passato necessita di gruppi di supporto autorizzati
      If SIDTipoProblema1 = GUID_NULLO Then
        Ris = True
      Else

        ' Chooses the depth of the check from the group arguments. With only
        ' SIDTipoGruppoSupporto1 given (SIDTipoGruppoSupporto2 = GUID_NULLO), one column is
        ' filtered. With both type arguments and a GUID_NULLO group, two columns are filtered.
        ' Otherwise all three are. SIDGruppoSupporto is consulted only when SIDTipoGruppoSupporto2
        ' is not GUID_NULLO, so a group passed with an empty second type is ignored.
        If SIDTipoGruppoSupporto2 = GUID_NULLO Then

          'Viene verificato solo un tipo gruppo di supporto
          SQL = "select SIDTipoGruppoSupporto1"
          SQL = SQL & " from TipiProblema1GruppiSupportoAutorizzatiAssegnazione"
          ' Argument values are inlined as quoted GUID strings, which SQL Server converts when
          ' comparing with the table's columns.
          SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
          SQL = SQL & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString() & "'"
          ' Each group filter accepts either the stored wildcard GUID_NULLO or the supplied value.
          ' For example, with argument A, a row holding GUID_NULLO or A matches, and a row holding
          ' any other GUID does not.
          SQL = SQL & "   and (SIDTipoGruppoSupporto1 = '" & GUID_NULLO.ToString() & "' or SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString() & "')"

        ElseIf SIDGruppoSupporto = GUID_NULLO Then

          'Vengono verificati due tipi gruppi di supporto
          SQL = "select SIDTipoGruppoSupporto2"
          SQL = SQL & " from TipiProblema1GruppiSupportoAutorizzatiAssegnazione"
          SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
          SQL = SQL & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString() & "'"
          SQL = SQL & "   and (SIDTipoGruppoSupporto1 = '" & GUID_NULLO.ToString() & "' or SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString() & "')"
          SQL = SQL & "   and (SIDTipoGruppoSupporto2 = '" & GUID_NULLO.ToString() & "' or SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString() & "')"

        Else

          'Vengono verificati tre tipi gruppi di supporto
          SQL = "select SIDGruppoSupporto"
          SQL = SQL & " from TipiProblema1GruppiSupportoAutorizzatiAssegnazione"
          SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
          SQL = SQL & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString() & "'"
          SQL = SQL & "   and (SIDTipoGruppoSupporto1 = '" & GUID_NULLO.ToString() & "' or SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString() & "')"
          SQL = SQL & "   and (SIDTipoGruppoSupporto2 = '" & GUID_NULLO.ToString() & "' or SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString() & "')"
          SQL = SQL & "   and (SIDGruppoSupporto = '" & GUID_NULLO.ToString() & "' or SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString() & "')"

        End If

        'Crea la tabella
        SQLRiga = New SqlCommand(SQL, SqlCnt)

        'Apre la tabella
        Try
          ' The context connection allows only one open reader at a time. This is why every reader
          ' is closed before the next level issues its own command.
          SDRLeggi = SQLRiga.ExecuteReader()
        Catch ex As Exception
          ' At this level Ris is not assigned in the Catch, so it keeps its initial False.
          TipoGruppoSupportoFound = True
        End Try

        If TipoGruppoSupportoFound = False Then

          'Se la tabella contiene almeno un record
          With SDRLeggi
            ' Only the first returned row is read, and there is no ORDER BY. If both a wildcard
            ' row and an exact row exist, which one comes first is up to the server. Either kind
            ' yields True.
            If .HasRows Then
              'Legge il gruppo di supporto autorizzato all'assegnazione dei problemi del tipo indicato
              .Read()

              'Recupera il tipo gruppo di supporto
              IndiceCampo = 0
              ' Reads the deepest column the query selected. A NULL stored there would make
              ' GetGuid throw. That exception is not caught here and leaves the function after the
              ' Finally has disposed the connection.
              SIDTipoGruppoSupportoFound = .GetGuid(IndiceCampo)

              'Verifica il tipo gruppo di supporto indicato sia tra quelli autorizzati
              If SIDTipoGruppoSupportoFound = GUID_NULLO Then
                ' A wildcard row authorizes any value at the level being checked.
                Ris = True
              Else

                ' These tests repeat the depth choice made when the query was built, so each one
                ' compares against the same argument that was filtered on. The WHERE clause
                ' already limits that column to GUID_NULLO or the supplied value, so any row read
                ' here matches.
                If SIDTipoGruppoSupporto2 = GUID_NULLO Then
                  If CType(SIDTipoGruppoSupportoFound, SqlGuid) = SIDTipoGruppoSupporto1 Then
                    Ris = True
                  Else
                    Ris = False
                  End If
                ElseIf SIDGruppoSupporto = GUID_NULLO Then
                  If CType(SIDTipoGruppoSupportoFound, SqlGuid) = SIDTipoGruppoSupporto2 Then
                    Ris = True
                  Else
                    Ris = False
                  End If
                Else
                  If CType(SIDTipoGruppoSupportoFound, SqlGuid) = SIDGruppoSupporto Then
                    Ris = True
                  Else
                    Ris = False
                  End If
                End If

              End If

            Else
              ' No row at all, not even a wildcard, means the assignment is not authorized at
              ' level 1.
              Ris = False
            End If
            ' Closing here frees the context connection for the level-2 and level-3 queries.
            .Close()
          End With

          ' Lower levels are checked only after level 1 has authorized. When a level's problem
          ' type is GUID_NULLO, that level is skipped and Ris is carried over unchanged.
          If Ris = True Then
            'Se il tipo problema livello 2 passato è indicato
            If SIDTipoProblema2 <> GUID_NULLO Then
              SIDTipoGruppoSupportoFound = GUID_NULLO
              If SIDTipoGruppoSupporto2 = GUID_NULLO Then

                'Viene verificato solo un tipo gruppo di supporto
                SQL = "select SIDTipoGruppoSupporto1"
                ' The level-2 table is filtered by both SIDTipoProblema1 and SIDTipoProblema2, so
                ' authorizations are specific to the pair. The group filters use the same wildcard
                ' rule as level 1.
                SQL = SQL & " from TipiProblema2GruppiSupportoAutorizzatiAssegnazione"
                SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                SQL = SQL & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString() & "'"
                SQL = SQL & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString() & "'"
                SQL = SQL & "   and (SIDTipoGruppoSupporto1 = '" & GUID_NULLO.ToString() & "' or SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString() & "')"

              ElseIf SIDGruppoSupporto = GUID_NULLO Then

                'Vengono verificati due tipi gruppi di supporto
                SQL = "select SIDTipoGruppoSupporto2"
                SQL = SQL & " from TipiProblema2GruppiSupportoAutorizzatiAssegnazione"
                SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                SQL = SQL & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString() & "'"
                SQL = SQL & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString() & "'"
                SQL = SQL & "   and (SIDTipoGruppoSupporto1 = '" & GUID_NULLO.ToString() & "' or SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString() & "')"
                SQL = SQL & "   and (SIDTipoGruppoSupporto2 = '" & GUID_NULLO.ToString() & "' or SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString() & "')"

              Else

                'Vengono verificati tre tipi gruppi di supporto
                SQL = "select SIDGruppoSupporto"
                SQL = SQL & " from TipiProblema2GruppiSupportoAutorizzatiAssegnazione"
                SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                SQL = SQL & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString() & "'"
                SQL = SQL & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString() & "'"
                SQL = SQL & "   and (SIDTipoGruppoSupporto1 = '" & GUID_NULLO.ToString() & "' or SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString() & "')"
                SQL = SQL & "   and (SIDTipoGruppoSupporto2 = '" & GUID_NULLO.ToString() & "' or SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString() & "')"
                SQL = SQL & "   and (SIDGruppoSupporto = '" & GUID_NULLO.ToString() & "' or SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString() & "')"
              End If

              'Crea la tabella
              SQLRiga = New SqlCommand(SQL, SqlCnt)

              'Apre la tabella
              Try
                ' The level-1 reader was closed above, so this second reader can open on the same
                ' connection.
                SDRLeggi = SQLRiga.ExecuteReader()
              Catch ex As Exception
                ' Here Ris is also forced to False. This keeps the level-3 block, which requires
                ' Ris = True, from running after a failed level-2 query.
                TipoGruppoSupportoFound = True
                Ris = False
              End Try

              ' If the level-2 query threw, Ris is already False and the level-1 result is
              ' discarded.
              If TipoGruppoSupportoFound = False Then

                'Se la tabella contiene almeno un record
                With SDRLeggi
                  If .HasRows Then

                    'Legge il gruppo di supporto autorizzato all'assegnazione dei problemi del tipo indicato
                    .Read()

                    'Recupera il tipo gruppo di supporto
                    IndiceCampo = 0
                    ' The same first-row, first-column read and the same wildcard and exact-match
                    ' comparison as level 1, applied to the level-2 row.
                    SIDTipoGruppoSupportoFound = .GetGuid(IndiceCampo)

                    'Verifica il tipo gruppo di supporto indicato sia tra quelli autorizzati
                    If SIDTipoGruppoSupportoFound = GUID_NULLO Then
                      Ris = True
                    Else

                      If SIDTipoGruppoSupporto2 = GUID_NULLO Then
                        If CType(SIDTipoGruppoSupportoFound, SqlGuid) = SIDTipoGruppoSupporto1 Then
                          Ris = True
                        Else
                          Ris = False
                        End If
                      ElseIf SIDGruppoSupporto = GUID_NULLO Then
                        If CType(SIDTipoGruppoSupportoFound, SqlGuid) = SIDTipoGruppoSupporto2 Then
                          Ris = True
                        Else
                          Ris = False
                        End If
                      Else
                        If CType(SIDTipoGruppoSupportoFound, SqlGuid) = SIDGruppoSupporto Then
                          Ris = True
                        Else
                          Ris = False
                        End If
                      End If

                    End If

                  Else
                    ' A missing level-2 row denies the assignment even though level 1 allowed it.
                    Ris = False
                  End If
                  ' Must close before the level-3 query opens its own reader on the shared
                  ' connection.
                  .Close()
                End With

              End If

            End If

            'Se il tipo problema livello 3 passato è indicato
            If Ris = True Then
              ' Runs when level 1 passed and level 2 either passed or was skipped because
              ' SIDTipoProblema2 is GUID_NULLO.
              If SIDTipoProblema3 <> GUID_NULLO Then
                SIDTipoGruppoSupportoFound = GUID_NULLO
                If SIDTipoGruppoSupporto2 = GUID_NULLO Then

                  'Viene verificato solo un tipo gruppo di supporto
                  SQL = "select SIDTipoGruppoSupporto1"
                  SQL = SQL & " from TipiProblema3GruppiSupportoAutorizzatiAssegnazione"
                  SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                  SQL = SQL & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString() & "'"
                  ' SIDTipoProblema2 is filtered as given. When level 2 was skipped, this compares
                  ' against GUID_NULLO, so only level-3 rows stored with that value can match.
                  SQL = SQL & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString() & "'"
                  SQL = SQL & "   and SIDTipoProblema3 = '" & SIDTipoProblema3.ToString() & "'"
                  SQL = SQL & "   and (SIDTipoGruppoSupporto1 = '" & GUID_NULLO.ToString() & "' or SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString() & "')"

                ElseIf SIDGruppoSupporto = GUID_NULLO Then

                  'Vengono verificati due tipi gruppi di supporto
                  SQL = "select SIDTipoGruppoSupporto2"
                  SQL = SQL & " from TipiProblema3GruppiSupportoAutorizzatiAssegnazione"
                  SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                  SQL = SQL & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString() & "'"
                  SQL = SQL & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString() & "'"
                  SQL = SQL & "   and SIDTipoProblema3 = '" & SIDTipoProblema3.ToString() & "'"
                  SQL = SQL & "   and (SIDTipoGruppoSupporto1 = '" & GUID_NULLO.ToString() & "' or SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString() & "')"
                  SQL = SQL & "   and (SIDTipoGruppoSupporto2 = '" & GUID_NULLO.ToString() & "' or SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString() & "')"

                Else

                  'Vengono verificati tre tipi gruppi di supporto
                  SQL = "select SIDGruppoSupporto"
                  SQL = SQL & " from TipiProblema3GruppiSupportoAutorizzatiAssegnazione"
                  SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                  SQL = SQL & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString() & "'"
                  SQL = SQL & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString() & "'"
                  SQL = SQL & "   and SIDTipoProblema3 = '" & SIDTipoProblema3.ToString() & "'"
                  SQL = SQL & "   and (SIDTipoGruppoSupporto1 = '" & GUID_NULLO.ToString() & "' or SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString() & "')"
                  SQL = SQL & "   and (SIDTipoGruppoSupporto2 = '" & GUID_NULLO.ToString() & "' or SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString() & "')"
                  SQL = SQL & "   and (SIDGruppoSupporto = '" & GUID_NULLO.ToString() & "' or SIDGruppoSupporto = '" & SIDGruppoSupporto.ToString() & "')"
                End If

                'Crea la tabella
                SQLRiga = New SqlCommand(SQL, SqlCnt)

                'Apre la tabella
                Try
                  ' Third and last query on the shared connection.
                  SDRLeggi = SQLRiga.ExecuteReader()
                Catch ex As Exception
                  ' Ris is forced to False, so a failure at the deepest level denies the
                  ' assignment.
                  TipoGruppoSupportoFound = True
                  Ris = False
                End Try

                If TipoGruppoSupportoFound = False Then

                  'Se la tabella contiene almeno un record
                  With SDRLeggi
                    If .HasRows Then

                      'Legge il gruppo di supporto autorizzato all'assegnazione dei problemi del tipo indicato
                      .Read()

                      'Recupera il tipo gruppo di supporto
                      IndiceCampo = 0
                      ' The level-3 row decides the final result, with the same wildcard and
                      ' exact-match comparison as the levels above.
                      SIDTipoGruppoSupportoFound = .GetGuid(IndiceCampo)

                      'Verifica il tipo gruppo di supporto indicato sia tra quelli autorizzati
                      If SIDTipoGruppoSupportoFound = GUID_NULLO Then
                        Ris = True
                      Else

                        If SIDTipoGruppoSupporto2 = GUID_NULLO Then
                          If CType(SIDTipoGruppoSupportoFound, SqlGuid) = SIDTipoGruppoSupporto1 Then
                            Ris = True
                          Else
                            Ris = False
                          End If
                        ElseIf SIDGruppoSupporto = GUID_NULLO Then
                          If CType(SIDTipoGruppoSupportoFound, SqlGuid) = SIDTipoGruppoSupporto2 Then
                            Ris = True
                          Else
                            Ris = False
                          End If
                        Else
                          If CType(SIDTipoGruppoSupportoFound, SqlGuid) = SIDGruppoSupporto Then
                            Ris = True
                          Else
                            Ris = False
                          End If
                        End If

                      End If

                    Else
                      ' With no level-3 row, the function returns False regardless of levels 1 and
                      ' 2.
                      Ris = False
                    End If
                    ' Closes the last reader before the connection is disposed in the Finally.
                    .Close()
                  End With

                End If

              End If

            End If

          End If

        End If

      End If

      Finally
        ' Disposing runs on every path, including normal returns and exceptions from Open, Read or
        ' GetGuid. It releases the context connection back to the calling session.
        SqlCnt.Dispose()
      End Try

    End If

    '***************** Restituisce il risultato
    Return (Ris)

  End Function


End Class
