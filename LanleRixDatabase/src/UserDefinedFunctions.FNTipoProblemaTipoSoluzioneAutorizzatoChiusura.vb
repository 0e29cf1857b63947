' Decides, inside SQL Server as a CLR scalar function, whether closing something with a given
' chain of up to three problem types and up to three solution types is authorized for an
' organization, and returns the answer as a SqlBoolean. One context connection is opened, and up
' to three lookups run in sequence against one authorization table per problem level. Level 1 is
' queried first; level 2 and level 3 are queried only when their problem type is not GUID_NULLO
' and the previous level already produced True. Each lookup picks the deepest solution column to
' check, based on which solution arguments are GUID_NULLO, and treats a stored GUID_NULLO as a
' wildcard. The running result rtnValue is the only state carried from one level to the next, and
' each reader is closed before the next command runs on the shared connection.
Option Explicit On 

Imports Microsoft.SqlServer.Server
Imports System
Imports System.Data
Imports System.Data.SqlTypes
Imports System.Data.SqlClient

Partial Public Class UserDefinedFunctions

#Region " Funzioni per la gestione del modulo [TipiProblema1TipiSoluzioneAutorizzatiChiusura] "

    ''' <summary>
    ''' Declared with DataAccessKind.Read because it reads tables through the context connection;
    ''' SQL Server refuses data access from a CLR function that lacks it. Returns False when
    ''' SIDTipoSoluzione1 equals GUID_SISTEMA, when a query fails, or when a checked level has no
    ''' qualifying row. Returns True at once when SIDTipoProblema1 is GUID_NULLO. Otherwise it
    ''' returns True only when every checked level finds a row. An absent level is expressed by
    ''' passing GUID_NULLO, and every branch compares against that value.
    ''' </summary>
    <Microsoft.SqlServer.Server.SqlFunction(DataAccess:=DataAccessKind.Read)> _
    Public Shared Function FNTipoProblemaTipoSoluzioneAutorizzatoChiusura(ByVal SIDOrganizzazione As SqlGuid, ByVal SIDTipoProblema1 As SqlGuid, ByVal SIDTipoProblema2 As SqlGuid, ByVal SIDTipoProblema3 As SqlGuid, ByVal SIDTipoSoluzione1 As SqlGuid, ByVal SIDTipoSoluzione2 As SqlGuid, ByVal SIDTipoSoluzione3 As SqlGuid) As SqlBoolean

        ' cmdTABELLA and rstTABELLA are reused for each level. A new command replaces the previous
        ' one, and the previous level's reader is already closed by the time the next command
        ' executes.
        Dim cmdTABELLA As SqlClient.SqlCommand
        Dim conTABELLA As SqlClient.SqlConnection
        Dim rstTABELLA As SqlClient.SqlDataReader
        Dim rtnValue As SqlTypes.SqlBoolean
        Dim sqlSTRINGA As String
        ' erroreSQL records a failed ExecuteReader. Every later step is nested under a test of it,
        ' so once a query fails no further query runs.
        Dim erroreSQL As Boolean
        Dim valoreGUID As Guid
        ' rigaUltima serves only as the column ordinal passed to GetGuid and stays 0, the position
        ' of the single column in every select list.
        Dim rigaUltima As Integer

        ' False is the default outcome. It is what comes back when SIDTipoSoluzione1 equals
        ' GUID_SISTEMA, because that case enters no branch. It is also what comes back when the
        ' level-1 query throws, because that catch does not touch rtnValue.
        rtnValue = False
        cmdTABELLA = Nothing
        rstTABELLA = Nothing
        sqlSTRINGA = ""
        erroreSQL = False
        valoreGUID = AAA_Funzioni_Visual_Basic.GUID_NULLO
        rigaUltima = 0

        ' The context connection runs inside the calling session instead of opening a new network
        ' connection, so the lookups see the same data and transaction as the statement that
        ' invokes the function. It allows only one open reader at a time, which is why each reader
        ' is closed before the next command executes.
        conTABELLA = New System.Data.SqlClient.SqlConnection("context connection=true")
        ' Open is called before the Try, so if opening fails the Finally never runs and the
        ' exception reaches the caller directly.
        conTABELLA.Open()
        ' This Try has no Catch. Exceptions other than those from ExecuteReader, such as one
        ' raised by Read or GetGuid, surface in SQL Server as an error from the function; the
        ' Finally only makes sure the connection is closed.
        Try

        ' ###########################################################################
        ' Verifico se è ammessa la cancellazione di quel determinatao tipo problema...
        ' ... se il tipo soluzione nuova è di SISTEMA NON bisogna fare di seguito il controllo!!! ...
        ' verifico se il tipo di problema è oppure no modificabile dall'utente -> il controllo va comunque fatto!!!
        ' ###########################################################################

        ' ###########################################################################
        ' nel caso di tipo soluzione nuova diversa da quella di SISTEMA...
        ' ###########################################################################
        If SIDTipoSoluzione1 <> AAA_Funzioni_Visual_Basic.GUID_SISTEMA Then
            ' ###########################################################################
            ' nel caso di tipo problema primo livello di NULLO la ragoine della chiusura può non essere presente...
            ' ###########################################################################
            If SIDTipoProblema1 = AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                ' With no level-1 problem type nothing is looked up. The level-2 and level-3
                ' checks are skipped too, because they sit inside the Else branch, so the result
                ' is True whatever the solution and deeper problem arguments hold.
                rtnValue = True
            Else
                ' ###########################################################################
                ' nel caso di secondo tipo soluzione NULLO...
                ' ###########################################################################
                If SIDTipoSoluzione2 = AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                    ' Only the first solution level is given. The level-1 row must match the
                    ' organization and the problem type, and its SIDTipoSoluzione1 must be either
                    ' this solution or GUID_NULLO. The branch is chosen by SIDTipoSoluzione2
                    ' alone, so a non-null SIDTipoSoluzione3 with a null SIDTipoSoluzione2 still
                    ' lands here and is ignored. Example: Sol1 = A and Sol2 = GUID_NULLO. A stored
                    ' row with SIDTipoSoluzione1 = GUID_NULLO authorizes any first-level solution
                    ' for this problem type; a row holding A authorizes A only.
                    sqlSTRINGA = "select SIDTipoSoluzione1"
                    sqlSTRINGA &= " from TipiProblema1TipiSoluzioneAutorizzatiChiusura"
                    sqlSTRINGA &= " where SIDOrganizzazione = @SIDOrganizzazione"
                    sqlSTRINGA &= "   and SIDTipoProblema1 = @SIDTipoProblema1"
                    sqlSTRINGA &= "   and (SIDTipoSoluzione1 = @GUIDNullo or SIDTipoSoluzione1 = @SIDTipoSoluzione1)"

                    ' ###########################################################################
                    ' nel caso di terzo tipo soluzione NULLO...
                    ' ###########################################################################
                ElseIf SIDTipoSoluzione3 = AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                    ' Two solution levels are given. Both stored columns must equal their argument
                    ' or GUID_NULLO, and SIDTipoSoluzione2 is selected because it is the deepest
                    ' column checked. Example: Sol1 = A, Sol2 = B. Rows (A, B), (A, GUID_NULLO),
                    ' (GUID_NULLO, B) and (GUID_NULLO, GUID_NULLO) all qualify, while (A, C) does
                    ' not.
                    sqlSTRINGA = "select SIDTipoSoluzione2"
                    sqlSTRINGA &= " from TipiProblema1TipiSoluzioneAutorizzatiChiusura"
                    sqlSTRINGA &= " where SIDOrganizzazione = @SIDOrganizzazione"
                    sqlSTRINGA &= "   and SIDTipoProblema1 = @SIDTipoProblema1"
                    sqlSTRINGA &= "   and (SIDTipoSoluzione1 = @GUIDNullo or SIDTipoSoluzione1 = @SIDTipoSoluzione1)"
                    sqlSTRINGA &= "   and (SIDTipoSoluzione2 = @GUIDNullo or SIDTipoSoluzione2 = @SIDTipoSoluzione2)"

                    ' ###########################################################################
                    ' nel caso in cui ci siano tutti i tre tipi soluzione definiti...
                    ' ###########################################################################
                Else
                    ' All three solution levels are given. Each stored solution column must match
                    ' its argument or be GUID_NULLO, and SIDTipoSoluzione3 is the value read back.
                    sqlSTRINGA = "select SIDTipoSoluzione3"
                    sqlSTRINGA &= " from TipiProblema1TipiSoluzioneAutorizzatiChiusura"
                    sqlSTRINGA &= " where SIDOrganizzazione = @SIDOrganizzazione"
                    sqlSTRINGA &= "   and SIDTipoProblema1 = @SIDTipoProblema1"
                    sqlSTRINGA &= "   and (SIDTipoSoluzione1 = @GUIDNullo or SIDTipoSoluzione1 = @SIDTipoSoluzione1)"
                    sqlSTRINGA &= "   and (SIDTipoSoluzione2 = @GUIDNullo or SIDTipoSoluzione2 = @SIDTipoSoluzione2)"
                    sqlSTRINGA &= "   and (SIDTipoSoluzione3 = @GUIDNullo or SIDTipoSoluzione3 = @SIDTipoSoluzione3)"
                End If

                ' All six parameters are added whichever statement was built. A parameter the
                ' chosen statement does not reference has no effect on the rows it returns.
                ' AddWithValue takes the uniqueidentifier type from the SqlGuid values.
                cmdTABELLA = New System.Data.SqlClient.SqlCommand(sqlSTRINGA, conTABELLA)
                cmdTABELLA.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                cmdTABELLA.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                ' @GUIDNullo lets the WHERE accept stored wildcard rows. It is the same constant
                ' the arguments are compared against in code, so the query and the checks that
                ' follow agree on what counts as "no value".
                cmdTABELLA.Parameters.AddWithValue("@GUIDNullo", AAA_Funzioni_Visual_Basic.GUID_NULLO)
                cmdTABELLA.Parameters.AddWithValue("@SIDTipoSoluzione1", SIDTipoSoluzione1)
                cmdTABELLA.Parameters.AddWithValue("@SIDTipoSoluzione2", SIDTipoSoluzione2)
                cmdTABELLA.Parameters.AddWithValue("@SIDTipoSoluzione3", SIDTipoSoluzione3)

                Try
                    rstTABELLA = cmdTABELLA.ExecuteReader()
                Catch ex As Exception
                    ' The failure is swallowed instead of rethrown. Reading and all deeper levels
                    ' sit under Not erroreSQL, so the function returns the initial False.
                    erroreSQL = True
                End Try

                ' The WHERE already limits the selected column to GUID_NULLO or the caller's
                ' value. Any returned row therefore passes the comparisons below, so in effect
                ' HasRows decides this level.
                If Not erroreSQL Then
                    With rstTABELLA
                        ' ###########################################################################
                        ' è stato trovato il record di interesse -> può essere presente anche con valore GUID NULLO...
                        ' ###########################################################################
                        If .HasRows Then
                            ' Only the first row is examined, and the select has no ORDER BY. When
                            ' several rows qualify, for example an exact row and a GUID_NULLO row,
                            ' SQL Server decides which comes first. Either one leads to True
                            ' below.
                            .Read()

                            rigaUltima = 0
                            ' Column 0 is the only column selected. Because the WHERE compares
                            ' that column with "=", rows holding SQL NULL in it are excluded, so
                            ' GetGuid is not handed a NULL from that column.
                            valoreGUID = .GetGuid(rigaUltima)

                            ' ###########################################################################
                            ' ammessa la possibilità del valore NULLO della soluzione di 1° livello...
                            ' ###########################################################################
                            If valoreGUID = AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                                ' GUID_NULLO here is the wildcard stored in whichever column the
                                ' branch selected, not necessarily the first-level solution
                                ' column.
                                rtnValue = True
                            Else
                                ' ###########################################################################
                                ' nel caso di secondo tipo soluzione NULLO...
                                ' ###########################################################################
                                If SIDTipoSoluzione2 = AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                                    ' The test on SIDTipoSoluzione2 and SIDTipoSoluzione3 repeats
                                    ' the choice made when the query was built, so valoreGUID is
                                    ' compared with the argument for the same column that was
                                    ' selected. Here that column is SIDTipoSoluzione1.
                                    If valoreGUID = SIDTipoSoluzione1 Then
                                        rtnValue = True
                                    Else
                                        rtnValue = False
                                    End If

                                    ' ###########################################################################
                                    ' nel caso di terzo tipo soluzione NULLO...
                                    ' ###########################################################################
                                ElseIf SIDTipoSoluzione3 = AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                                    ' Two-level case: valoreGUID came from SIDTipoSoluzione2, so
                                    ' it is compared with the second solution argument.
                                    If valoreGUID = SIDTipoSoluzione2 Then
                                        rtnValue = True
                                    Else
                                        rtnValue = False
                                    End If

                                    ' ###########################################################################
                                    ' nel caso di tutti i tre tipi soluzione definiti...
                                    ' ###########################################################################
                                Else
                                    ' Three-level case: valoreGUID came from SIDTipoSoluzione3 and
                                    ' is compared with the third solution argument.
                                    If valoreGUID = SIDTipoSoluzione3 Then
                                        rtnValue = True
                                    Else
                                        rtnValue = False
                                    End If

                                End If
                            End If

                            ' ###########################################################################
                            ' non è stato trovata alcuna possibilità di chiusura...
                            ' ###########################################################################
                        Else
                            ' No qualifying row means the organization has no level-1
                            ' authorization for this combination. The closure is refused, and
                            ' levels 2 and 3 are not queried because they require rtnValue to be
                            ' True.
                            rtnValue = False
                        End If
                        ' Closing the reader frees the context connection for the level-2 and
                        ' level-3 commands. They would fail while this reader is still open on it.
                        .Close()
                    End With

                    ' ###########################################################################
                    ' se il tipo soluzione è ammessa si controlla il 2° livello del tipo problema!!!
                    ' ###########################################################################
                    If rtnValue = True Then

                        ' ###########################################################################
                        ' 2° LIVELLO...
                        ' se il tipo problema è da verificare -> si controlla se esiste alcuna possibilità!!!
                        ' così come per il tipo soluzione, nel caso non sia presente alcuna possibilità di chiusura...
                        ' ... viene resitutita FALSE (cancellazione non ammessa)!!!
                        ' ###########################################################################
                        If SIDTipoProblema2 <> AAA_Funzioni_Visual_Basic.GUID_NULLO Then

                            ' ###########################################################################
                            ' vengono azzerati i valori delle GUID...
                            ' ###########################################################################
                            valoreGUID = AAA_Funzioni_Visual_Basic.GUID_NULLO

                            ' ###########################################################################
                            ' nel caso di secondo tipo soluzione NULLO...
                            ' ###########################################################################
                            If SIDTipoSoluzione2 = AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                                ' The level-2 lookup uses the level-2 table and also requires
                                ' SIDTipoProblema1 and SIDTipoProblema2 to match. The choice among
                                ' the three statements follows the same rule on SIDTipoSoluzione2
                                ' and SIDTipoSoluzione3 as at level 1. When SIDTipoProblema2 is
                                ' GUID_NULLO this whole block is skipped, and rtnValue keeps the
                                ' True from level 1.
                                sqlSTRINGA = "select SIDTipoSoluzione1"
                                sqlSTRINGA &= " from TipiProblema2TipiSoluzioneAutorizzatiChiusura"
                                sqlSTRINGA &= " where SIDOrganizzazione = @SIDOrganizzazione"
                                sqlSTRINGA &= "   and SIDTipoProblema1 = @SIDTipoProblema1"
                                sqlSTRINGA &= "   and SIDTipoProblema2 = @SIDTipoProblema2"
                                sqlSTRINGA &= "   and (SIDTipoSoluzione1 = @GUIDNullo or SIDTipoSoluzione1 = @SIDTipoSoluzione1)"

                                ' ###########################################################################
                                ' nel caso di terzo tipo soluzione NULLO...
                                ' ###########################################################################
                            ElseIf SIDTipoSoluzione3 = AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                                ' Two solution levels given: the stored first and second solution
                                ' columns must each match or be GUID_NULLO, and the second is read
                                ' back.
                                sqlSTRINGA = "select SIDTipoSoluzione2"
                                sqlSTRINGA &= " from TipiProblema2TipiSoluzioneAutorizzatiChiusura"
                                sqlSTRINGA &= " where SIDOrganizzazione = @SIDOrganizzazione"
                                sqlSTRINGA &= "   and SIDTipoProblema1 = @SIDTipoProblema1"
                                sqlSTRINGA &= "   and SIDTipoProblema2 = @SIDTipoProblema2"
                                sqlSTRINGA &= "   and (SIDTipoSoluzione1 = @GUIDNullo or SIDTipoSoluzione1 = @SIDTipoSoluzione1)"
                                sqlSTRINGA &= "   and (SIDTipoSoluzione2 = @GUIDNullo or SIDTipoSoluzione2 = @SIDTipoSoluzione2)"

                                ' ###########################################################################
                                ' nel caso in cui ci siano tutti i tre tipi soluzione definiti...
                                ' ###########################################################################
                            Else
                                ' All three solution levels given: every stored solution column
                                ' must match or be GUID_NULLO, and the third is read back.
                                sqlSTRINGA = "select SIDTipoSoluzione3"
                                sqlSTRINGA &= " from TipiProblema2TipiSoluzioneAutorizzatiChiusura"
                                sqlSTRINGA &= " where SIDOrganizzazione = @SIDOrganizzazione"
                                sqlSTRINGA &= "   and SIDTipoProblema1 = @SIDTipoProblema1"
                                sqlSTRINGA &= "   and SIDTipoProblema2 = @SIDTipoProblema2"
                                sqlSTRINGA &= "   and (SIDTipoSoluzione1 = @GUIDNullo or SIDTipoSoluzione1 = @SIDTipoSoluzione1)"
                                sqlSTRINGA &= "   and (SIDTipoSoluzione2 = @GUIDNullo or SIDTipoSoluzione2 = @SIDTipoSoluzione2)"
                                sqlSTRINGA &= "   and (SIDTipoSoluzione3 = @GUIDNullo or SIDTipoSoluzione3 = @SIDTipoSoluzione3)"
                            End If

                            ' A new command replaces the level-1 one. The level-1 reader is
                            ' already closed, so this command can execute on the same connection.
                            cmdTABELLA = New System.Data.SqlClient.SqlCommand(sqlSTRINGA, conTABELLA)
                            cmdTABELLA.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                            cmdTABELLA.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                            ' Added only from level 2 on, because the level-1 statements do not
                            ' filter on the second problem type.
                            cmdTABELLA.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
                            cmdTABELLA.Parameters.AddWithValue("@GUIDNullo", AAA_Funzioni_Visual_Basic.GUID_NULLO)
                            cmdTABELLA.Parameters.AddWithValue("@SIDTipoSoluzione1", SIDTipoSoluzione1)
                            cmdTABELLA.Parameters.AddWithValue("@SIDTipoSoluzione2", SIDTipoSoluzione2)
                            cmdTABELLA.Parameters.AddWithValue("@SIDTipoSoluzione3", SIDTipoSoluzione3)

                            Try
                                rstTABELLA = cmdTABELLA.ExecuteReader()
                            Catch ex As Exception
                                ' rtnValue is True on entry here, so unlike level 1 the catch must
                                ' reset it explicitly.
                                erroreSQL = True
                                ' With rtnValue forced to False, the level-3 test below fails, and
                                ' a query error at level 2 refuses the closure instead of falling
                                ' through.
                                rtnValue = False
                            End Try

                            If Not erroreSQL Then
                                With rstTABELLA
                                    ' ###########################################################################
                                    ' è stato trovato il record di interesse -> può essere presente anche con valore GUID NULLO...
                                    ' ###########################################################################
                                    If .HasRows Then
                                        ' The same first-row rule as level 1 applies: whichever
                                        ' qualifying row comes first, exact or GUID_NULLO, is
                                        ' accepted by the checks below.
                                        .Read()

                                        rigaUltima = 0
                                        ' Again column 0 is the single selected column, and the
                                        ' "=" filters keep SQL NULL out of it.
                                        valoreGUID = .GetGuid(rigaUltima)

                                        ' ###########################################################################
                                        ' ammessa la possibilità del valore NULLO della soluzione di 1° livello...
                                        ' ###########################################################################
                                        If valoreGUID = AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                                            rtnValue = True
                                        Else
                                            ' ###########################################################################
                                            ' nel caso di secondo tipo soluzione NULLO...
                                            ' ###########################################################################
                                            If SIDTipoSoluzione2 = AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                                                ' Single-solution case at level 2: the value came
                                                ' from SIDTipoSoluzione1 and is compared with the
                                                ' first solution argument.
                                                If valoreGUID = SIDTipoSoluzione1 Then
                                                    rtnValue = True
                                                Else
                                                    rtnValue = False
                                                End If

                                                ' ###########################################################################
                                                ' nel caso di terzo tipo soluzione NULLO...
                                                ' ###########################################################################
                                            ElseIf SIDTipoSoluzione3 = AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                                                ' Two-solution case at level 2: the value came from
                                                ' SIDTipoSoluzione2.
                                                If valoreGUID = SIDTipoSoluzione2 Then
                                                    rtnValue = True
                                                Else
                                                    rtnValue = False
                                                End If

                                                ' ###########################################################################
                                                ' nel caso di tutti i tre tipi soluzione definiti...
                                                ' ###########################################################################
                                            Else
                                                ' Three-solution case at level 2: the value came
                                                ' from SIDTipoSoluzione3.
                                                If valoreGUID = SIDTipoSoluzione3 Then
                                                    rtnValue = True
                                                Else
                                                    rtnValue = False
                                                End If

                                            End If
                                        End If

                                        ' ###########################################################################
                                        ' non è stato trovata alcuna possibilità di chiusura...
                                        ' ###########################################################################
                                    Else
                                        ' A missing level-2 row overrides the level-1 success, and
                                        ' the level-3 test that follows then does nothing.
                                        rtnValue = False
                                    End If
                                    ' The reader must be closed before the level-3 command
                                    ' executes on the same context connection.
                                    .Close()
                                End With
                            End If
                        End If

                        ' ###########################################################################
                        ' 3° LIVELLO...
                        ' se il tipo problema è da verificare -> si controlla se esiste alcuna possibilità!!!
                        ' così come per il tipo soluzione, nel caso non sia presente alcuna possibilità di chiusura...
                        ' ... viene resitutita FALSE (cancellazione non ammessa)!!!
                        ' ###########################################################################
                        If rtnValue = True Then
                            ' Level 3 runs whenever level 1 succeeded, level 2 either succeeded or
                            ' was skipped, and SIDTipoProblema3 is set. It does not require
                            ' SIDTipoProblema2 to be set. In that case the query compares the
                            ' stored SIDTipoProblema2 with GUID_NULLO, so only level-3 rows stored
                            ' with a null second problem type match.
                            If SIDTipoProblema3 <> AAA_Funzioni_Visual_Basic.GUID_NULLO Then

                                ' ###########################################################################
                                ' vengono azzerati i valori delle GUID...
                                ' ###########################################################################
                                valoreGUID = AAA_Funzioni_Visual_Basic.GUID_NULLO

                                ' ###########################################################################
                                ' nel caso di secondo tipo soluzione NULLO...
                                ' ###########################################################################
                                If SIDTipoSoluzione2 = AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                                    ' The level-3 statements add SIDTipoProblema3 to the key, so a
                                    ' row must match all three problem levels of the organization
                                    ' plus the solution filters of the chosen depth.
                                    sqlSTRINGA = "select SIDTipoSoluzione1"
                                    sqlSTRINGA &= " from TipiProblema3TipiSoluzioneAutorizzatiChiusura"
                                    sqlSTRINGA &= " where SIDOrganizzazione = @SIDOrganizzazione"
                                    sqlSTRINGA &= "   and SIDTipoProblema1 = @SIDTipoProblema1"
                                    sqlSTRINGA &= "   and SIDTipoProblema2 = @SIDTipoProblema2"
                                    sqlSTRINGA &= "   and SIDTipoProblema3 = @SIDTipoProblema3"
                                    sqlSTRINGA &= "   and (SIDTipoSoluzione1 = @GUIDNullo or SIDTipoSoluzione1 = @SIDTipoSoluzione1)"

                                    ' ###########################################################################
                                    ' nel caso di terzo tipo soluzione NULLO...
                                    ' ###########################################################################
                                ElseIf SIDTipoSoluzione3 = AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                                    ' Two solution levels given: the first and second stored
                                    ' solutions must each match or be GUID_NULLO.
                                    sqlSTRINGA = "select SIDTipoSoluzione2"
                                    sqlSTRINGA &= " from TipiProblema3TipiSoluzioneAutorizzatiChiusura"
                                    sqlSTRINGA &= " where SIDOrganizzazione = @SIDOrganizzazione"
                                    sqlSTRINGA &= "   and SIDTipoProblema1 = @SIDTipoProblema1"
                                    sqlSTRINGA &= "   and SIDTipoProblema2 = @SIDTipoProblema2"
                                    sqlSTRINGA &= "   and SIDTipoProblema3 = @SIDTipoProblema3"
                                    sqlSTRINGA &= "   and (SIDTipoSoluzione1 = @GUIDNullo or SIDTipoSoluzione1 = @SIDTipoSoluzione1)"
                                    sqlSTRINGA &= "   and (SIDTipoSoluzione2 = @GUIDNullo or SIDTipoSoluzione2 = @SIDTipoSoluzione2)"

                                    ' ###########################################################################
                                    ' nel caso in cui ci siano tutti i tre tipi soluzione definiti...
                                    ' ###########################################################################
                                Else
                                    ' All three solution levels given: every stored solution
                                    ' column must match or be GUID_NULLO, and SIDTipoSoluzione3 is
                                    ' read back.
                                    sqlSTRINGA = "select SIDTipoSoluzione3"
                                    sqlSTRINGA &= " from TipiProblema3TipiSoluzioneAutorizzatiChiusura"
                                    sqlSTRINGA &= " where SIDOrganizzazione = @SIDOrganizzazione"
                                    sqlSTRINGA &= "   and SIDTipoProblema1 = @SIDTipoProblema1"
                                    sqlSTRINGA &= "   and SIDTipoProblema2 = @SIDTipoProblema2"
                                    sqlSTRINGA &= "   and SIDTipoProblema3 = @SIDTipoProblema3"
                                    sqlSTRINGA &= "   and (SIDTipoSoluzione1 = @GUIDNullo or SIDTipoSoluzione1 = @SIDTipoSoluzione1)"
                                    sqlSTRINGA &= "   and (SIDTipoSoluzione2 = @GUIDNullo or SIDTipoSoluzione2 = @SIDTipoSoluzione2)"
                                    sqlSTRINGA &= "   and (SIDTipoSoluzione3 = @GUIDNullo or SIDTipoSoluzione3 = @SIDTipoSoluzione3)"
                                End If

                                ' The level-2 reader is closed before this point, so the new
                                ' command can run. The parameter list now includes
                                ' @SIDTipoProblema3, which only the level-3 statements use.
                                cmdTABELLA = New System.Data.SqlClient.SqlCommand(sqlSTRINGA, conTABELLA)
                                cmdTABELLA.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                cmdTABELLA.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                                cmdTABELLA.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
                                cmdTABELLA.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3)
                                cmdTABELLA.Parameters.AddWithValue("@GUIDNullo", AAA_Funzioni_Visual_Basic.GUID_NULLO)
                                cmdTABELLA.Parameters.AddWithValue("@SIDTipoSoluzione1", SIDTipoSoluzione1)
                                cmdTABELLA.Parameters.AddWithValue("@SIDTipoSoluzione2", SIDTipoSoluzione2)
                                cmdTABELLA.Parameters.AddWithValue("@SIDTipoSoluzione3", SIDTipoSoluzione3)

                                Try
                                    rstTABELLA = cmdTABELLA.ExecuteReader()
                                Catch ex As Exception
                                    erroreSQL = True
                                    ' As at level 2, a failed query turns an earlier True into
                                    ' False, so errors never authorize a closure.
                                    rtnValue = False
                                End Try

                                If Not erroreSQL Then
                                    With rstTABELLA
                                        ' ###########################################################################
                                        ' è stato trovato il record di interesse -> può essere presente anche con valore GUID NULLO...
                                        ' ###########################################################################
                                        If .HasRows Then
                                            ' Only the first qualifying row is read. As at the
                                            ' other levels, any row that passed the WHERE leads to
                                            ' True.
                                            .Read()

                                            rigaUltima = 0
                                            ' Column 0 is the deepest solution column chosen for
                                            ' this call. The "=" filters guarantee it is not SQL
                                            ' NULL.
                                            valoreGUID = .GetGuid(rigaUltima)

                                            ' ###########################################################################
                                            ' ammessa la possibilità del valore NULLO della soluzione di 1° livello...
                                            ' ###########################################################################
                                            If valoreGUID = AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                                                ' A stored GUID_NULLO in the selected column
                                                ' authorizes any value of the corresponding solution
                                                ' argument at this problem depth.
                                                rtnValue = True
                                            Else
                                                ' ###########################################################################
                                                ' nel caso di secondo tipo soluzione NULLO...
                                                ' ###########################################################################
                                                If SIDTipoSoluzione2 = AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                                                    ' Single-solution case at level 3, compared with
                                                    ' SIDTipoSoluzione1.
                                                    If valoreGUID = SIDTipoSoluzione1 Then
                                                        rtnValue = True
                                                    Else
                                                        rtnValue = False
                                                    End If

                                                    ' ###########################################################################
                                                    ' nel caso di terzo tipo soluzione NULLO...
                                                    ' ###########################################################################
                                                ElseIf SIDTipoSoluzione3 = AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                                                    ' Two-solution case at level 3, compared with
                                                    ' SIDTipoSoluzione2.
                                                    If valoreGUID = SIDTipoSoluzione2 Then
                                                        rtnValue = True
                                                    Else
                                                        rtnValue = False
                                                    End If

                                                    ' ###########################################################################
                                                    ' nel caso di tutti i tre tipi soluzione definiti...
                                                    ' ###########################################################################
                                                Else
                                                    ' Three-solution case at level 3, compared with
                                                    ' SIDTipoSoluzione3.
                                                    If valoreGUID = SIDTipoSoluzione3 Then
                                                        rtnValue = True
                                                    Else
                                                        rtnValue = False
                                                    End If

                                                End If
                                            End If

                                            ' ###########################################################################
                                            ' non è stato trovata alcuna possibilità di chiusura...
                                            ' ###########################################################################
                                        Else
                                            ' No level-3 row refuses the closure even though the
                                            ' earlier levels matched.
                                            rtnValue = False
                                        End If
                                        ' The reader is closed here, ahead of the connection close
                                        ' in the Finally.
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
            ' Runs on every exit from the Try, including exceptions raised by Read or GetGuid, so
            ' the context connection is not left open when an error reaches SQL Server.
            conTABELLA.Close()
        End Try

        ' Assigning to the function name sets the return value. rtnValue is already a SqlBoolean,
        ' so SQL Server receives it as a bit result.
        FNTipoProblemaTipoSoluzioneAutorizzatoChiusura = rtnValue

    End Function

#End Region

End Class
