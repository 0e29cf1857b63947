' Runs four stored procedures against SQL Server and reports each outcome through shared class
' fields instead of a return value. The procedures are SPCentroCostoCreaOModifica,
' SPCentroCostoElimina, SPCentroSubCostoCreaOModifica and SPCentroSubCostoElimina, each named
' through Schema_internal. Every Sub follows the same path. It opens a connection built from
' NomeServer and NomeDataBase and checks in Sysobjects that the procedure exists. It then adds the
' @Ritorno and @StringaErrore output parameters and the inputs, executes, and turns the return
' code into ErroreFunzione_internal, NumeroErrore_internal and StringaErrore_internal. Each call
' overwrites those fields and the SQL helper fields, so a caller must read the outcome before the
' next call on the same instance.
Option Explicit On

Imports System.Data.SqlClient

Imports System.Reflection.MethodBase
Imports Microsoft.VisualBasic.CallType
Imports Microsoft.VisualBasic

Partial Public Class SP35

    '==========================================SPCentroCostoCreaOModifica350=========================================
    Friend Sub SPCentroCostoCreaOModifica350(ByVal NomeServer As String, _
                                             ByVal NomeDataBase As String, _
                                             ByVal SwTestaDirittiEsecuzione As Boolean, _
                                             ByVal SIDOrganizzazione As Guid, _
                                             ByVal SIDCentroCosto As Guid, _
                                             ByVal DescrizioneCentroCosto As String, _
                                             ByVal SwDisabled As Boolean _
                                             )

        ' The resolved procedure name drives three later steps: the existence check, the command
        ' text and the lookup of the error description. Changing the CodiceOggetto35 code
        ' therefore changes all three together.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPCentroCostoCreaOModifica).NomeOggetto
        ' The outcome fields are reset so a result left by an earlier call is never read as this
        ' one's. StringaErrore_internal is not reset here, but every exit path below assigns it.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' The connection is local to this call and is closed on every exit path except the one
        ' where Open itself fails, when there is nothing open to close.
        Dim DbConnessione As New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim DbComando As SqlClient.SqlCommand

        Try
            ' If Open fails the Sub leaves at once with the exception text,
            ' ErroreFunzione_internal True and NumeroErrore_internal still 0.
            DbConnessione.Open()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            Exit Sub
        End Try

        'Verifico se oggetto esistente
        StringaSQL_internal = "Select * from Sysobjects"
        ' object_id yields NULL for a name that does not exist, and no id equals NULL. The query
        ' then returns no row, so HasRows serves as the test for whether the procedure is
        ' available.
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

        DbComando = New SqlClient.SqlCommand(StringaSQL_internal, DbConnessione)
        ' The name is qualified with dbo, so a procedure that exists only under another schema is
        ' reported as unavailable.
        DbComando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

        Try
            ' A failing existence query jumps to the shared close label and the procedure is never
            ' run.
            TabellaSQL_internal = DbComando.ExecuteReader
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            GoTo ChiudiConnessione35
        End Try

        With TabellaSQL_internal
            If .HasRows Then
                StringaErrore_internal = ""
                ErroreFunzione_internal = False
            Else
                ErroreFunzione_internal = True
                StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            ' The reader is closed before the same connection runs the procedure, because a
            ' connection normally allows only one open reader at a time.
            .Close()
        End With

        ' When the procedure is missing, the resource message stays in StringaErrore_internal and
        ' NumeroErrore_internal stays 0.
        If ErroreFunzione_internal Then
            DbConnessione.Close()
            Exit Sub
        End If

        Try
            ' The first command is replaced, but the already open connection is reused. With
            ' CommandType.StoredProcedure, parameters are matched by name, so the order in which
            ' they are added below does not matter.
            DbComando = New SqlClient.SqlCommand(NomeComando_internal, DbConnessione)
            DbComando.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            GoTo ChiudiConnessione35
        End Try

        'Parametro di ritorno
        NomeParametroSQL_internal = "@Ritorno"
        TipoParametroSQL_internal = SqlDbType.Int
        ' @Ritorno is an output parameter and not the RETURN value. The procedure must declare it
        ' as OUTPUT, and it is sent with an initial value of 0.
        ParametroSQL_internal = DbComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = 0
        ParametroSQL_internal.Direction = ParameterDirection.Output

        'Parametro Stringa di Errore
        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        ParametroSQL_internal = DbComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' An output string parameter needs an explicit Size or execution fails. 4000 is the
        ' NVarChar maximum and caps the text the procedure can hand back.
        ParametroSQL_internal.Size = 4000
        ParametroSQL_internal.Value = ""
        ParametroSQL_internal.Direction = ParameterDirection.Output

        'Parametro SwTestaDirittiEsecuzione
        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = DbComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        DbComando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

        'Parametro SIDOrganizzazione
        NomeParametroSQL_internal = "@SIDOrganizzazione"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = DbComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        DbComando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

        'Parametro SIDCentroCosto
        NomeParametroSQL_internal = "@SIDCentroCosto"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = DbComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        DbComando.Parameters(NomeParametroSQL_internal).Value = SIDCentroCosto

        'Parametro Descrizione Centro Costo
        NomeParametroSQL_internal = "@DescrizioneCentroCosto"
        ' With no Size given, the provider sizes this non-Unicode parameter from the string passed
        ' in.
        TipoParametroSQL_internal = SqlDbType.VarChar
        ParametroSQL_internal = DbComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        DbComando.Parameters(NomeParametroSQL_internal).Value = DescrizioneCentroCosto


        'Parametro Disabled
        NomeParametroSQL_internal = "@SwDisabled"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = DbComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        DbComando.Parameters(NomeParametroSQL_internal).Value = SwDisabled

        Try
            ' Any execution error, including one raised inside the procedure, sets the fixed code
            ' 1001 with the exception text. It then jumps to close, which skips the description
            ' lookup, so the caller sees the raw message.
            DbComando.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione_internal = True
            NumeroErrore_internal = 1001
            StringaErrore_internal = ex.Message
            GoTo ChiudiConnessione35
        End Try

        Try
            ' If the output value cannot convert to Integer, for example when the procedure sets
            ' it to NULL, the code becomes -1.
            NumeroErrore_internal = DbComando.Parameters("@Ritorno").Value
        Catch ex As Exception
            NumeroErrore_internal = -1
            StringaErrore_internal = ex.Message
        End Try

        'Leggo Stringa errore
        Try
            ' This read also runs after the -1 case above. The text kept for -1 is therefore
            ' whatever the procedure returned in @StringaErrore, or an empty string if this read
            ' fails.
            StringaErrore_internal = DbComando.Parameters("@StringaErrore").Value
        Catch ex As Exception
            StringaErrore_internal = ""
        End Try

        ' Only a positive code means success. A code of 0, which is also the value sent in, or any
        ' negative code marks failure.
        If NumeroErrore_internal > 0 Then
            ErroreFunzione_internal = False
        Else
            ErroreFunzione_internal = True
        End If

        ' For every code except -1 and -2, the text is replaced by the description looked up by
        ' procedure name and code. For example, @Ritorno = 3 gives success with the description
        ' for 3, and 0 gives failure with the description for 0. This code never sets -2 itself,
        ' so that value can only come from the procedure.
        If Not NumeroErrore_internal = -1 And Not NumeroErrore_internal = -2 Then
            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
        End If

ChiudiConnessione35:
        ' This is the shared exit for failures after Open and for the normal path. The label is
        ' local to this Sub, so the next methods can reuse the same name.
        DbConnessione.Close()

        Exit Sub

    End Sub

    '==========================================SPCentroCostoElimina350=========================================
    Friend Sub SPCentroCostoElimina350(ByVal NomeServer As String, _
                                             ByVal NomeDataBase As String, _
                                             ByVal SwTestaDirittiEsecuzione As Boolean, _
                                             ByVal SIDOrganizzazione As Guid, _
                                             ByVal SIDCentroCosto As Guid _
                                             )

        ' Same sequence as SPCentroCostoCreaOModifica350, but the inputs are only the rights flag
        ' and the two identifiers, with no description and no SwDisabled.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPCentroCostoElimina).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim DbConnessione As New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim DbComando As SqlClient.SqlCommand

        Try
            DbConnessione.Open()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            ' Leaving here without Close is correct only because Open did not succeed.
            Exit Sub
        End Try

        'Verifico se oggetto esistente
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

        DbComando = New SqlClient.SqlCommand(StringaSQL_internal, DbConnessione)
        ' AddWithValue sends the bracketed name as a string parameter. Only the brackets and the
        ' dbo prefix are concatenated, and the name is not spliced into the SQL text.
        DbComando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

        Try
            TabellaSQL_internal = DbComando.ExecuteReader
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            GoTo ChiudiConnessione35
        End Try

        With TabellaSQL_internal
            ' A single matching row is enough. The columns of Sysobjects are never read.
            If .HasRows Then
                StringaErrore_internal = ""
                ErroreFunzione_internal = False
            Else
                ErroreFunzione_internal = True
                StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            .Close()
        End With

        ' The missing-procedure case closes the connection directly instead of going through the
        ' label, with the same effect.
        If ErroreFunzione_internal Then
            DbConnessione.Close()
            Exit Sub
        End If

        Try
            DbComando = New SqlClient.SqlCommand(NomeComando_internal, DbConnessione)
            DbComando.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            GoTo ChiudiConnessione35
        End Try

        'Parametro di ritorno
        NomeParametroSQL_internal = "@Ritorno"
        TipoParametroSQL_internal = SqlDbType.Int
        ParametroSQL_internal = DbComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = 0
        ' The initial 0 is what the procedure sees for @Ritorno on input, and it is also the
        ' failure code the caller gets if the procedure never assigns the parameter.
        ParametroSQL_internal.Direction = ParameterDirection.Output

        'Parametro Stringa di Errore
        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        ParametroSQL_internal = DbComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Size = 4000
        ParametroSQL_internal.Value = ""
        ParametroSQL_internal.Direction = ParameterDirection.Output

        'Parametro SwTestaDirittiEsecuzione
        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = DbComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        DbComando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

        'Parametro SIDOrganizzazione
        NomeParametroSQL_internal = "@SIDOrganizzazione"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = DbComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        DbComando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

        'Parametro SIDCentroCosto
        NomeParametroSQL_internal = "@SIDCentroCosto"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = DbComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' Only three inputs follow the two output parameters. The procedure's parameter list must
        ' match these names exactly, because they are bound by name.
        DbComando.Parameters(NomeParametroSQL_internal).Value = SIDCentroCosto


        Try
            ' An exception here, such as the procedure lacking one of the names sent, yields code
            ' 1001 and the raw exception text.
            DbComando.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione_internal = True
            NumeroErrore_internal = 1001
            StringaErrore_internal = ex.Message
            GoTo ChiudiConnessione35
        End Try

        Try
            NumeroErrore_internal = DbComando.Parameters("@Ritorno").Value
        Catch ex As Exception
            ' A failed read gives -1. The exception text set here is then overwritten by the
            ' @StringaErrore read that follows.
            NumeroErrore_internal = -1
            StringaErrore_internal = ex.Message
        End Try

        'Leggo Stringa errore
        Try
            StringaErrore_internal = DbComando.Parameters("@StringaErrore").Value
        Catch ex As Exception
            StringaErrore_internal = ""
        End Try

        ' For example, @Ritorno = 1 gives ErroreFunzione_internal False. -2 gives True and keeps
        ' the procedure's own text, because the lookup below is skipped.
        If NumeroErrore_internal > 0 Then
            ErroreFunzione_internal = False
        Else
            ErroreFunzione_internal = True
        End If

        ' The lookup runs for failure codes too, so a failing 0 or a negative code other than -1
        ' and -2 also gets its text from StringaDescrizioneErrore35.
        If Not NumeroErrore_internal = -1 And Not NumeroErrore_internal = -2 Then
            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
        End If

ChiudiConnessione35:
        ' This closes the connection after a normal run and after any failure that jumped here, so
        ' each call leaves no connection open.
        DbConnessione.Close()

        Exit Sub

    End Sub

    '=========================================SPCentroSubCostoCreaOModifica350=========================================
    Friend Sub SPCentroSubCostoCreaOModifica350(ByVal NomeServer As String, _
                                             ByVal NomeDataBase As String, _
                                             ByVal SwTestaDirittiEsecuzione As Boolean, _
                                             ByVal SIDOrganizzazione As Guid, _
                                             ByVal SIDCentroCosto As Guid, _
                                             ByVal SIDCentroSubCosto As Guid, _
                                             ByVal DescrizioneCentroSubCosto As String, _
                                             ByVal SwDisabled As Boolean _
                                             )

        ' Same sequence as SPCentroCostoCreaOModifica350, with SIDCentroSubCosto added and the
        ' description and disabled flag now applying to SIDCentroSubCosto.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPCentroSubCostoCreaOModifica).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim DbConnessione As New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim DbComando As SqlClient.SqlCommand

        Try
            DbConnessione.Open()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            ' The connection failure path sets no numeric code, so the caller can tell it apart
            ' from an execution failure, which sets 1001.
            Exit Sub
        End Try

        'Verifico se oggetto esistente
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

        DbComando = New SqlClient.SqlCommand(StringaSQL_internal, DbConnessione)
        ' The procedure's existence is checked again on every call and not cached, so each call
        ' reflects the database named in this call.
        DbComando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

        Try
            TabellaSQL_internal = DbComando.ExecuteReader
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            GoTo ChiudiConnessione35
        End Try

        With TabellaSQL_internal
            If .HasRows Then
                StringaErrore_internal = ""
                ErroreFunzione_internal = False
            Else
                ErroreFunzione_internal = True
                StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            ' The reader must be closed here even when the procedure is missing, before the early
            ' exit below closes the connection.
            .Close()
        End With

        If ErroreFunzione_internal Then
            DbConnessione.Close()
            Exit Sub
        End If

        Try
            DbComando = New SqlClient.SqlCommand(NomeComando_internal, DbConnessione)
            ' The command text is only the procedure name. Any exception from building the command
            ' jumps to close with its message.
            DbComando.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            GoTo ChiudiConnessione35
        End Try

        'Parametro di ritorno
        NomeParametroSQL_internal = "@Ritorno"
        TipoParametroSQL_internal = SqlDbType.Int
        ParametroSQL_internal = DbComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = 0
        ParametroSQL_internal.Direction = ParameterDirection.Output

        'Parametro Stringa di Errore
        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        ParametroSQL_internal = DbComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Size = 4000
        ParametroSQL_internal.Value = ""
        ' The empty initial value is what the caller keeps if the procedure leaves this output
        ' unset and the later read succeeds.
        ParametroSQL_internal.Direction = ParameterDirection.Output

        'Parametro SwTestaDirittiEsecuzione
        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = DbComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        DbComando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

        'Parametro SIDOrganizzazione
        NomeParametroSQL_internal = "@SIDOrganizzazione"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = DbComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        DbComando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

        'Parametro SIDCentroCosto
        NomeParametroSQL_internal = "@SIDCentroCosto"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = DbComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' SIDCentroCosto is sent next to SIDCentroSubCosto, so the procedure receives both
        ' identifiers in one call.
        DbComando.Parameters(NomeParametroSQL_internal).Value = SIDCentroCosto

        'Parametro SIDCentroSubCosto
        NomeParametroSQL_internal = "@SIDCentroSubCosto"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = DbComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        DbComando.Parameters(NomeParametroSQL_internal).Value = SIDCentroSubCosto

        'Parametro Descrizione Centro SubCosto
        NomeParametroSQL_internal = "@DescrizioneCentroSubCosto"
        TipoParametroSQL_internal = SqlDbType.VarChar
        ParametroSQL_internal = DbComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' The description goes as VarChar, unlike the NVarChar error text, and no length limit is
        ' applied on this side.
        DbComando.Parameters(NomeParametroSQL_internal).Value = DescrizioneCentroSubCosto


        'Parametro Disabled
        NomeParametroSQL_internal = "@SwDisabled"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = DbComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        DbComando.Parameters(NomeParametroSQL_internal).Value = SwDisabled

        Try
            ' If execution fails the output parameters are not read, so nothing the procedure
            ' might have written reaches the caller.
            DbComando.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione_internal = True
            NumeroErrore_internal = 1001
            StringaErrore_internal = ex.Message
            GoTo ChiudiConnessione35
        End Try

        Try
            ' The Value is converted implicitly to the Integer field, so a NULL or non-numeric
            ' value falls into the -1 branch.
            NumeroErrore_internal = DbComando.Parameters("@Ritorno").Value
        Catch ex As Exception
            NumeroErrore_internal = -1
            StringaErrore_internal = ex.Message
        End Try

        'Leggo Stringa errore
        Try
            StringaErrore_internal = DbComando.Parameters("@StringaErrore").Value
        Catch ex As Exception
            StringaErrore_internal = ""
        End Try

        ' ErroreFunzione_internal is decided by the sign of the code alone, not by whether
        ' @StringaErrore holds any text.
        If NumeroErrore_internal > 0 Then
            ErroreFunzione_internal = False
        Else
            ErroreFunzione_internal = True
        End If

        If Not NumeroErrore_internal = -1 And Not NumeroErrore_internal = -2 Then
            ' StringaDescrizioneErrore35 receives the same resolved name used to run the command,
            ' so its result depends on both the procedure and the code.
            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
        End If

ChiudiConnessione35:
        ' The label sits in each Sub because VB labels are local to their method.
        DbConnessione.Close()

        Exit Sub

    End Sub

    '=========================================SPCentroSubCostoElimina350=========================================
    Friend Sub SPCentroSubCostoElimina350(ByVal NomeServer As String, _
                                             ByVal NomeDataBase As String, _
                                             ByVal SwTestaDirittiEsecuzione As Boolean, _
                                             ByVal SIDOrganizzazione As Guid, _
                                             ByVal SIDCentroCosto As Guid, _
                                             ByVal SIDCentroSubCosto As Guid _
                                             )

        ' Same sequence as SPCentroSubCostoElimina's siblings, with both identifiers as inputs and
        ' no description or disabled flag.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPCentroSubCostoElimina).NomeOggetto
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim DbConnessione As New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
        Dim DbComando As SqlClient.SqlCommand

        Try
            DbConnessione.Open()
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            ' No numeric code is set before this exit, so NumeroErrore_internal reads 0.
            Exit Sub
        End Try

        'Verifico se oggetto esistente
        StringaSQL_internal = "Select * from Sysobjects"
        StringaSQL_internal &= " where id = object_id(@NomeOggetto)"

        DbComando = New SqlClient.SqlCommand(StringaSQL_internal, DbConnessione)
        DbComando.Parameters.AddWithValue("@NomeOggetto", "[dbo].[" & NomeComando_internal & "]")

        Try
            ' ExecuteReader on the existence query leaves a reader on the connection, which must
            ' be closed before the procedure call.
            TabellaSQL_internal = DbComando.ExecuteReader
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            GoTo ChiudiConnessione35
        End Try

        With TabellaSQL_internal
            If .HasRows Then
                StringaErrore_internal = ""
                ErroreFunzione_internal = False
            Else
                ErroreFunzione_internal = True
                ' The resource text is the only message the caller gets for a missing procedure,
                ' and no lookup by code follows.
                StringaErrore_internal = My.Resources.Procedura_non_disponibile_per_questa_versione
            End If
            .Close()
        End With

        If ErroreFunzione_internal Then
            DbConnessione.Close()
            Exit Sub
        End If

        Try
            DbComando = New SqlClient.SqlCommand(NomeComando_internal, DbConnessione)
            ' From here the connection stays open until the close label, and every failure below
            ' jumps there.
            DbComando.CommandType = CommandType.StoredProcedure
        Catch ex As Exception
            ErroreFunzione_internal = True
            StringaErrore_internal = ex.Message
            GoTo ChiudiConnessione35
        End Try

        'Parametro di ritorno
        NomeParametroSQL_internal = "@Ritorno"
        TipoParametroSQL_internal = SqlDbType.Int
        ParametroSQL_internal = DbComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Value = 0
        ' The return and error-text parameters are declared in the same way in all four Subs, so
        ' their names and types form the contract each procedure must honour.
        ParametroSQL_internal.Direction = ParameterDirection.Output

        'Parametro Stringa di Errore
        NomeParametroSQL_internal = "@StringaErrore"
        TipoParametroSQL_internal = SqlDbType.NVarChar
        ParametroSQL_internal = DbComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ParametroSQL_internal.Size = 4000
        ParametroSQL_internal.Value = ""
        ParametroSQL_internal.Direction = ParameterDirection.Output

        'Parametro SwTestaDirittiEsecuzione
        NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
        TipoParametroSQL_internal = SqlDbType.Bit
        ParametroSQL_internal = DbComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        DbComando.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

        'Parametro SIDOrganizzazione
        NomeParametroSQL_internal = "@SIDOrganizzazione"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = DbComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        DbComando.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

        'Parametro SIDCentroCosto
        NomeParametroSQL_internal = "@SIDCentroCosto"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = DbComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        DbComando.Parameters(NomeParametroSQL_internal).Value = SIDCentroCosto

        'Parametro SIDCentroSubCosto
        NomeParametroSQL_internal = "@SIDCentroSubCosto"
        TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
        ParametroSQL_internal = DbComando.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
        ' SIDCentroCosto travels with SIDCentroSubCosto, so the procedure can use the pair
        ' together.
        DbComando.Parameters(NomeParametroSQL_internal).Value = SIDCentroSubCosto


        Try
            ' Code 1001 reports only that execution itself failed. Its text is the exception
            ' message, not a looked-up description.
            DbComando.ExecuteNonQuery()
        Catch ex As Exception
            ErroreFunzione_internal = True
            NumeroErrore_internal = 1001
            StringaErrore_internal = ex.Message
            GoTo ChiudiConnessione35
        End Try

        Try
            ' Only the conversion failure yields -1 here. The procedure can still return -1 or -2
            ' directly, and both of those also skip the lookup below.
            NumeroErrore_internal = DbComando.Parameters("@Ritorno").Value
        Catch ex As Exception
            NumeroErrore_internal = -1
            StringaErrore_internal = ex.Message
        End Try

        'Leggo Stringa errore
        Try
            StringaErrore_internal = DbComando.Parameters("@StringaErrore").Value
        Catch ex As Exception
            StringaErrore_internal = ""
        End Try

        ' For example, @Ritorno = 2 gives success, while 0 or -5 gives failure with a looked-up
        ' description.
        If NumeroErrore_internal > 0 Then
            ErroreFunzione_internal = False
        Else
            ErroreFunzione_internal = True
        End If

        If Not NumeroErrore_internal = -1 And Not NumeroErrore_internal = -2 Then
            ' For -1 and -2 the text from @StringaErrore is kept as the final message. Every other
            ' code gets the looked-up description.
            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
        End If

ChiudiConnessione35:
        ' This is the last statement before leaving, so no path that opened the connection returns
        ' with it still open.
        DbConnessione.Close()

        Exit Sub

    End Sub

End Class
