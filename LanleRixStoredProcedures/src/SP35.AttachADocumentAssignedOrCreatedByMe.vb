' Runs one of three ticket-attachment stored procedures on SQL Server. Each method opens its own
' connection, confirms through sysobjects that the procedure exists in the dbo schema, then calls
' it with the same thirteen parameters. The three methods share one body and differ only in which
' CodiceOggetto35 entry supplies the procedure name through Schema_internal. Nothing is returned:
' the outcome is left in the class-level fields ErroreFunzione_internal, NumeroErrore_internal and
' StringaErrore_internal, so a caller must read them before the next call on the same instance
' overwrites them. Error texts for result codes other than -1 and -2 come from
' StringaDescrizioneErrore35.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Data.SqlClient

Partial Public Class SP35

#Region "Parametri specifici tabella"

#End Region

#Region "Stored Procedures"

    Friend Sub SPAttachADocumentToATicketAssignedToMyGroups350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SIDDocumento As Guid, ByVal NomeDocumento As String, ByVal IsLink As Boolean, ByVal ImageDocumento() As Byte, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)

        ' The name comes from the schema table and drives the existence check, the call and the
        ' error-text lookup, so it must match the database object exactly.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPAttachADocumentToATicketAssignedToMyGroups).NomeOggetto

        ' These are class fields still holding the previous call's outcome, so they are reset
        ' first; StringaErrore_internal is not reset here, but every path below assigns it.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        ' A new connection object per call, built from server and database name by
        ' StringaConnessione; it never leaves this method.
        Dim ConnessioneSQL As New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Dim ErroreConnessione As Boolean

        ' A failed Open is caught, not thrown, so a bad server or database shows up only as
        ' ErroreFunzione_internal True with the exception message and NumeroErrore_internal still
        ' 0.
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try

        If ErroreConnessione = False Then

            ' Verifico la presenza della stored procedure richiesta.
            StringaSQL_internal = "Select * from Sysobjects"
            ' object_id gives NULL for an unknown name, so the query returns no rows and the
            ' HasRows test below fails; the name goes in as a parameter, not as SQL text.
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
            Dim ComandoSQL As New SqlClient.SqlCommand(StringaSQL_internal, ConnessioneSQL)
            ' The brackets limit the lookup to the dbo schema: a procedure name P is searched as
            ' [dbo].[P].
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"

            Try
                ' The reader is kept in the shared field TabellaSQL_internal only for the HasRows
                ' test below.
                TabellaSQL_internal = ComandoSQL.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        ' No row means this database lacks the procedure; the resource message is
                        ' set and NumeroErrore_internal stays 0.
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    ' The reader must be closed before the procedure runs on the same connection,
                    ' since an open data reader keeps the connection busy for other commands.
                    .Close()
                End With
            End If

            ' Apro il comando sulla connessione.
            If ErroreFunzione_internal = False Then
                Try
                    ' ComandoSQL is replaced by a command whose text is just the procedure name;
                    ' with CommandType StoredProcedure, SqlClient calls it by name and binds the
                    ' parameters below by name, so their order does not matter.
                    ComandoSQL = New SqlClient.SqlCommand(NomeComando_internal, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                If ErroreFunzione_internal = False Then
                    ' Passo i parametri al comando SQL.
                    ' @Ritorno
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ' @Ritorno is an Output parameter, not a ReturnValue, so the procedure must
                    ' declare a matching OUTPUT parameter; its value after execution decides
                    ' success.
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    ' @StringaErrore
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' 4000 is the longest non-MAX NVarChar length, and any longer text written by
                    ' the procedure comes back cut to this size.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    ' @SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' From here on the caller's values are passed through unchecked; any rule
                    ' about them is enforced only by the procedure and reported through @Ritorno.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    ' @SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    ' @SIDTipoChiamata
                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                    ' @AnnoRiferimento
                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' AnnoRiferimento is a Short, matching SmallInt, so a year up to 32767 fits.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                    ' @NumeroChiamata
                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                    ' @SIDDocumento
                    NomeParametroSQL_internal = "@SIDDocumento"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDDocumento

                    ' @NomeDocumento
                    NomeParametroSQL_internal = "@NomeDocumento"
                    ' The document name goes as non-Unicode VarChar, while TestoWorkinfo goes as
                    ' NVarChar; no Size is set on either, so SqlClient infers it from the value.
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NomeDocumento

                    ' @IsLink
                    NomeParametroSQL_internal = "@IsLink"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = IsLink

                    ' @ImageDocumento
                    NomeParametroSQL_internal = "@ImageDocumento"
                    ' The byte array is sent as the legacy Image type whatever IsLink says; this
                    ' method neither checks nor trims it.
                    TipoParametroSQL_internal = SqlDbType.Image
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = ImageDocumento

                    ' @TestoWorkinfo
                    NomeParametroSQL_internal = "@TestoWorkinfo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

                    ' @SwPublic
                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwPublic

                    ' Eseguo la stored procedure.
                    Try
                        ' Any exception from execution becomes the local code 1001 with the
                        ' exception text, and the output parameters are then not read.
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try


                    ' Output values are read only after a clean execution, so a 1001 result keeps
                    ' the exception message.
                    If ErroreFunzione_internal = False Then
                        ' Leggo i parametri di ritorno.
                        Try
                            ' If @Ritorno comes back NULL or unconvertible, CInt throws and the
                            ' code becomes -1.
                            NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try

                        Try
                            ' This read runs even after the -1 branch, so it replaces that
                            ' branch's exception text; a NULL value makes CStr throw and leaves an
                            ' empty string.
                            StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try

                        ' Only a positive code counts as success: 1 clears the error flag, while
                        ' 0, -1, -2 or any other negative code sets it.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        ' Codes -1 and -2 keep the text already in StringaErrore_internal; every
                        ' other code, including 0 and positive success codes, has its text
                        ' replaced by the lookup on procedure name and code.
                        If Not (NumeroErrore_internal = -1) And Not (NumeroErrore_internal = -2) Then
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If
                    End If
                End If
            End If
            ' Reached on every path once Open succeeded, because each failure above is caught.
            ConnessioneSQL.Close()

        Else

            ' The Open catch has already stored the message; only the flag is set here.
            ErroreFunzione_internal = True

        End If

    End Sub

    ''' <summary>
    ''' Same flow and parameters as the method above, but the procedure comes from the
    ''' SPAttachADocumentToATicketAssignedToMe entry.
    ''' </summary>
    Friend Sub SPAttachADocumentToATicketAssignedToMe350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SIDDocumento As Guid, ByVal NomeDocumento As String, ByVal IsLink As Boolean, ByVal ImageDocumento() As Byte, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)

        ' This name is also the key StringaDescrizioneErrore35 receives at the end, so error texts
        ' are looked up per procedure name.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPAttachADocumentToATicketAssignedToMe).NomeOggetto

        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim ConnessioneSQL As New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Dim ErroreConnessione As Boolean

        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreConnessione = True
            StringaErrore_internal = ex.Message
        End Try

        ' Each step below is guarded by the previous step's flag, so the first failure stops the
        ' chain: connection, existence check, command creation, execution, output reading.
        If ErroreConnessione = False Then

            ' Verifico la presenza della stored procedure richiesta.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
            Dim ComandoSQL As New SqlClient.SqlCommand(StringaSQL_internal, ConnessioneSQL)
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"

            Try
                ' If the sysobjects query itself throws, the flag is set and the reader field is
                ' not touched below.
                TabellaSQL_internal = ComandoSQL.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    ' HasRows only tests that a row exists; no sysobjects column is read.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If

            ' Apro il comando sulla connessione.
            If ErroreFunzione_internal = False Then
                Try
                    ' Any exception here goes to the error flag before a single parameter is
                    ' added.
                    ComandoSQL = New SqlClient.SqlCommand(NomeComando_internal, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                If ErroreFunzione_internal = False Then
                    ' Passo i parametri al comando SQL.
                    ' @Ritorno
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    ' @StringaErrore
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    ' @SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    ' @SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    ' @SIDTipoChiamata
                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                    ' @AnnoRiferimento
                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Organization, call type, year and number are passed as given; an unknown
                    ' combination can only come back through @Ritorno and @StringaErrore.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                    ' @NumeroChiamata
                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                    ' @SIDDocumento
                    NomeParametroSQL_internal = "@SIDDocumento"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The document identifier is supplied by the caller, not generated here.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDDocumento

                    ' @NomeDocumento
                    NomeParametroSQL_internal = "@NomeDocumento"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NomeDocumento

                    ' @IsLink
                    NomeParametroSQL_internal = "@IsLink"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' IsLink and the byte array are sent independently; any rule tying them
                    ' together is up to the procedure.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = IsLink

                    ' @ImageDocumento
                    NomeParametroSQL_internal = "@ImageDocumento"
                    TipoParametroSQL_internal = SqlDbType.Image
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = ImageDocumento

                    ' @TestoWorkinfo
                    NomeParametroSQL_internal = "@TestoWorkinfo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

                    ' @SwPublic
                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Last of eleven input parameters; with the two outputs the procedure receives
                    ' thirteen.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwPublic

                    ' Eseguo la stored procedure.
                    Try
                        ' No CommandTimeout is set, so the SqlCommand default of 30 seconds
                        ' applies.
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        ' 1001 is set only when execution throws, so it never reaches the
                        ' positive-means-success test below.
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try


                    If ErroreFunzione_internal = False Then
                        ' Leggo i parametri di ritorno.
                        Try
                            NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try

                        Try
                            StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try

                        ' Zero counts as failure, so a procedure that returns 0 is reported as an
                        ' error even if @StringaErrore is empty.
                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        ' Example: @Ritorno -1 sets the error flag and keeps the procedure's
                        ' @StringaErrore text, while @Ritorno 5 clears the flag and loads the
                        ' description for code 5.
                        If Not (NumeroErrore_internal = -1) And Not (NumeroErrore_internal = -2) Then
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If
                    End If
                End If
            End If
            ' Closed only on this branch; when Open failed there is nothing to close.
            ConnessioneSQL.Close()

        Else

            ErroreFunzione_internal = True

        End If

    End Sub

    ''' <summary>
    ''' Third variant, calling the procedure registered under SPAttachADocumentToATicketCreatedByMe
    ''' with the same parameters and result handling.
    ''' </summary>
    Friend Sub SPAttachADocumentToATicketCreatedByMe350(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SIDDocumento As Guid, ByVal NomeDocumento As String, ByVal IsLink As Boolean, ByVal ImageDocumento() As Byte, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)

        ' This member is the only difference from the two methods above, so any change to the
        ' shared flow has to be made in all three.
        NomeComando_internal = Schema_internal.OggettoDataBase(CodiceOggetto35.SPAttachADocumentToATicketCreatedByMe).NomeOggetto

        ' A caller sees this 0 after a connection failure or a missing procedure, since neither
        ' path assigns a code.
        ErroreFunzione_internal = False
        NumeroErrore_internal = 0

        Dim ConnessioneSQL As New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))

        Dim ErroreConnessione As Boolean

        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreConnessione = True
            ' Only the message is kept; the exception object and any SQL error number are dropped.
            StringaErrore_internal = ex.Message
        End Try

        If ErroreConnessione = False Then

            ' Verifico la presenza della stored procedure richiesta.
            StringaSQL_internal = "Select * from Sysobjects"
            StringaSQL_internal &= " where id = object_id(@NomeOggetto)"
            Dim ComandoSQL As New SqlClient.SqlCommand(StringaSQL_internal, ConnessioneSQL)
            ' The check runs on the same connection as the call, so it confirms the procedure in
            ' the very database StringaConnessione points to.
            ComandoSQL.Parameters.Add("@NomeOggetto", SqlDbType.NVarChar).Value = "[dbo].[" & NomeComando_internal & "]"

            Try
                TabellaSQL_internal = ComandoSQL.ExecuteReader()
            Catch ex As Exception
                ErroreFunzione_internal = True
                StringaErrore_internal = ex.Message
            End Try

            If ErroreFunzione_internal = False Then
                With TabellaSQL_internal
                    ' Clearing here drops any text left over from a previous call before the
                    ' procedure runs.
                    If .HasRows Then
                        StringaErrore_internal = ""
                        ErroreFunzione_internal = False
                    Else
                        ErroreFunzione_internal = True
                        ' In this file, the only message that comes from a resource rather than
                        ' from SQL Server, SqlClient or StringaDescrizioneErrore35.
                        StringaErrore_internal = My.Resources.Resources.Procedura_non_disponibile_per_questa_versione
                    End If
                    .Close()
                End With
            End If

            ' Apro il comando sulla connessione.
            If ErroreFunzione_internal = False Then
                Try
                    ComandoSQL = New SqlClient.SqlCommand(NomeComando_internal, ConnessioneSQL)
                    ComandoSQL.CommandType = CommandType.StoredProcedure
                Catch ex As Exception
                    ErroreFunzione_internal = True
                    StringaErrore_internal = ex.Message
                End Try

                If ErroreFunzione_internal = False Then
                    ' Passo i parametri al comando SQL.
                    ' @Ritorno
                    NomeParametroSQL_internal = "@Ritorno"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ParametroSQL_internal.Value = 0
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    ' @StringaErrore
                    NomeParametroSQL_internal = "@StringaErrore"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' Without a Size, SqlClient refuses to run a command with a variable-length
                    ' output parameter, and that exception would surface as code 1001.
                    ParametroSQL_internal.Size = 4000
                    ParametroSQL_internal.Value = ""
                    ParametroSQL_internal.Direction = ParameterDirection.Output

                    ' @SwTestaDirittiEsecuzione
                    NomeParametroSQL_internal = "@SwTestaDirittiEsecuzione"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwTestaDirittiEsecuzione

                    ' @SIDOrganizzazione
                    NomeParametroSQL_internal = "@SIDOrganizzazione"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDOrganizzazione

                    ' @SIDTipoChiamata
                    NomeParametroSQL_internal = "@SIDTipoChiamata"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDTipoChiamata

                    ' @AnnoRiferimento
                    NomeParametroSQL_internal = "@AnnoRiferimento"
                    TipoParametroSQL_internal = SqlDbType.SmallInt
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = AnnoRiferimento

                    ' @NumeroChiamata
                    NomeParametroSQL_internal = "@NumeroChiamata"
                    TipoParametroSQL_internal = SqlDbType.Int
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NumeroChiamata

                    ' @SIDDocumento
                    NomeParametroSQL_internal = "@SIDDocumento"
                    TipoParametroSQL_internal = SqlDbType.UniqueIdentifier
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SIDDocumento

                    ' @NomeDocumento
                    NomeParametroSQL_internal = "@NomeDocumento"
                    TipoParametroSQL_internal = SqlDbType.VarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = NomeDocumento

                    ' @IsLink
                    NomeParametroSQL_internal = "@IsLink"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = IsLink

                    ' @ImageDocumento
                    NomeParametroSQL_internal = "@ImageDocumento"
                    TipoParametroSQL_internal = SqlDbType.Image
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ' The whole document travels in this one parameter, so the request carries its
                    ' full size at once.
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = ImageDocumento

                    ' @TestoWorkinfo
                    NomeParametroSQL_internal = "@TestoWorkinfo"
                    TipoParametroSQL_internal = SqlDbType.NVarChar
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = TestoWorkinfo

                    ' @SwPublic
                    NomeParametroSQL_internal = "@SwPublic"
                    TipoParametroSQL_internal = SqlDbType.Bit
                    ParametroSQL_internal = ComandoSQL.Parameters.Add(NomeParametroSQL_internal, TipoParametroSQL_internal)
                    ComandoSQL.Parameters(NomeParametroSQL_internal).Value = SwPublic

                    ' Eseguo la stored procedure.
                    Try
                        ' The procedure's own result codes come back through @Ritorno; only an
                        ' exception here makes this method set a code itself.
                        ComandoSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreFunzione_internal = True
                        NumeroErrore_internal = 1001
                        StringaErrore_internal = ex.Message
                    End Try


                    If ErroreFunzione_internal = False Then
                        ' Leggo i parametri di ritorno.
                        Try
                            ' NumeroErrore_internal ends as 1001 if execution throws, -1 if
                            ' @Ritorno cannot be read, and otherwise as the procedure's own code.
                            NumeroErrore_internal = CInt(ComandoSQL.Parameters("@Ritorno").Value)
                        Catch ex As Exception
                            NumeroErrore_internal = -1
                            StringaErrore_internal = ex.Message
                        End Try

                        Try
                            StringaErrore_internal = CStr(ComandoSQL.Parameters("@StringaErrore").Value)
                        Catch ex As Exception
                            StringaErrore_internal = ""
                        End Try

                        If NumeroErrore_internal > 0 Then
                            ErroreFunzione_internal = False
                        Else
                            ErroreFunzione_internal = True
                        End If

                        ' True for every code except -1 and -2; And evaluates both sides, which
                        ' here are plain comparisons.
                        If Not (NumeroErrore_internal = -1) And Not (NumeroErrore_internal = -2) Then
                            StringaErrore_internal = StringaDescrizioneErrore35(NomeComando_internal, NumeroErrore_internal)
                        End If
                    End If
                End If
            End If
            ' After this, nothing from the call remains except the values in the result fields.
            ConnessioneSQL.Close()

        Else

            ' As in the other two methods, a connection failure leaves NumeroErrore_internal at 0
            ' and the Open exception text in StringaErrore_internal.
            ErroreFunzione_internal = True

        End If

    End Sub

#End Region

End Class
