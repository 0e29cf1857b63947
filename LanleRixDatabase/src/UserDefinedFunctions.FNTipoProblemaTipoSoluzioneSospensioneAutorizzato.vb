' Two SQL Server CLR scalar functions decide, by reading authorization tables through the
' in-process context connection, whether a chain of up to three problem-type GUIDs is allowed for
' an organization. The first function checks a chain of solution-type GUIDs for disapproval, and
' the second checks a single suspension GUID. Both query level 1 first and go to a deeper level
' only while every level checked so far has matched and that level's problem GUID is not
' GUID_NULLO. In every lookup, a stored GUID_NULLO acts as a wildcard that matches any requested
' value. A query that throws is swallowed and makes the answer False, and the connection is closed
' in a Finally block on every path after it opens.
#Region "Imports"

Imports System
Imports System.Data
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports Microsoft.SqlServer.Server
Imports System.Security.Cryptography
Imports System.Net.Mail
Imports System.Math

#End Region

Partial Public Class UserDefinedFunctions

#Region "FNTipoProblemaTipoSoluzioneAutorizzatoDisapprovazione"

  ''' <summary>
  ''' DataAccessKind.Read is required because the function runs SELECT statements through the
  ''' context connection. It returns True only when SIDTipoSoluzione1 differs from GUID_SISTEMA and
  ''' either SIDTipoProblema1 is GUID_NULLO or every problem level it checks has a row authorizing
  ''' the deepest supplied solution GUID.
  ''' </summary>
  <SqlFunction(DataAccess:=DataAccessKind.Read)> _
  Public Shared Function FNTipoProblemaTipoSoluzioneAutorizzatoDisapprovazione _
  (ByVal SIDOrganizzazione As SqlTypes.SqlGuid, _
  ByVal SIDTipoProblema1 As SqlTypes.SqlGuid, _
  ByVal SIDTipoProblema2 As SqlTypes.SqlGuid, _
  ByVal SIDTipoProblema3 As SqlTypes.SqlGuid, _
  ByVal SIDTipoSoluzione1 As SqlTypes.SqlGuid, _
  ByVal SIDTipoSoluzione2 As SqlTypes.SqlGuid, _
  ByVal SIDTipoSoluzione3 As SqlTypes.SqlGuid) As SqlTypes.SqlBoolean

    ' One command variable is reused for each level's query, and one reader variable is reused for
    ' each result; each reader is closed before the next command runs.
    Dim SqlCommand As SqlCommand = Nothing
    Dim SqlConnection As SqlConnection
    Dim SqlDataReader As SqlDataReader = Nothing

    ' Holds the SQL text, which is rebuilt from scratch for each level.
    Dim Tabella As String
    ' Once set, Errore is never reset, so a failed query stops every deeper level from running.
    Dim Errore As Boolean

    ' Receives the solution GUID read from the first returned row; GUID_NULLO there means the row
    ' authorizes any solution.
    Dim SIDTipoSoluzione As Guid
    Dim IndiceColonna As Integer

    ' Starts False, so a level-1 query that throws leaves the answer False without any explicit
    ' assignment.
    Dim TrovatoTipoProblema As SqlTypes.SqlBoolean

    TrovatoTipoProblema = False

    Tabella = ""
    Errore = False

    SIDTipoSoluzione = GUID_NULLO

    IndiceColonna = 0

    ' Apertura della connessione
    SqlConnection = New SqlConnection("context connection=true")
    ' The connection is opened before the Try, so the Finally block only closes a connection whose
    ' Open succeeded.
    SqlConnection.Open()
    Try

    ' L'informazione la rileviamo SOLO se il Tipo di Soluzione (SIDTipoSoluzione1) è selezionato
    If SIDTipoSoluzione1 <> GUID_SISTEMA Then

      ' With no level-1 problem there is nothing to restrict, so the answer is True with no query.
      ' SIDTipoProblema2 and SIDTipoProblema3 are then ignored, because every deeper check sits in
      ' the Else branch.
      If SIDTipoProblema1 = GUID_NULLO Then

        TrovatoTipoProblema = True

      Else

        ' The solution depth is fixed by the first GUID_NULLO in the solution chain. If
        ' SIDTipoSoluzione2 is GUID_NULLO, only level 1 is used, even when SIDTipoSoluzione3 is
        ' set. For example, solutions (A, B, GUID_NULLO) select SIDTipoSoluzione2 and require
        ' column 1 to be wildcard-or-A and column 2 to be wildcard-or-B.
        If SIDTipoSoluzione2 = GUID_NULLO Then

          Tabella = "select SIDTipoSoluzione1"
          Tabella += " from TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione"
          Tabella += " where SIDOrganizzazione = @SIDOrganizzazione"
          Tabella += "   and SIDTipoProblema1 = @SIDTipoProblema1"
          ' GUID_NULLO is written into the text as a literal, so a stored wildcard row passes the
          ' filter whatever the caller asked for.
          Tabella += "   and (SIDTipoSoluzione1 = '" & GUID_NULLO.ToString & "'"
          Tabella += " or SIDTipoSoluzione1 = @SIDTipoSoluzione1)"

        ElseIf SIDTipoSoluzione3 = GUID_NULLO Then

          Tabella = "select SIDTipoSoluzione2"
          Tabella += " from TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione"
          Tabella += " where SIDOrganizzazione = @SIDOrganizzazione"
          Tabella += "   and SIDTipoProblema1 = @SIDTipoProblema1"
          Tabella += "   and (SIDTipoSoluzione1 = '" & GUID_NULLO.ToString & "'"
          Tabella += " or SIDTipoSoluzione1 = @SIDTipoSoluzione1)"
          Tabella += "   and (SIDTipoSoluzione2 = '" & GUID_NULLO.ToString & "'"
          Tabella += " or SIDTipoSoluzione2 = @SIDTipoSoluzione2)"

        Else

          Tabella = "select SIDTipoSoluzione3"
          Tabella += " from TipiProblema1TipiSoluzioneAutorizzatiDisapprovazione"
          Tabella += " where SIDOrganizzazione = @SIDOrganizzazione"
          Tabella += "   and SIDTipoProblema1 = @SIDTipoProblema1"
          Tabella += "   and (SIDTipoSoluzione1 = '" & GUID_NULLO.ToString & "'"
          Tabella += " or SIDTipoSoluzione1 = @SIDTipoSoluzione1)"
          Tabella += "   and (SIDTipoSoluzione2 = '" & GUID_NULLO.ToString & "'"
          Tabella += " or SIDTipoSoluzione2 = @SIDTipoSoluzione2)"
          Tabella += "   and (SIDTipoSoluzione3 = '" & GUID_NULLO.ToString & "'"
          Tabella += " or SIDTipoSoluzione3 = @SIDTipoSoluzione3)"

        End If

        ' All five parameters are added whichever variant was built; a parameter that the chosen
        ' text does not reference is simply left unused.
        SqlCommand = New SqlCommand(Tabella, SqlConnection)
        SqlCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        SqlCommand.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
        SqlCommand.Parameters.AddWithValue("@SIDTipoSoluzione1", SIDTipoSoluzione1)
        SqlCommand.Parameters.AddWithValue("@SIDTipoSoluzione2", SIDTipoSoluzione2)
        SqlCommand.Parameters.AddWithValue("@SIDTipoSoluzione3", SIDTipoSoluzione3)

        ' If the query throws, Errore is set and the reader stays Nothing, so the block below must
        ' stay guarded by the Errore test.
        Try
          SqlDataReader = SqlCommand.ExecuteReader()

        Catch oExcept As Exception
          Errore = True

        End Try

        If Errore = False Then
          With SqlDataReader

            ' Only the first row is read, and the query has no ORDER BY. This does not change the
            ' outcome, because the WHERE clause already limits the selected column to GUID_NULLO
            ' or the requested GUID, so any returned row leads to True below.
            If .HasRows Then
              .Read()

              IndiceColonna = 0

              SIDTipoSoluzione = .GetGuid(IndiceColonna)

              ' A wildcard row authorizes the chain without comparing it to the requested
              ' solution.
              If SIDTipoSoluzione = GUID_NULLO Then

                TrovatoTipoProblema = True

              ElseIf SIDTipoSoluzione2 = GUID_NULLO Then

                ' At depth 1, the stored value must equal the level-1 solution.
                If SIDTipoSoluzione = SIDTipoSoluzione1 Then

                  TrovatoTipoProblema = True

                Else

                  TrovatoTipoProblema = False

                End If

              ElseIf SIDTipoSoluzione3 = GUID_NULLO Then

                ' At depth 2, the comparison uses SIDTipoSoluzione2, matching the column selected
                ' by the query.
                If SIDTipoSoluzione = SIDTipoSoluzione2 Then

                  TrovatoTipoProblema = True

                Else

                  TrovatoTipoProblema = False

                End If

              Else

                ' At full depth, the comparison uses SIDTipoSoluzione3, matching the column
                ' selected by the query.
                If SIDTipoSoluzione = SIDTipoSoluzione3 Then

                  TrovatoTipoProblema = True

                Else

                  TrovatoTipoProblema = False

                End If

              End If

            Else

              ' No matching row at level 1 means the combination is not authorized, and neither
              ' deeper level is queried.
              TrovatoTipoProblema = False

            End If

            ' The reader is closed here because the context connection allows only one open
            ' reader, and the next level runs a new command on the same connection.
            .Close()

          End With

          ' Deeper levels are examined only after level 1 has authorized the chain.
          If TrovatoTipoProblema = True Then

            ' When SIDTipoProblema2 is GUID_NULLO, level 2 is skipped and the level-1 True stands
            ' unless level 3 applies.
            If SIDTipoProblema2 <> GUID_NULLO Then

              ' The local is cleared so that no value from level 1 can leak into the level-2
              ' comparison.
              SIDTipoSoluzione = GUID_NULLO

              If SIDTipoSoluzione2 = GUID_NULLO Then

                Tabella = "select SIDTipoSoluzione1"
                ' The level-2 table is keyed on both problem GUIDs, so the same solution filters
                ' now apply only to this specific pair.
                Tabella += " from TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione"
                Tabella += " where SIDOrganizzazione = @SIDOrganizzazione"
                Tabella += "   and SIDTipoProblema1 = @SIDTipoProblema1"
                Tabella += "   and SIDTipoProblema2 = @SIDTipoProblema2"
                Tabella += "   and (SIDTipoSoluzione1 = '" & GUID_NULLO.ToString & "'"
                Tabella += " or SIDTipoSoluzione1 = @SIDTipoSoluzione1)"

              ElseIf SIDTipoSoluzione3 = GUID_NULLO Then

                Tabella = "select SIDTipoSoluzione2"
                Tabella += " from TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione"
                Tabella += " where SIDOrganizzazione = @SIDOrganizzazione"
                Tabella += "   and SIDTipoProblema1 = @SIDTipoProblema1"
                Tabella += "   and SIDTipoProblema2 = @SIDTipoProblema2"
                Tabella += "   and (SIDTipoSoluzione1 = '" & GUID_NULLO.ToString & "'"
                Tabella += " or SIDTipoSoluzione1 = @SIDTipoSoluzione1)"
                Tabella += "   and (SIDTipoSoluzione2 = '" & GUID_NULLO.ToString & "'"
                Tabella += " or SIDTipoSoluzione2 = @SIDTipoSoluzione2)"

              Else

                Tabella = "select SIDTipoSoluzione3"
                Tabella += " from TipiProblema2TipiSoluzioneAutorizzatiDisapprovazione"
                Tabella += " where SIDOrganizzazione = @SIDOrganizzazione"
                Tabella += "   and SIDTipoProblema1 = @SIDTipoProblema1"
                Tabella += "   and SIDTipoProblema2 = @SIDTipoProblema2"
                Tabella += "   and (SIDTipoSoluzione1 = '" & GUID_NULLO.ToString & "'"
                Tabella += " or SIDTipoSoluzione1 = @SIDTipoSoluzione1)"
                Tabella += "   and (SIDTipoSoluzione2 = '" & GUID_NULLO.ToString & "'"
                Tabella += " or SIDTipoSoluzione2 = @SIDTipoSoluzione2)"
                Tabella += "   and (SIDTipoSoluzione3 = '" & GUID_NULLO.ToString & "'"
                Tabella += " or SIDTipoSoluzione3 = @SIDTipoSoluzione3)"

              End If

              SqlCommand = New SqlCommand(Tabella, SqlConnection)
              SqlCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
              SqlCommand.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
              SqlCommand.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
              SqlCommand.Parameters.AddWithValue("@SIDTipoSoluzione1", SIDTipoSoluzione1)
              SqlCommand.Parameters.AddWithValue("@SIDTipoSoluzione2", SIDTipoSoluzione2)
              SqlCommand.Parameters.AddWithValue("@SIDTipoSoluzione3", SIDTipoSoluzione3)

              Try
                SqlDataReader = SqlCommand.ExecuteReader()

              Catch oExcept As Exception
                Errore = True
                ' Unlike level 1, a failure here must overwrite a True already earned, so the flag
                ' is cleared explicitly.
                TrovatoTipoProblema = False

              End Try

              If Errore = False Then
                With SqlDataReader

                  If .HasRows Then
                    .Read()

                    IndiceColonna = 0

                    SIDTipoSoluzione = .GetGuid(IndiceColonna)

                    If SIDTipoSoluzione = GUID_NULLO Then

                      TrovatoTipoProblema = True

                    ElseIf SIDTipoSoluzione2 = GUID_NULLO Then

                      If SIDTipoSoluzione = SIDTipoSoluzione1 Then

                        TrovatoTipoProblema = True

                      Else

                        TrovatoTipoProblema = False

                      End If

                    ElseIf SIDTipoSoluzione3 = GUID_NULLO Then

                      If SIDTipoSoluzione = SIDTipoSoluzione2 Then

                        TrovatoTipoProblema = True

                      Else

                        TrovatoTipoProblema = False

                      End If

                    Else

                      If SIDTipoSoluzione = SIDTipoSoluzione3 Then

                        TrovatoTipoProblema = True

                      Else

                        TrovatoTipoProblema = False

                      End If

                    End If

                  Else

                    ' A missing level-2 row turns the earlier True into False, which also keeps
                    ' level 3 from running.
                    TrovatoTipoProblema = False

                  End If

                  .Close()

                End With

              End If

            End If

            ' This test follows the level-2 block rather than sitting inside it, so level 3 also
            ' runs when level 2 was skipped. For example, with SIDTipoProblema2 = GUID_NULLO and
            ' SIDTipoProblema3 = X, @SIDTipoProblema2 is bound to GUID_NULLO, and only level-3
            ' rows stored with GUID_NULLO in SIDTipoProblema2 can match.
            If TrovatoTipoProblema = True Then

              If SIDTipoProblema3 <> GUID_NULLO Then

                ' Clears the value read at the previous level before the level-3 lookup.
                SIDTipoSoluzione = GUID_NULLO

                If SIDTipoSoluzione2 = GUID_NULLO Then

                  Tabella = "select SIDTipoSoluzione1"
                  ' The level-3 table is keyed on all three problem GUIDs, with the same depth
                  ' rule and wildcard filters as the shallower levels.
                  Tabella += " from TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione"
                  Tabella += " where SIDOrganizzazione = @SIDOrganizzazione"
                  Tabella += "   and SIDTipoProblema1 = @SIDTipoProblema1"
                  Tabella += "   and SIDTipoProblema2 = @SIDTipoProblema2"
                  Tabella += "   and SIDTipoProblema3 = @SIDTipoProblema3"
                  Tabella += "   and (SIDTipoSoluzione1 = '" & GUID_NULLO.ToString & "'"
                  Tabella += " or SIDTipoSoluzione1 = @SIDTipoSoluzione1)"

                ElseIf SIDTipoSoluzione3 = GUID_NULLO Then

                  Tabella = "select SIDTipoSoluzione2"
                  Tabella += " from TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione"
                  Tabella += " where SIDOrganizzazione = @SIDOrganizzazione"
                  Tabella += "   and SIDTipoProblema1 = @SIDTipoProblema1"
                  Tabella += "   and SIDTipoProblema2 = @SIDTipoProblema2"
                  Tabella += "   and SIDTipoProblema3 = @SIDTipoProblema3"
                  Tabella += "   and (SIDTipoSoluzione1 = '" & GUID_NULLO.ToString & "'"
                  Tabella += " or SIDTipoSoluzione1 = @SIDTipoSoluzione1)"
                  Tabella += "   and (SIDTipoSoluzione2 = '" & GUID_NULLO.ToString & "'"
                  Tabella += " or SIDTipoSoluzione2 = @SIDTipoSoluzione2)"

                Else

                  Tabella = "select SIDTipoSoluzione3"
                  Tabella += " from TipiProblema3TipiSoluzioneAutorizzatiDisapprovazione"
                  Tabella += " where SIDOrganizzazione = @SIDOrganizzazione"
                  Tabella += "   and SIDTipoProblema1 = @SIDTipoProblema1"
                  Tabella += "   and SIDTipoProblema2 = @SIDTipoProblema2"
                  Tabella += "   and SIDTipoProblema3 = @SIDTipoProblema3"
                  Tabella += "   and (SIDTipoSoluzione1 = '" & GUID_NULLO.ToString & "'"
                  Tabella += " or SIDTipoSoluzione1 = @SIDTipoSoluzione1)"
                  Tabella += "   and (SIDTipoSoluzione2 = '" & GUID_NULLO.ToString & "'"
                  Tabella += " or SIDTipoSoluzione2 = @SIDTipoSoluzione2)"
                  Tabella += "   and (SIDTipoSoluzione3 = '" & GUID_NULLO.ToString & "'"
                  Tabella += " or SIDTipoSoluzione3 = @SIDTipoSoluzione3)"

                End If

                SqlCommand = New SqlCommand(Tabella, SqlConnection)
                SqlCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                SqlCommand.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                SqlCommand.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
                SqlCommand.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3)
                SqlCommand.Parameters.AddWithValue("@SIDTipoSoluzione1", SIDTipoSoluzione1)
                SqlCommand.Parameters.AddWithValue("@SIDTipoSoluzione2", SIDTipoSoluzione2)
                SqlCommand.Parameters.AddWithValue("@SIDTipoSoluzione3", SIDTipoSoluzione3)

                Try
                  SqlDataReader = SqlCommand.ExecuteReader()

                Catch oExcept As Exception
                  Errore = True
                  ' A failed level-3 query clears a True earned at the earlier levels.
                  TrovatoTipoProblema = False

                End Try

                If Errore = False Then
                  With SqlDataReader

                    If .HasRows Then
                      .Read()

                      IndiceColonna = 0

                      SIDTipoSoluzione = .GetGuid(IndiceColonna)

                      If SIDTipoSoluzione = GUID_NULLO Then

                        TrovatoTipoProblema = True

                      ElseIf SIDTipoSoluzione2 = GUID_NULLO Then

                        If SIDTipoSoluzione = SIDTipoSoluzione1 Then

                          TrovatoTipoProblema = True

                        Else

                          TrovatoTipoProblema = False

                        End If

                      ElseIf SIDTipoSoluzione3 = GUID_NULLO Then

                        If SIDTipoSoluzione = SIDTipoSoluzione2 Then

                          TrovatoTipoProblema = True

                        Else

                          TrovatoTipoProblema = False

                        End If

                      Else

                        If SIDTipoSoluzione = SIDTipoSoluzione3 Then

                          TrovatoTipoProblema = True

                        Else

                          TrovatoTipoProblema = False

                        End If

                      End If

                    Else

                      ' No level-3 row means the full chain is not authorized.
                      TrovatoTipoProblema = False

                    End If

                    ' Closing this reader leaves the connection free for the Finally block to
                    ' close.
                    .Close()

                  End With

                End If

              End If

            End If

          End If

        End If

      End If

    End If

    Finally
      ' Runs on every path after a successful Open, including when a reader call throws outside
      ' the inner Try blocks.
      SqlConnection.Close()
    End Try

    ' The result is False when SIDTipoSoluzione1 equals GUID_SISTEMA or when a level query
    ' fails. It is True at once when SIDTipoProblema1 is GUID_NULLO. Otherwise it is the outcome
    ' of the last level checked.
    FNTipoProblemaTipoSoluzioneAutorizzatoDisapprovazione = TrovatoTipoProblema

  End Function

#End Region

#Region "FNTipoProblemaTipoSospensioneAutorizzato"

  ''' <summary>
  ''' DataAccessKind.Read allows the lookups through the context connection. The result is True when
  ''' SIDTipoProblema1 is GUID_NULLO, or when each level down to the last non-null problem has a row
  ''' whose SIDSospensione is GUID_NULLO or equals the requested suspension.
  ''' </summary>
  <SqlFunction(DataAccess:=DataAccessKind.Read)> _
  Public Shared Function FNTipoProblemaTipoSospensioneAutorizzato _
  (ByVal SIDOrganizzazione As SqlTypes.SqlGuid, _
  ByVal SIDTipoProblema1 As SqlTypes.SqlGuid, _
  ByVal SIDTipoProblema2 As SqlTypes.SqlGuid, _
  ByVal SIDTipoProblema3 As SqlTypes.SqlGuid, _
  ByVal SIDSospensione As SqlTypes.SqlGuid) As SqlTypes.SqlBoolean

    Dim SqlCommand As SqlCommand = Nothing
    Dim SqlConnection As SqlConnection
    Dim SqlDataReader As SqlDataReader = Nothing

    Dim sTabella As String
    Dim bErrore As Boolean

    ' Starts False, so a level-1 query that throws returns False.
    Dim sTrovatoTipoProblema As SqlTypes.SqlBoolean

    Dim IndiceColonna As Integer

    'Setto i parametri di ritorno
    sTrovatoTipoProblema = False

    ' Setto le variabili
    sTabella = ""
    ' Never reset after being set, so a failed query stops every later level.
    bErrore = False

    'Setto le variabili locali
    IndiceColonna = 0

    ' Apertura della connessione
    SqlConnection = New SqlConnection("context connection=true")
    SqlConnection.Open()
    Try

    ' No level-1 problem means no restriction, so True is returned without querying, whatever the
    ' deeper problem GUIDs are.
    If SIDTipoProblema1 = GUID_NULLO Then
      sTrovatoTipoProblema = True
    Else

      sTabella = "select SIDSospensione"
      sTabella += " from TipiProblema1TipiSospensioneAutorizzati"
      sTabella += " where SIDOrganizzazione = @SIDOrganizzazione"
      sTabella += "   and SIDTipoProblema1 = @SIDTipoProblema1"
      ' A stored GUID_NULLO suspension is a wildcard row that authorizes every suspension for this
      ' problem.
      sTabella += "   and (SIDSospensione = '" & GUID_NULLO.ToString & "'"
      sTabella += "    or SIDSospensione = @SIDSospensione)"

      SqlCommand = New SqlCommand(sTabella, SqlConnection)
      SqlCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
      SqlCommand.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
      SqlCommand.Parameters.AddWithValue("@SIDSospensione", SIDSospensione)

      Try
        SqlDataReader = SqlCommand.ExecuteReader()

      Catch oExcept As Exception
        bErrore = True

      End Try

      If bErrore = False Then
        With SqlDataReader

          ' Only the existence of a matching row matters; no column is read, so one row and many
          ' rows give the same answer.
          If .HasRows Then
            sTrovatoTipoProblema = True

          Else
            sTrovatoTipoProblema = False

          End If

          ' The reader must be closed before another command runs on the context connection.
          .Close()

        End With

        If sTrovatoTipoProblema = True Then

          ' Here the level-3 test is nested inside this block. If SIDTipoProblema2 is GUID_NULLO,
          ' SIDTipoProblema3 is never checked and the level-1 answer is returned.
          If SIDTipoProblema2 <> GUID_NULLO Then

            ' The flag is reset before the query, so a failure below leaves False instead of the
            ' level-1 True.
            sTrovatoTipoProblema = False

            sTabella = "select SIDSospensione"
            ' The level-2 table is keyed on both problem GUIDs, so a wildcard here applies only to
            ' this problem pair.
            sTabella += " from TipiProblema2TipiSospensioneAutorizzati"
            sTabella += " where SIDOrganizzazione = @SIDOrganizzazione"
            sTabella += "   and SIDTipoProblema1 = @SIDTipoProblema1"
            sTabella += "   and SIDTipoProblema2 = @SIDTipoProblema2"
            sTabella += "   and (SIDSospensione = '" & GUID_NULLO.ToString & "'"
            sTabella += "    or SIDSospensione = @SIDSospensione)"

            SqlCommand = New SqlCommand(sTabella, SqlConnection)
            SqlCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            SqlCommand.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
            SqlCommand.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
            SqlCommand.Parameters.AddWithValue("@SIDSospensione", SIDSospensione)

            Try
              SqlDataReader = SqlCommand.ExecuteReader()

            Catch oExcept As Exception
              bErrore = True

            End Try

            If bErrore = False Then
              With SqlDataReader

                If .HasRows Then
                  ' A match at level 2 keeps the chain authorized and lets level 3 be considered.
                  sTrovatoTipoProblema = True

                Else
                  sTrovatoTipoProblema = False

                End If

                .Close()

              End With

              If sTrovatoTipoProblema = True Then

                If SIDTipoProblema3 <> GUID_NULLO Then

                  ' The flag is reset again so that a failed or empty level-3 lookup returns
                  ' False.
                  sTrovatoTipoProblema = False

                  sTabella = "select SIDSospensione"
                  sTabella += " from TipiProblema3TipiSospensioneAutorizzati"
                  sTabella += " where SIDOrganizzazione = @SIDOrganizzazione"
                  sTabella += "   and SIDTipoProblema1 = @SIDTipoProblema1"
                  sTabella += "   and SIDTipoProblema2 = @SIDTipoProblema2"
                  sTabella += "   and SIDTipoProblema3 = @SIDTipoProblema3"
                  sTabella += "   and (SIDSospensione = '" & GUID_NULLO.ToString & "'"
                  sTabella += "    or SIDSospensione = @SIDSospensione)"

                  SqlCommand = New SqlCommand(sTabella, SqlConnection)
                  SqlCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                  SqlCommand.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                  SqlCommand.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
                  SqlCommand.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3)
                  SqlCommand.Parameters.AddWithValue("@SIDSospensione", SIDSospensione)

                  Try
                    SqlDataReader = SqlCommand.ExecuteReader()

                  Catch oExcept As Exception
                    bErrore = True

                  End Try

                  If bErrore = False Then
                    With SqlDataReader

                      ' A matching level-3 row is the last condition, so its presence alone
                      ' decides the final answer.
                      If .HasRows Then
                        sTrovatoTipoProblema = True

                      Else
                        sTrovatoTipoProblema = False

                      End If

                      .Close()

                    End With
                  End If
                End If
              End If
            End If
          End If
        End If
      End If
    End If

    Finally
      ' Closes the context connection on every path after it opened.
      SqlConnection.Close()
    End Try

    ' The result is the outcome of the deepest level reached, or False as soon as a level has no
    ' row or its query fails.
    FNTipoProblemaTipoSospensioneAutorizzato = sTrovatoTipoProblema

  End Function

#End Region


End Class
